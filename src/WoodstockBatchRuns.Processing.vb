' Runs a batch of model and scenario rows from a grid on background threads. Load fills the path
' list, the time-limit and thread-count choices, and a grid of solver parameters from the ini
' settings. The button's caption switches between starting and aborting. StartProcessing launches
' one dispatcher thread, threadStart, which starts a runtime timer thread and one worker per
' checked row, waiting whenever another worker would exceed gnThreadMax, then polls row status
' until each checked row is finished. gbThreadsRunning, gnThreadCnt, gaThreadPool and
' gaProcessPool are shared with AbortProcessing, which kills what the pools hold and resets them;
' FormClosing relies on it to refuse closing while runs go on.
Imports System.Threading
Imports System.ComponentModel

Partial Public Class WoodstockBatchRuns
    Inherits System.Windows.Forms.Form



    Private Sub lsAddLocalEventHandlers()
        ' The handler is shared, so a window opened again adds it only once.
        RemoveHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf AssemblyResolve
        AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf AssemblyResolve
    End Sub

    ''' <summary>
    ''' Compares only the simple name, the text before the first comma of the full assembly name,
    ''' and loads the match from the bytes of a resource compiled into this executable.
    ''' </summary>
    Private Shared Function AssemblyResolve(ByVal sender As Object, ByVal e As System.ResolveEventArgs) As System.Reflection.Assembly
        ' Only the embedded ParseSEQFileGoals assembly is answered here; other names are left to
        ' the runtime.
        If e.Name.Split(",")(0) <> "ParseSEQFileGoals" Then Return Nothing
        Using dataStream As IO.Stream = System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("GarreDex.ParseSEQFileGoals.dll")
            ' A VB array bound is the upper index, so Length - 1 gives a buffer of exactly Length
            ' bytes, filled by a single Read.
            Dim dataBuffer(dataStream.Length - 1) As Byte
            dataStream.Read(dataBuffer, 0, dataBuffer.Length)
            Return Reflection.Assembly.Load(dataBuffer)
        End Using
    End Function

    Private Sub WoodstockBatchRuns_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        lsAddLocalEventHandlers()

        'To prevent Tool form from RESET / SHUTDOWN
        Tools.ppLockedBySubForm = True

        'Initialization
        pWkPath = fGetPathToWoodstock()
        ' Each known path becomes an item, and the item equal to pWkPath is selected; if the list
        ' held that path twice, the later one would end up selected.
        For Each wkPath As String In pWKPathList
            cbWkPath.Items.Add(wkPath)
            If wkPath = pWkPath Then
                cbWkPath.SelectedIndex = cbWkPath.Items.Count() - 1
                cbWkPath.Text = pWkPath
            End If
        Next

        ' Only the text before the first "{" is kept, so the braces never stack: "Batch {C:\a}"
        ' becomes "Batch {C:\b}" rather than gaining a second pair.
        Me.Text = Me.Text.Split("{")(0) & "{" & pWkPath & "}"

        ckWkEnableGraphicSectionLooping.Checked = False
        ckWkEnableSeqEbmGoalReport.Checked = False

        ' With the check off, the dispatcher and timer threads can set the label, button and grid
        ' properties directly, as threadStart does.
        CheckForIllegalCrossThreadCalls = False

        pCpuBelowNormal = ckCpuPriorityBelowNormal.Checked

        ckSolveTimeLimit.Checked = False
        ' The change handler is run once by hand, so whatever it updates matches the unchecked
        ' state set just above.
        ckSolveTimeLimit_CheckedChanged(Nothing, Nothing)
        cbSolveTimeLimit.Items.Clear()

        'build timelimit option lists
        For j As Double = 0.1 To 0.9 Step 0.1
            cbSolveTimeLimit.Items.Add(Format(j, "#0.0"))
        Next

        ' With step 0.5 this adds 1.0, 1.5, … 10.0, which is 19 entries, after the 0.1 to 0.9
        ' entries.
        For j As Double = 1 To 10 Step 0.5
            cbSolveTimeLimit.Items.Add(Format(j, "#0.0"))
        Next

        cbSolveTimeLimit.Text = "0.8"

        cbSolveTimeLimitTermination.Items.Clear()
        cbSolveTimeLimitTermination.Items.Add("Exit")
        cbSolveTimeLimitTermination.Items.Add("RetryBasisOff")
        cbSolveTimeLimitTermination.Text = "RetryBasisOff"

        cbThreadCnt.Items.Clear()
        ' One entry per core, from "1" to pCores. The "1" shown below matches gnThreadMax, which
        ' is the limit threadStart reads.
        For i As Integer = 1 To pCores
            cbThreadCnt.Items.Add(i.ToString.Trim)
        Next
        cbThreadCnt.SelectedText = "1"
        gnThreadMax = 1

        scAdvView.Panel2Collapsed = True

        _iniSettings = New WkIniSettings(pWkPath)
        tbWkIniFilePath.Text = _iniSettings.ppGetWkIniPath
        tbMosekSolverPath.Text = _iniSettings.ppGetMosekPath

        _editorIniSettings = New WkeIniSettings(pWkPath)
        ' The 64-bit box is ticked only when the editor's configured path contains "64.exe";
        ' otherwise it keeps its designer value.
        If _editorIniSettings.ppPathToWoodstock2015.Contains("64.exe") Then
            ckWK64bitOn.Checked = True
        End If

        tbWkeIniFilePath.Text = _editorIniSettings.ppGetWkeIniPath

        With dgvMsk
            ' The code column depends on whether the solver path contains "2012". The default
            ' value truncates 90% of the cores: with 8 cores, 7.2 gives "7".
            .Rows.Add(True, "Processing Threads Allocated to Mosek", IIf(_iniSettings.ppGetMosekPath.Contains("2012"), "MSK_IPAR_INTPNT_NUM_THREADS", "MSK_IPAR_NUM_THREADS"), Int(pCores * 0.9).ToString)
            ' Under Mono, replacing a cell shifts the cells after it, so the code column is swapped
            ' before the value column, the last one.
            With .Rows(.Rows.Count - 1)
                ' The plain text cell is replaced by a combo cell offering both codes, and its
                ' value is set by the same "2012" test used for the row.
                Dim para As New DataGridViewComboBoxCell
                para.Items.Add("MSK_IPAR_INTPNT_NUM_THREADS")
                para.Items.Add("MSK_IPAR_NUM_THREADS")
                .Cells("mParaCode") = para
                .Cells("mParaCode").ReadOnly = False
                If _iniSettings.ppGetMosekPath.Contains("2012") Then
                    .Cells("mParaCode").Value = "MSK_IPAR_INTPNT_NUM_THREADS"
                Else
                    .Cells("mParaCode").Value = "MSK_IPAR_NUM_THREADS"
                End If
            End With
            ' This is the same row as the block above; here the value column is swapped for a combo
            ' cell.
            With .Rows(.Rows.Count - 1)
                Dim para As New DataGridViewComboBoxCell
                For i As Integer = 1 To pCores
                    para.Items.Add(i.ToString.Trim)
                Next
                .Cells("mParaVal") = para
                .Cells("mParaVal").Value = Int(pCores * 0.9).ToString
            End With


            ' This row and the ones after it are added unchecked; rows with a combo cell limit the
            ' value to the listed options.
            .Rows.Add(False, "Processing CPU Priority Level", "PRIORITY", "/LOW")
            With .Rows(.Rows.Count - 1)
                Dim para As New DataGridViewComboBoxCell
                para.Items.AddRange("/LOW", "/BELOWNORMAL", "/NORMAL", "/ABOVENORMAL", "/HIGH")
                .Cells("mParaVal") = para
                .Cells("mParaVal").Value = "/LOW"
            End With

            .Rows.Add(False, "Set Optimal Basis Stage of Interior Point Optimizer", "MSK_IPAR_INTPNT_BASIS", "MSK_BI_ALWAYS")
            With .Rows(.Rows.Count - 1)
                Dim para As New DataGridViewComboBoxCell
                para.Items.AddRange("MSK_BI_ALWAYS", "MSK_BI_NO_ERROR", "MSK_BI_NEVER", "MSK_BI_IF_INFEASIBLE", "MSK_BI_OTHER")
                .Cells("mParaVal") = para
                .Cells("mParaVal").Value = "MSK_BI_ALWAYS"
            End With
            ' These rows keep plain text cells, so their values are free strings such as "400" or
            ' "1.0e-8".
            .Rows.Add(False, "Set Interior Point Max Iderations {1-[inf]}", "MSK_IPAR_INTPNT_MAX_ITERATIONS", "400")
            .Rows.Add(False, "Set Basis Identification Max Iderations {1-[inf]}", "MSK_IPAR_BI_MAX_ITERATIONS", "1.0e6")
            .Rows.Add(False, "Set Primal Feasible Tolerance {0-1}", "MSK_DPAR_INTPNT_TOL_PFEAS", "1.0e-8")
            .Rows.Add(False, "Set Primal Dual Feasible Tolerance {0-1}", "MSK_DPAR_INTPNT_TOL_DFEAS", "1.0e-8")
            .Rows.Add(False, "Set Primal Infeasible Tolerance {0-1}", "MSK_DPAR_INTPNT_TOL_INFEAS", "1.0e-8")
        End With

        Me.Width = 800
        Me.Height = 535

        ssMainProgress.Visible = False

        dgv.Columns("index").Visible = False

        ' The model and scenario rows are loaded last, once the option controls are set.
        sLoadModelsScenarios(False)

    End Sub

    Private Sub WoodstockBatchRuns_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' AbortProcessing can be declined. gbThreadsRunning then stays True, the close is
        ' cancelled, and the tool form stays locked.
        If gbThreadsRunning Then
            AbortProcessing()
        End If

        If gbThreadsRunning Then
            e.Cancel = True
        Else
            'To unlock Tool form
            Tools.ppLockedBySubForm = False
        End If
    End Sub


    ''' <summary>
    ''' The caption is the state: threadStart sets "AbortProcessing" once it is running, and both
    ''' threadStart and AbortProcessing set "StartProcessing" again.
    ''' </summary>
    Private Sub bnRunWk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnRunWk.Click
        If bnRunWk.Text = "AbortProcessing" Then
            AbortProcessing()
            ' Declined, the runs go on with the controls locked.
            If Not gbThreadsRunning Then sControlLock(True)
        ElseIf bnRunWk.Text = "StartProcessing" Then
            sControlLock(False)
            StartProcessing()
        End If
    End Sub

    Private Sub StartProcessing()
        Dim trd As Thread
        For i As Integer = 0 To dgv.Rows.Count - 1
            ' Cell 1 acts as the check column. Checked rows turn light blue, get the status
            ' "Waiting...." (the earlier status is overwritten at once), and have every output
            ' column named in gdAppOuts cleared.
            If dgv.Rows(i).Cells(1).Value Then
                dgv.Rows(i).Cells("status").Value = "Not Strated"
                dgv.Rows(i).DefaultCellStyle.BackColor = Color.LightBlue

                dgv.Rows(i).Cells("status").Value = "Waiting...."
                For Each key As String In gdAppOuts.Keys
                    dgv.Rows(i).Cells(gdAppOuts(key).colName).Value = ""
                Next
            Else
                dgv.Rows(i).DefaultCellStyle.BackColor = Color.White
            End If
        Next
        ' The flag is set before the dispatcher starts, so an abort or a close right after this
        ' already sees a run in progress.
        gbThreadsRunning = True
        trd = New Thread(AddressOf threadStart)
        ' Every thread name starts with "wk", which is how AbortProcessing picks threads from the
        ' pool.
        trd.Name = "wkMain" & DateTime.Now.ToString
        trd.IsBackground = True
        trd.Start()
        gaThreadPool.Add(trd)
        Thread.Sleep(1 * 1000)
    End Sub

    Private Sub AbortProcessing()
        ' Answering No returns with nothing changed, so callers test gbThreadsRunning to learn
        ' whether the abort happened.
        If pMsg.Show("Are you sure you want Abort current processing threads?", "DALDEVEL AML Manager Tool", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        ' Copies are walked, as the dispatcher may still be adding threads and processes.
        For Each poolThread As Thread In gaThreadPool.ToArray
            ' All three thread kinds created here ("wkMain", "wkTimerMain", "wkProcessing_")
            ' match. Aborting the dispatcher also skips its own end-of-run reset, which is why the
            ' reset is repeated below.
            If poolThread.Name.Contains("wk") Then
                If poolThread.IsAlive Then
                    poolThread.Abort()
                End If
            End If
        Next

        For Each poolProcess As Process In gaProcessPool.ToArray
            If Not poolProcess.HasExited Then
                poolProcess.Kill()
            End If
        Next

        gaThreadPool.Clear()
        gaProcessPool.Clear()

        bnRunWk.Text = "StartProcessing"
        dgv.Columns("chk").ReadOnly = False
        gbThreadsRunning = False
        ' The text after the first ">" in the current status is carried over (none before the
        ' timer's first tick).
        ssMainLabel.Text = "Ready...(Last Process Aborted by User - Runtime:" & (ssMainLabel.Text & ">").Split(">")(1)
        Application.DoEvents()
        ' The slot count is zeroed so the next run starts with every slot free.
        gnThreadCnt = 0
    End Sub


    Private Sub threadStart()

        Dim nCoreCnt As Integer
        ' The limit is read once, so changing gnThreadMax during a run has no effect until the
        ' next start.
        nCoreCnt = gnThreadMax
        gnThreadCnt = 0

        ssMainLabel.Text = "Processing..."
        Application.DoEvents()

        ' The timer runs on its own "wk"-named thread that calls processTimer, and it is pooled so
        ' an abort stops it too.
        Dim RTimer As New processTimerClass
        RTimer.rType = "MainStatusBar"
        RTimer.StartDelegate = AddressOf processTimer
        Dim RTimer_thread As New System.Threading.Thread(AddressOf RTimer.StartProcessTimer)
        RTimer_thread.Name = "wkTimerMain" & DateTime.Now.ToString
        RTimer_thread.IsBackground = True
        RTimer_thread.Start()
        gaThreadPool.Add(RTimer_thread)

        bnRunWk.Text = "AbortProcessing"
        dgv.Columns("chk").ReadOnly = True

        ' Both arrays are indexed by grid row. Unchecked rows leave Nothing in their slots.
        Dim wk(dgv.Rows.Count - 1) As processWkClass
        Dim wk_thread(dgv.Rows.Count - 1) As Thread
        For i As Integer = 0 To dgv.Rows.Count - 1
            If dgv.Rows(i).Cells("chk").Value = True Then

                ' The dispatcher waits while another worker would exceed the limit: with a limit
                ' of 2 and two running, 3 > 2 keeps it sleeping until gnThreadCnt drops.
                Do While gnThreadCnt + 1 > nCoreCnt
                    Thread.Sleep(1 * 1000)
                Loop

                gnThreadCnt += 1
                wk(i) = New processWkClass

                ' The worker gets the trimmed path, model and scenario, plus the row index it
                ' needs to report status to its own row.
                wk(i).lsModelDir = dgv.Rows(i).Cells("path").Value.ToString.Trim
                wk(i).lsModelName = dgv.Rows(i).Cells("model").Value.ToString.Trim
                wk(i).lsScenarioName = dgv.Rows(i).Cells("scenario").Value.ToString.Trim
                wk(i).lnRowIdx = i

                wk(i).StartDelegate = AddressOf sStartWkRun
                wk_thread(i) = New System.Threading.Thread(AddressOf wk(i).StartProcessWk)
                wk_thread(i).Name = "wkProcessing_" & i.ToString.Trim & DateTime.Now.ToString
                wk_thread(i).IsBackground = True
                ' Every worker thread runs at BelowNormal priority.
                wk_thread(i).Priority = ThreadPriority.BelowNormal
                wk_thread(i).Start()
                gaThreadPool.Add(wk_thread(i))
                ' Starts are staggered by half a second.
                Thread.Sleep(0.5 * 1000)
            End If
        Next

        Dim wkRuning As Boolean = True
        ' The loop ends when every checked row's status contains "Completed" or "Failed", so the
        ' run code must set one of these words. With no row checked it ends at once.
        While wkRuning
            wkRuning = False
            For i As Integer = 0 To dgv.Rows.Count - 1
                If dgv.Rows(i).Cells(1).Value = True Then
                    If Not dgv.Rows(i).Cells("status").Value.ToString.Contains("Completed") And Not dgv.Rows(i).Cells("status").Value.ToString.Contains("Failed") Then
                        wkRuning = True
                        Exit For
                    End If
                End If
            Next
            ' Status is polled once a second.
            Thread.Sleep(1 * 1000)
        End While
        ' The pools are only emptied here; unlike an abort, no thread or process is killed.
        gaThreadPool.Clear()
        gaProcessPool.Clear()

        bnRunWk.Text = "StartProcessing"
        ' Unlocks the controls that bnRunWk_Click locked before the start.
        sControlLock(True)
        dgv.Columns("chk").ReadOnly = False
        gbThreadsRunning = False

        ' The timer is stopped only after the pools are cleared, and the final message reuses the
        ' timer's last label text (none before its first tick).
        RTimer_thread.Abort()
        ssMainLabel.Text = "Ready...(Last Process Finished Successfully - Runtime:" & (ssMainLabel.Text & ">").Split(">")(1)
        Application.DoEvents()
        Application.DoEvents()

    End Sub


End Class
