' Event handlers for a batch-run form built around a grid of model rows, each with path, model,
' scenario, check-box and status cells. A right-click moves the current cell to the clicked row,
' and the context menu then acts on that row: it opens folders or the editor, and edits the row's
' .seq/._seq or .are/._are file. The mouse-down handler saves the selected row indices in
' pSelectedRows, and the content-click handler puts that selection back, so one check-box click
' can switch a whole selection of rows on or off. pWkPath is kept in step with the path combo, the
' title text in braces and both ini path settings. Bulk toggles and status resets do nothing while
' gbThreadsRunning is set.
Imports GarreDex.WoodstockFileTools

Partial Public Class WoodstockBatchRuns
    Inherits System.Windows.Forms.Form

#Region "Module Variables" '=================================================

#End Region


#Region "My Functions"

    'Get's merged list of MSK parameters
    Private Function fGetMskParameterLinesMerged(ByVal iP1() As String, ByVal iP2() As String) As String()
        ' Every msk_ line of iP1 is kept in order, duplicates included. An iP2 msk_ line is added
        ' only if its first space-separated key, trimmed and lower-cased, matches no iP1 key.
        ' Example: iP1 {"MSK_IPAR_NUM_THREADS 4"} and iP2 {"msk_ipar_intpnt_num_threads 2",
        ' "MSK_DPAR_X 1"} give {"MSK_IPAR_NUM_THREADS 4", "MSK_DPAR_X 1"}. Lines keep their
        ' original casing, and lines not starting with msk_ are dropped from both inputs.
        Dim lResultsList As New List(Of String)
        For Each l1 In iP1
            If l1.Trim.ToLower.StartsWith("msk_") Then lResultsList.Add(l1)
        Next
        For Each l2 In iP2
            If l2.Trim.ToLower.StartsWith("msk_") Then
                Dim l2p1 As String = l2.Trim.ToLower.Split(" ")(0).Trim
                Dim l2p2 As String = (l2.Trim.ToLower & " ").Split(" ")(1).Trim
                Dim lFound As Boolean = False
                For Each l1 In iP1
                    If l1.Trim.ToLower.StartsWith("msk_") Then
                        Dim l1p1 As String = l1.Trim.ToLower.Split(" ")(0).Trim
                        If l1p1 = l2p1 Then lFound = True
                        ' Any two keys that both contain num_threads count as the same setting,
                        ' even when the rest of the name differs, so only iP1's thread count
                        ' survives.
                        If l1p1.Contains("num_threads") And l2p1.Contains("num_threads") Then lFound = True
                    End If
                Next
                If lFound = False Then
                    lResultsList.Add(l2)
                End If
            End If
        Next
        ' The result is Nothing when neither input has an msk_ line, so callers must check for
        ' Nothing rather than for an empty array.
        Return fConvertListOfStrToSrtArr(lResultsList)
    End Function

    ''' <summary>
    ''' Copies the list element by element into a new array; an empty list returns Nothing instead
    ''' of a zero-length array.
    ''' </summary>
    Private Function fConvertListOfStrToSrtArr(ByVal il As List(Of String)) As String()
        Dim ol() As String = Nothing
        If il.Count > 0 Then
            ReDim ol(il.Count - 1)
            For i = 0 To il.Count - 1
                ol(i) = il(i)
            Next
        End If
        Return ol
    End Function

    Private Sub ckBuild_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckBuild.CheckedChanged
        ' Solve depends on Build, so clearing Build also clears and locks Solve, and ticking Build
        ' again only unlocks it without re-ticking it.
        If ckBuild.Checked = False Then
            ckSolve.Checked = False
            ckSolve.Enabled = False
        Else
            ckSolve.Enabled = True
        End If
    End Sub

    Private Sub ckSolve_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckSolve.CheckedChanged
    End Sub

    Private Sub ckRun_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckRun.CheckedChanged
    End Sub

    Private Sub cbThreadCnt_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbThreadCnt.SelectedIndexChanged
        ' The combo text is trimmed, converted to a number and truncated toward negative infinity,
        ' so "4" gives a limit of 4 threads.
        gnThreadMax = Int(cbThreadCnt.Text.ToString.Trim)
    End Sub

    Private Sub ckWK64bitOn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckWK64bitOn.CheckedChanged
        If ckWK64bitOn.Checked = True Then
            ' Swaps the 32.exe suffix for 64.exe in the stored path and in each combo item. Items
            ' that already contain the target suffix are left as they are.
            pWkPath = pWkPath.Replace("32.exe", "64.exe")
            For i = 0 To cbWkPath.Items.Count - 1
                If cbWkPath.Items(i).ToString.Contains("64.exe") = False Then cbWkPath.Items(i) = cbWkPath.Items(i).ToString.Replace("32.exe", "64.exe")
            Next
            _editorIniSettings.ppPathToWoodstock = pWkPath
            ' Both ini path settings get the same executable, whatever version the path names.
            _editorIniSettings.ppPathToWoodstock2015 = pWkPath
            ' Keeps the title text before the first "{" and appends the path in braces, so "Batch
            ' {a32.exe}" becomes "Batch {a64.exe}".
            Me.Text = Me.Text.Split("{")(0) & "{" & pWkPath & "}"
        Else
            ' Mirror of the 64-bit branch: each 64.exe suffix goes back to 32.exe, and the title
            ' and both ini paths are updated the same way.
            pWkPath = pWkPath.Replace("64.exe", "32.exe")
            For i = 0 To cbWkPath.Items.Count - 1
                If cbWkPath.Items(i).ToString.Contains("32.exe") = False Then cbWkPath.Items(i) = cbWkPath.Items(i).ToString.Replace("64.exe", "32.exe")
            Next
            _editorIniSettings.ppPathToWoodstock = pWkPath
            _editorIniSettings.ppPathToWoodstock2015 = pWkPath
            Me.Text = Me.Text.Split("{")(0) & "{" & pWkPath & "}"
        End If
    End Sub

    Private Sub ckSolveTimeLimit_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ckSolveTimeLimit.CheckedChanged
        ' The time-limit value and termination combos can only be edited while their check box is
        ' ticked; their values are left as they are when it is cleared.
        If ckSolveTimeLimit.Checked = True Then
            cbSolveTimeLimit.Enabled = True
            cbSolveTimeLimitTermination.Enabled = True
        Else
            cbSolveTimeLimit.Enabled = False
            cbSolveTimeLimitTermination.Enabled = False
        End If
    End Sub

    Private Sub dgv_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgv.CellContentClick
        'row selection toggles
        If dgv.Columns(e.ColumnIndex).Name = "chk" Then 'if the click colum is the check box column
            ' With several rows selected, one check-box click applies the clicked box's new state
            ' to all of them. Clicking a check box can change the grid selection, so the indices
            ' saved on mouse down are first put back.
            If dgv.SelectedRows.Count > 0 Then  'toggle select all rows together
                If pSelectedRows.Count > 0 Then 'modify the current selection
                    For r = 0 To dgv.Rows.Count - 1
                        If pSelectedRows.Contains(r) Then dgv.Rows(r).Selected = True Else dgv.Rows(r).Selected = False
                    Next
                End If
                'toggle the state of the selection og chbx's row based on what the user
                For Each row As DataGridViewRow In dgv.SelectedRows
                    ' EditedFormattedValue is the clicked cell's pending state. The current row is
                    ' skipped because its own cell already carries that edit, and only the other
                    ' selected rows have their chk value set.
                    If dgv.CurrentCell.EditedFormattedValue = True Then
                        row.DefaultCellStyle.ForeColor = Color.Black
                        If row IsNot dgv.Rows(dgv.CurrentCell.RowIndex) Then row.Cells("chk").Value = True
                    Else
                        row.DefaultCellStyle.ForeColor = Color.Gray
                        If row IsNot dgv.Rows(dgv.CurrentCell.RowIndex) Then row.Cells("chk").Value = False
                    End If
                Next
            Else 'set the cell style back to default
                ' With no multi-row selection, only the clicked row is recoloured: black when
                ' ticked, gray when cleared, matching the bulk toggles below.
                If dgv.CurrentCell.EditedFormattedValue = True Then
                    dgv.Rows(dgv.CurrentCell.RowIndex).DefaultCellStyle.ForeColor = Color.Black
                Else
                    dgv.Rows(dgv.CurrentCell.RowIndex).DefaultCellStyle.ForeColor = Color.Gray
                End If
            End If
        End If
    End Sub

    Private Sub dgv_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgv.CellMouseDown
        'row selection toggle
        If e.Button = Windows.Forms.MouseButtons.Right AndAlso e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then dgv.CurrentCell = dgv(e.ColumnIndex, e.RowIndex)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            pSelectedRows.Clear()
            ' The selection is saved only when the left button goes down on a row that is already
            ' selected in the first column. Any other left click leaves pSelectedRows empty, so
            ' the content-click handler will not restore a selection.
            If e.ColumnIndex = 0 Then
                If e.RowIndex >= 0 Then
                    If dgv.Rows(e.RowIndex).Selected = True Then
                        For r = 0 To dgv.Rows.Count - 1
                            If dgv.Rows(r).Selected = True Then
                                pSelectedRows.Add(r)
                            End If
                        Next
                    End If
                End If
            End If
        End If
        ' Runs for every button: a single highlighted row is cleared, so one click never leaves a
        ' lone row selected.
        If dgv.SelectedRows.Count <= 1 Then dgv.ClearSelection() 'clear the row selection if only one row is selected on mouse down
    End Sub

    Private Sub dgv_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgv.Leave
        dgv.ClearSelection()
    End Sub

    Private Sub dgv_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgv.MouseClick
        If dgv.SelectedRows.Count <= 1 Then dgv.ClearSelection()
    End Sub

    Private Sub dgv_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgv.CurrentCellDirtyStateChanged
        ' Check-box edits are committed as soon as they become dirty, so chk values read elsewhere
        ' (show/hide, content click) already hold the new state.
        If dgv.IsCurrentCellDirty AndAlso dgv.CurrentCell IsNot Nothing Then
            If TypeOf dgv.Columns(dgv.CurrentCell.ColumnIndex) Is DataGridViewCheckBoxColumn Then
                dgv.CommitEdit(DataGridViewDataErrorContexts.Commit)
            End If
        End If
    End Sub

    Private Sub cmsDgv_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsDgv.Opening
        ' Cancels the menu when no row is current, so the item handlers below can rely on
        ' CurrentRow being set.
        If dgv.CurrentRow Is Nothing OrElse dgv.CurrentRow.Index < 0 Then e.Cancel = True : Exit Sub

        tsmiDgvOpenModelWithWoodstock.Image = Icon.ExtractAssociatedIcon(ppWkePath).ToBitmap
        tsmiDgvOpenModelScenarioWithWoodstock.Image = Icon.ExtractAssociatedIcon(ppWkePath).ToBitmap
        ' Scenario items and their separator appear only when the row has a scenario name;
        ' otherwise just the model-level items are offered.
        If dgv.Rows(dgv.CurrentRow.Index).Cells("scenario").Value <> "" Then
            tsmiDgvOpenModelScenarioInExplorer.Visible = True
            tsmiDgvOpenModelScenarioWithWoodstock.Visible = True
            OpenModelSeparator.Visible = True
        Else
            tsmiDgvOpenModelScenarioInExplorer.Visible = False
            tsmiDgvOpenModelScenarioWithWoodstock.Visible = False
            OpenModelSeparator.Visible = False
        End If

    End Sub

    Private Sub tsmiDgvOpenModelInExplorer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiDgvOpenModelInExplorer.Click
        If dgv.CurrentRow.Index < 0 Then Exit Sub
        Dim lPath As String = dgv.CurrentRow.Cells("path").Value.ToString.Trim
        ' The folder is opened only if it exists; a missing path does nothing and shows no
        ' message.
        If IO.Directory.Exists(lPath) Then Process.Start("explorer.exe", lPath)
    End Sub

    Private Sub tsmiDgvOpenModelScenarioInExplorer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiDgvOpenModelScenarioInExplorer.Click
        If dgv.CurrentRow.Index < 0 Then Exit Sub
        ' Scenario folders sit under the model path as path\Scenarios\scenario. This path is
        ' quoted for Explorer, unlike the model-folder handler.
        Dim lPath As String = dgv.CurrentRow.Cells("path").Value.ToString.Trim & "\Scenarios\" & dgv.CurrentRow.Cells("scenario").Value.ToString.Trim
        If IO.Directory.Exists(lPath) Then Process.Start("explorer.exe", """" & lPath & """")
    End Sub

    Private Sub tsmiDgvOpenModelWithWoodstock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiDgvOpenModelWithWoodstock.Click
        Dim pi As ProcessStartInfo = New ProcessStartInfo(ppWkePath)
        pi.WorkingDirectory = ""
        ' The editor gets the quoted path\model.pri as its only argument; the working directory is
        ' left empty.
        pi.Arguments = """" & dgv.CurrentRow.Cells("path").Value.ToString.Trim & "\" & dgv.CurrentRow.Cells("model").Value.ToString.Trim & ".pri"" "
        Dim p As New Process()
        p.StartInfo = pi
        p.Start()
    End Sub

    Private Sub tsmiDgvOpenModelScenarioWithWoodstock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiDgvOpenModelScenarioWithWoodstock.Click
        Dim pi As ProcessStartInfo = New ProcessStartInfo(ppWkePath)
        pi.WorkingDirectory = ""
        ' Same .pri argument followed by /s and the quoted scenario name, so the editor opens that
        ' scenario of the model.
        pi.Arguments = """" & dgv.CurrentRow.Cells("path").Value.ToString.Trim & "\" & dgv.CurrentRow.Cells("model").Value.ToString.Trim & ".pri"" /s """ & dgv.CurrentRow.Cells("scenario").Value.ToString.Trim & """"
        Dim p As New Process()
        p.StartInfo = pi
        p.Start()
    End Sub

    Private Sub tsmiDvgSeqFireRemoveSmallAreas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiDvgSeqFireRemoveSmallAreas.Click
        Dim lSeqFilePath As String = dgv.CurrentRow.Cells("path").Value.ToString.Trim & "\"
        Dim lModel As String = dgv.CurrentRow.Cells("model").Value.ToString.Trim
        Dim lScenario As String = dgv.CurrentRow.Cells("scenario").Value.ToString.Trim
        ' Scenario rows use the ._seq file in path\Scenarios\scenario, while base models use
        ' model.seq in the model folder. The three handlers below pick their files the same way.
        If lScenario.Length > 0 Then
            lSeqFilePath = lSeqFilePath & "Scenarios\" & lScenario & "\" & lModel & "._seq"
        Else
            lSeqFilePath = lSeqFilePath & lModel & ".seq"
        End If
        ' A fixed area threshold of 0.00001 and two False flags are passed on; the work on the
        ' file is done by the called routine.
        fSeqFileCommentOutSmallAreas(lSeqFilePath, 0.00001, False, False)
    End Sub

    Private Sub tsmiDvgSeqFileRemoveDeathActions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiDvgSeqFileRemoveDeathActions.Click
        Dim lSeqFilePath As String = dgv.CurrentRow.Cells("path").Value.ToString.Trim & "\"
        Dim lModel As String = dgv.CurrentRow.Cells("model").Value.ToString.Trim
        Dim lScenario As String = dgv.CurrentRow.Cells("scenario").Value.ToString.Trim
        If lScenario.Length > 0 Then
            lSeqFilePath = lSeqFilePath & "Scenarios\" & lScenario & "\" & lModel & "._seq"
        Else
            lSeqFilePath = lSeqFilePath & lModel & ".seq"
        End If
        fSeqFileCommentOutDeathActions(lSeqFilePath)
    End Sub

    Private Sub tsmiDgvAreFileDeleteLinesContaining_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiDgvAreFileDeleteLinesContaining.Click
        Dim lAreaFilePath As String = dgv.CurrentRow.Cells("path").Value.ToString.Trim & "\"
        Dim lModel As String = dgv.CurrentRow.Cells("model").Value.ToString.Trim
        Dim lScenario As String = dgv.CurrentRow.Cells("scenario").Value.ToString.Trim
        If lScenario.Length > 0 Then
            lAreaFilePath = lAreaFilePath & "Scenarios\" & lScenario & "\" & lModel & "._are"
        Else
            lAreaFilePath = lAreaFilePath & lModel & ".are"
        End If
        ' InputBox returns an empty string when cancelled, and that value is passed on unchanged.
        Dim lTextInput As String = InputBox("Enter The Text to Match For Line Deletion:", "AreFile Delete Lines: Input Step...")
        fWkFileDeleteLinesContaining(lAreaFilePath, lTextInput)
    End Sub

    Private Sub tsmiDgvSeqFileDeleteLinesContaining_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiDgvSeqFileDeleteLinesContaining.Click
        Dim lSeqFilePath As String = dgv.CurrentRow.Cells("path").Value.ToString.Trim & "\"
        Dim lModel As String = dgv.CurrentRow.Cells("model").Value.ToString.Trim
        Dim lScenario As String = dgv.CurrentRow.Cells("scenario").Value.ToString.Trim
        If lScenario.Length > 0 Then
            lSeqFilePath = lSeqFilePath & "Scenarios\" & lScenario & "\" & lModel & "._seq"
        Else
            lSeqFilePath = lSeqFilePath & lModel & ".seq"
        End If
        Dim lTextInput As String = InputBox("Enter The Text to Match For Line Deletion:", "SeqFile Delete Lines: Input Step...")
        fWkFileDeleteLinesContaining(lSeqFilePath, lTextInput)
    End Sub

    Private Sub bnAdvStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnAdvStart.Click
        ' The appended outputs are loaded before the panels switch, and the main options stay
        ' disabled until the Stop handler turns them back on.
        sLoadAppendedOutputsToDgv()
        scMainOptions.Panel1.Enabled = False
        scAdvView.Panel1Collapsed = True
        scAdvView.Panel2Collapsed = False
    End Sub

    Private Sub bnAdvStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnAdvStop.Click
        ' EndEdit commits any cell still being typed, so fHasAppOutsChanged compares the grid as
        ' the user sees it.
        dgvAppOuts.EndEdit()
        If fHasAppOutsChanged() = True Then
            If pMsg.Show("Do You Want To Rebuild Appended Outputs?", "WK File Management Tool", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                sReloadAppendedOutputs()
            End If
        End If
        ' The reload button is shown only when gdAppOuts holds at least one output, whether or not
        ' a rebuild was chosen.
        tsbReloadAppOuts.Visible = IIf(gdAppOuts.Count = 0, False, True)

        scMainOptions.Panel1.Enabled = True
        scAdvView.Panel1Collapsed = False
        scAdvView.Panel2Collapsed = True
    End Sub

    Private Sub dgvAppOuts_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dgvAppOuts.MouseLeave
        ' Commits a half-finished cell edit as soon as the pointer leaves the grid, so the value
        ' is in the grid before another control is clicked.
        dgvAppOuts.EndEdit()
    End Sub

    Private Sub tsbReloadAppOuts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbReloadAppOuts.Click
        sLoadOutputs(dgv.Rows)
    End Sub

    ''' <summary>
    ''' One handler serves the menu item and its 11 tagged items. A Tag on the clicked item is appended
    ''' in parentheses to every output name and switches the output file name. For example, tag X turns
    ''' OHAFHBYMU into OHAFHBYMU(X).
    ''' </summary>
    Private Sub tsmiAppOuts_LoadMyDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiAppOuts_LoadMyDefaults.Click, _
        tsmiAppOuts_LoadMyDefaults_CRNLICNPG.Click, tsmiAppOuts_LoadMyDefaults_CRNLICNPL.Click, tsmiAppOuts_LoadMyDefaults_CRNUNLICC.Click, tsmiAppOuts_LoadMyDefaults_CRNUNLICW.Click, tsmiAppOuts_LoadMyDefaults_CRNABWMED.Click, _
        tsmiAppOuts_LoadMyDefaults_PRVE.Click, tsmiAppOuts_LoadMyDefaults_PRVC.Click, tsmiAppOuts_LoadMyDefaults_PRVW.Click, tsmiAppOuts_LoadMyDefaults_INDE.Click, tsmiAppOuts_LoadMyDefaults_INDC.Click, tsmiAppOuts_LoadMyDefaults_INDW.Click
        ' Rows are cleared first, so choosing defaults again replaces the list instead of adding
        ' to it. The output file name is reset to its default before the tag is checked.
        dgvAppOuts.Rows.Clear()
        pOutputFileName = "wscsv"
        ' When the model directory equals this fixed literal, only two rows are loaded and the
        ' clicked item's Tag is ignored.
        If My.Forms.Tools.ppModelDir = "xxD:\Projects\forest_modeling\crown\Tools\DALDEVEL Woodstock File Management Tools\GarreDex\GarreDex\bin\Debug" Then
            dgvAppOuts.Rows.Add(True, "SPFVOL", "AVG", "1", "1", "0.00020")
            dgvAppOuts.Rows.Add(True, "PLAREA", "AVG", "1", "1", "0.20")
            Exit Sub
        Else
            Dim lFileNameAppend As String = ""
            ' sender is late-bound; a missing or blank Tag leaves both the output names and the
            ' default file name unchanged.
            If sender.tag IsNot Nothing Then lFileNameAppend = sender.tag.ToString.Trim
            If lFileNameAppend <> "" Then
                lFileNameAppend = "(" & lFileNameAppend & ")"
                pOutputFileName = "__WoodstockFileManagementTool"

            End If

            ' Each row holds, in order: the enabled flag, the output name with the tag suffix,
            ' AVG, two numeric text fields and a factor.
            dgvAppOuts.Rows.Add(True, "OHAFHBYMU" & lFileNameAppend, "AVG", "0", "0", ".001")
            dgvAppOuts.Rows.Add(True, "OAHVVSBYMU" & lFileNameAppend, "AVG", "1", "4", "0.00012556")
            dgvAppOuts.Rows.Add(True, "OAHVVSPBFBYMU" & lFileNameAppend, "AVG", "1", "4", "0.00012556")
            dgvAppOuts.Rows.Add(True, "OAHVVHBYMU" & lFileNameAppend, "AVG", "1", "4", "0.00015184")
            dgvAppOuts.Rows.Add(True, "OHVACCCHABYMU" & lFileNameAppend, "AVG", "1", "4", "0.000146")
            dgvAppOuts.Rows.Add(True, "OHVACPH4HABYMU" & lFileNameAppend, "AVG", "1", "4", "0.000146")

            ' The same five outputs as above are added a second time with 10 and 10 in place of 1
            ' and 4.
            dgvAppOuts.Rows.Add(True, "OAHVVSBYMU" & lFileNameAppend, "AVG", "10", "10", "0.00012556")
            dgvAppOuts.Rows.Add(True, "OAHVVSPBFBYMU" & lFileNameAppend, "AVG", "10", "10", "0.00012556")
            dgvAppOuts.Rows.Add(True, "OAHVVHBYMU" & lFileNameAppend, "AVG", "10", "10", "0.00015184")
            dgvAppOuts.Rows.Add(True, "OHVACCCHABYMU" & lFileNameAppend, "AVG", "10", "10", "0.000146")
            dgvAppOuts.Rows.Add(True, "OHVACPH4HABYMU" & lFileNameAppend, "AVG", "10", "10", "0.000146")
        End If
    End Sub

    Private Sub dgvMsk_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvMsk.CellValidating
        If dgvMsk.Columns(e.ColumnIndex).Name = "mParaVal" Then
            ' Only edits to the value column are checked, and the parameter code must match
            ' exactly in upper case; any other code is accepted without checks.
            Dim lMskParaCode As String = dgvMsk.Rows(e.RowIndex).Cells("mParaCode").Value.ToString.Trim()
            Select Case lMskParaCode
                'values btwn 0 and 1
                Case "MSK_DPAR_INTPNT_TOL_PFEAS", "MSK_DPAR_INTPNT_TOL_DFEAS",
                   "MSK_DPAR_INTPNT_TOL_INFEAS"
                    ' Val turns text that is not a number into 0, so "abc" passes the 0–1 check as
                    ' 0. Both bounds are inclusive.
                    Dim ip As Double = Val(e.FormattedValue.ToString.Trim)
                    If ip < 0.0 Or ip > 1.0 Then
                        'value outside accepted range
                        e.Cancel = True
                        pMsg.Show("invalid entry, Enter a number between 0-1", "Growth and Yield Tool", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                Case "MSK_IPAR_BI_MAX_ITERATIONS", "MSK_IPAR_INTPNT_MAX_ITERATIONS"
                    ' The check only requires at least 1, so a fraction such as 1.5 passes, while
                    ' text that is not a number (read as 0) is refused and the cell stays in edit.
                    Dim ip As Double = Val(e.FormattedValue.ToString.Trim)
                    If ip < 1.0 Then
                        'value outside accepted range
                        e.Cancel = True
                        pMsg.Show("invalid entry, Enter a integer number >= 1", "Growth and Yield Tool", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If

            End Select

        End If
    End Sub

    Private Sub cbWkPath_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cbWkPath.Validating
        ' The typed path is accepted only if the file exists; then the title and the main ini path
        ' are updated.
        If IO.File.Exists(cbWkPath.Text) Then
            pWkPath = cbWkPath.Text
            Me.Text = Me.Text.Split("{")(0) & "{" & pWkPath & "}"
            _editorIniSettings.ppPathToWoodstock = pWkPath
            ' The second ini path is replaced only when the new path contains "2015".
            If pWkPath.Contains("2015") Then _editorIniSettings.ppPathToWoodstock2015 = pWkPath
        Else
            pMsg.Show("Woodstock Excutable file [" & cbWkPath.Text & "] Could Not be Found!" & vbCrLf & vbCrLf & _
                      "Using Previously Enter File Path [" & pWkPath & "].", "DALDEVEL: Woodstock Batch Runs - Advanced Options", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' On a missing file the combo is put back to the last accepted path, so pWkPath never
            ' holds a path that failed the check.
            cbWkPath.Text = pWkPath
        End If
    End Sub

    Private Sub tsbnSetAllOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbnSetAllOff.Click, tssbSetAllOff.Click
        ' Row flags are left alone while runs are in progress.
        If gbThreadsRunning = True Then Exit Sub
        For r = 0 To dgv.Rows.Count - 1
            ' Setting chk directly does not go through the content-click handler, so the gray
            ' colour is set here by hand.
            dgv.Rows(r).Cells("chk").Value = False
            dgv.Rows(r).DefaultCellStyle.ForeColor = Color.Gray
        Next
    End Sub

    Private Sub tssbSetAllOn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tssbSetAll.Click, tssbSetAllOn.Click
        If gbThreadsRunning = True Then Exit Sub
        For r = 0 To dgv.Rows.Count - 1
            dgv.Rows(r).Cells("chk").Value = True
            dgv.Rows(r).DefaultCellStyle.ForeColor = Color.Black
        Next
    End Sub

    Private Sub tsbnAlwaysTop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbnAlwaysTop.Click
        ' TopMost is set from the button's old state before the state is flipped, so an unchecked
        ' button turns always-on-top on and the two stay in step.
        Me.TopMost = Not tsbnAlwaysTop.Checked
        tsbnAlwaysTop.Checked = Not tsbnAlwaysTop.Checked
    End Sub

    Private Sub tsbnClearStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbnClearStatus.Click
        If gbThreadsRunning = True Then Exit Sub
        For r = 0 To dgv.Rows.Count - 1
            ' Resets each row's status text and background, whatever the row's check state.
            dgv.Rows(r).Cells("status").Value = "Not Strated"
            dgv.Rows(r).DefaultCellStyle.BackColor = Color.White
        Next
    End Sub

    Private Sub tsEditBnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsEditBnCopy.Click 'copt datagridview rows to clip board to paste into excel
        ' With at most one row selected, the whole grid is copied. The selection is then cleared
        ' only when every row is selected, which also clears a full selection the user made by
        ' hand.
        If dgv.SelectedRows.Count <= 1 Then dgv.SelectAll()
        My.Computer.Clipboard.SetDataObject(dgv.GetClipboardContent())
        If dgv.SelectedRows.Count = dgv.Rows.Count Then dgv.ClearSelection()
    End Sub

    Private Sub tsEditMiSaveDbf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsEditMiSaveDbf.Click
        ' Exports the selected rows when more than one is selected, otherwise every row.
        SaveDBF(fToDataTable(dgv))
    End Sub

    Private Sub tsSelectBnAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsSelectBnAll.Click
        dgv.SelectAll()
    End Sub

    Private Sub tsSelectBnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsSelectBnClear.Click
        dgv.ClearSelection()
    End Sub

    Private Sub tsSelectBnSwitch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsSelectBnSwitch.Click
        For Each r As DataGridViewRow In dgv.Rows
            ' Inverts each row's selection one row at a time.
            r.Selected = IIf(r.Selected = True, False, True)
        Next
    End Sub

    Private Sub tsSelectBnShowHideUnselected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsSelectBnShowHideUnselected.Click
        ' Commits a pending check-box edit first, so rows are shown or hidden by their current chk
        ' values.
        dgv.EndEdit()
        For r = 0 To dgv.Rows.Count - 1
            If tsSelectBnShowHideUnselected.Checked = True Then
                dgv.Rows(r).Visible = dgv.Rows(r).Cells("chk").Value
            Else
                dgv.Rows(r).Visible = True
            End If
        Next
    End Sub

    Private Sub tsRowsBnSortAsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsRowsBnSortAsc.Click
    End Sub

    Private Sub tsRowsBnSortDsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsRowsBnSortDsc.Click
    End Sub

    Private Sub tsRowsBnSortOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsRowsBnSortOff.Click
        ' Sorting on the index column puts the rows back in their loaded order.
        dgv.Sort(dgv.Columns("index"), System.ComponentModel.ListSortDirection.Ascending) 'sort dgv based on index column ascending
    End Sub

    Private Sub tsExportWkResultsToMssql_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsExportWkResultsToMssql.Click
        ' The dialog gets a reference to this grid before it opens, so it reads the current rows.
        pWk2Sql.dgv = dgv
        pWk2Sql.ShowDialog()
    End Sub

    Private Sub tsCopyWkScenarioResultsToCommonDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsCopyWkScenarioResultsToCommonDir.Click
        ' Same hand-off for the copy dialog: the grid is set before it is shown modally.
        _reportCopier.dgv = dgv
        _reportCopier.ShowDialog()
    End Sub

    Private Function fToDataTable(ByVal iDgv As DataGridView) As DataTable
        Dim dt As New DataTable
        'create collumns
        For c = 0 To iDgv.ColumnCount - 1
            ' Each table column takes its name and type from the grid column, with String when the
            ' grid column has no value type, and uses the header text as its caption.
            dt.Columns.Add(iDgv.Columns(c).Name, IIf(iDgv.Columns(c).ValueType Is Nothing, GetType(String), iDgv.Columns(c).ValueType))
            dt.Columns(dt.Columns.Count - 1).Caption = iDgv.Columns(c).HeaderText
        Next
        'create rows
        For Each r As DataGridViewRow In IIf(iDgv.SelectedRows.Count > 1, iDgv.SelectedRows, iDgv.Rows)
            Dim nr As DataRow = dt.NewRow
            For c0 = 0 To iDgv.ColumnCount - 1
                ' Cells are copied by position, so table column i always holds grid column i.
                nr(c0) = r.Cells(c0).Value
            Next
            dt.Rows.Add(nr)
        Next
        Return dt
    End Function

    Private Sub SaveDBF(ByVal dt As DataTable)
        'Export datatable to dbf
        SaveDbfDialog.Filter = "Database Files (*.dbf)| *.dbf"
        SaveDbfDialog.FilterIndex = 1

        If SaveDbfDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The file is first written as TMP plus the chosen name in the same folder, e.g.
            ' out\a.dbf is written as out\TMPa.dbf. An existing target is replaced only after a
            ' successful write.
            Dim tmpFileName = IO.Path.GetDirectoryName(SaveDbfDialog.FileName) & "\TMP" & IO.Path.GetFileName(SaveDbfDialog.FileName)
            ' Nothing from DataTable2Dbf means success; any returned exception is shown to the
            ' user and the temp file is removed.
            Dim erMsg As Exception = DataTable2Dbf(dt, tmpFileName, False)
            If erMsg Is Nothing Then
                If My.Computer.FileSystem.FileExists(SaveDbfDialog.FileName) Then My.Computer.FileSystem.DeleteFile(SaveDbfDialog.FileName)  'delete old file if it exists
                My.Computer.FileSystem.CopyFile(tmpFileName, SaveDbfDialog.FileName)
                My.Computer.FileSystem.DeleteFile(tmpFileName)
            Else
                pMsg.Show("Failed to Save File" & vbCrLf & erMsg.Message, "Growth and Yield Tool", MessageBoxButtons.OK, MessageBoxIcon.Error)
                If My.Computer.FileSystem.FileExists(tmpFileName) Then My.Computer.FileSystem.DeleteFile(tmpFileName) 'delete the temp file if it exists
            End If
        End If

        ' The shared dialog gets back its all-files filter and an empty file name, so later uses
        ' do not inherit the DBF filter or this path.
        SaveDbfDialog.Filter = "All Files (*.*)| *.*"
        SaveDbfDialog.FilterIndex = 1
        SaveDbfDialog.FileName = ""

    End Sub

#End Region


End Class
