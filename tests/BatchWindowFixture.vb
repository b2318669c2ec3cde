Imports GarreDex

''' <summary>A model folder with two models and a scenario, and the stand-in Woodstock, Mosek and Explorer.</summary>
Public MustInherit Class BatchWindowFixture

    ''' <summary>The stand-in Woodstock folder the build installs.</summary>
    Protected Shared ReadOnly StandIns As String = Path.GetFullPath(Path.Combine(TestContext.CurrentContext.TestDirectory, "../../../../stubs/Woodstock/bin/Debug/net48"))

    ''' <summary>
    ''' Per-test model folder. SetUp creates it and makes it the current folder, so the program
    ''' opens on it. TearDown deletes it.
    ''' </summary>
    Protected pDir As String
    ''' <summary>
    ''' The wk folder under pDir. It holds copies of every file in StandIns, and the saved Woodstock
    ''' path names wk32.exe inside it.
    ''' </summary>
    Protected pWk As String
    Protected pTools As Tools
    Protected pBatch As WoodstockBatchRuns
    ''' <summary>
    ''' Number of StandInLog lines present before this test began, so fStandIns skips entries from
    ''' earlier tests.
    ''' </summary>
    Protected pLogStart As Integer
    Protected Shared ReadOnly StandInLog As String = Path.GetTempPath & "GarreDex.standins.log"

    ''' <summary>What the stand-ins were asked to do since the test began, waiting a little for them to start.</summary>
    Protected Function fStandIns(ByVal count As Integer) As String()
        ' Polls until at least count new lines exist or 20 seconds pass. On timeout it returns
        ' whatever it has, so callers must check the length themselves.
        Dim until As Date = Now.AddSeconds(20)
        Do
            Dim lines = If(File.Exists(StandInLog), File.ReadAllLines(StandInLog).Skip(pLogStart).ToArray, New String() {})
            If lines.Length >= count OrElse Now > until Then Return lines
            ' Pumps the message loop so the form under test keeps working while the test waits on
            ' the UI thread.
            Application.DoEvents()
            Threading.Thread.Sleep(100)
        Loop
    End Function

    ''' <summary>Leaves only the named rows (model/scenario) checked.</summary>
    Protected Shared Sub sCheckOnly(ByVal b As WoodstockBatchRuns, ParamArray rows() As String)
        For Each r As DataGridViewRow In b.dgv.Rows
            ' Rows are matched by "model/scenario". A run with no scenario reads as "red/",
            ' because a Nothing cell concatenates as an empty string.
            r.Cells("chk").Value = rows.Contains(r.Cells("model").Value & "/" & r.Cells("scenario").Value)
        Next
    End Sub

    <SetUp>
    Public Sub SetUp()
        ' Eight hex characters of a fresh GUID keep each test's folder apart, e.g. gdxb_3f9a0c12.
        pDir = Path.Combine(Path.GetTempPath, "gdxb_" & Guid.NewGuid.ToString("N").Substring(0, 8))
        ' The folder holds model red with scenario s1 at its top, and model blue, with no
        ' scenarios, in the blue subfolder.
        sModel(pDir, "red", "s1")
        sModel(pDir & "/blue", "blue")
        pWk = pDir & "/wk"
        Directory.CreateDirectory(pWk)
        For Each f In Directory.GetFiles(StandIns)
            File.Copy(f, pWk & "/" & Path.GetFileName(f))
        Next
        ' Makes the batch window take wk32.exe in pWk as the Woodstock path.
        File.WriteAllText(Path.GetTempPath & "GarreDex.wkpath", "WKPath|" & pWk & "/wk32.exe")
        ' Prepends StandIns only once per process, using ":" as the separator, so repeated SetUps
        ' don't keep growing PATH.
        If Not Environment.GetEnvironmentVariable("PATH").StartsWith(StandIns) Then Environment.SetEnvironmentVariable("PATH", StandIns & ":" & Environment.GetEnvironmentVariable("PATH"))
        pLogStart = If(File.Exists(StandInLog), File.ReadAllLines(StandInLog).Length, 0)
        ' Done last, after every file is in place, because the program reads the current folder
        ' when it starts.
        Directory.SetCurrentDirectory(pDir)
    End Sub

    <TearDown>
    Public Sub TearDown()
        ' Closing a form may open a prompt, which DialogAnswers answers with OK or Yes. Forms
        ' close newest first, so dialogs and the batch window go before Tools.
        Using New DialogAnswers
            For Each f As Form In Application.OpenForms.Cast(Of Form).Reverse.ToList
                f.Close()
                f.Dispose()
            Next
        End Using
        ' Kills, by full command line, any of these processes the test left running. WaitForExit
        ' ensures they are gone before pDir is deleted.
        Process.Start("pkill", "-f explorer-window.exe|wke32.exe|wke64.exe").WaitForExit()
        ' Steps out of pDir so the folder being deleted is not the current one.
        Directory.SetCurrentDirectory(Path.GetTempPath)
        Directory.Delete(pDir, True)
    End Sub

    ''' <summary>A small model: two area records, a _MAX objective held below 8 ha, two outputs.</summary>
    Protected Shared Sub sModel(ByVal dir As String, ByVal name As String, ParamArray scenarios() As String)
        Directory.CreateDirectory(dir)
        ' Every model gets the same five files, differing only by name.
        File.WriteAllText(dir & "/" & name & ".pri", "*LANDSCAPE " & name & ".lan" & vbCrLf)
        File.WriteAllText(dir & "/" & name & ".are", "*A TH1 20 10.5" & vbCrLf & "*A TH2 40 2" & vbCrLf)
        File.WriteAllText(dir & "/" & name & ".opt", "*OBJECTIVE" & vbCrLf & " _MAX oArea 1.._LENGTH" & vbCrLf & "*CONSTRAINTS" & vbCrLf & " oArea <= 8" & vbCrLf)
        File.WriteAllText(dir & "/" & name & ".out", "*OUTPUT oArea Total area" & vbCrLf & "*OUTPUT oVol Volume" & vbCrLf)
        File.WriteAllText(dir & "/" & name & ".run", "*GRAPHICS ON" & vbCrLf)
        For Each s In scenarios
            Directory.CreateDirectory(dir & "/Scenarios/" & s)
        Next
    End Sub

    Protected Function fOpenBatch() As WoodstockBatchRuns
        Using New DialogAnswers
            ' The default Tools instance, as the program creates it. Any prompt it opens on start
            ' is answered.
            pTools = GarreDex.My.MyProject.Forms.Tools
            pTools.Show()
            pTools.tsbBatch.PerformClick()
            Application.DoEvents()
        End Using
        ' Single throws if the batch window did not open or opened twice.
        pBatch = Application.OpenForms.OfType(Of WoodstockBatchRuns).Single
        Return pBatch
    End Function

    ''' <summary>Presses StartProcessing and waits for the batch to end.</summary>
    Protected Sub sRunBatch(ByVal b As WoodstockBatchRuns)
        b.bnRunWk.PerformClick()
        Dim until As Date = Now.AddMinutes(3)
        ' The button text returns to "StartProcessing" when the batch ends. The wait gives up
        ' after three minutes, and the assert then fails.
        Do While b.bnRunWk.Text <> "StartProcessing" AndAlso Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
        Assert.AreEqual("StartProcessing", b.bnRunWk.Text, "the batch ended")
    End Sub

    Protected Function fStatus(ByVal b As WoodstockBatchRuns) As String()
        ' Each row becomes "model/scenario:status", keeping only the status text before its first
        ' "|", so whole grids compare as arrays.
        Return b.dgv.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("model").Value & "/" & r.Cells("scenario").Value & ":" & r.Cells("status").Value.ToString.Split("|")(0))).ToArray
    End Function

End Class
