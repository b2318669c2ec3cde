Imports GarreDex

''' <summary>The Batch Runs window's jobs (J19-J21, B1-B8) through the window as the program creates it.</summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class BatchRunsTests
    Inherits BatchWindowFixture

    <Test>
    Public Sub B2_StartProcessingBuildsSolvesAndRunsEveryCheckedRow()
        ' Every row starts checked, so the batch takes blue, red and red's scenario s1 through
        ' build, solve and run.
        Dim b = fOpenBatch()
        sRunBatch(b)
        ' The statuses are sorted before comparing, so the grid's row order doesn't matter; each
        ' reads model/scenario, a colon, then the status text.
        Assert.AreEqual({"blue/:Completed....", "red/:Completed....", "red/s1:Completed...."}, fStatus(b).OrderBy(Function(x) x).ToArray)
        Assert.IsTrue(b.dgv.Rows.Cast(Of DataGridViewRow).All(Function(r) r.DefaultCellStyle.BackColor = Drawing.Color.FromArgb(140, 220, 160)))
        ' Lp2Wk writes each area record's themes padded with "?" to twelve fields, then its age
        ' and solved area, so an s1 record whose only theme is TH1 and whose age is 20 becomes
        ' TH1, eleven question marks, then 20.
        Assert.That(File.ReadAllText(pDir & "/Scenarios/s1/red._seq"), Does.Contain("TH1 ? ? ? ? ? ? ? ? ? ? ? 20 "))
        ' Without a scenario, OutputFile puts the report beside the .pri, so blue's report lands
        ' in the model folder rather than under Scenarios.
        Assert.IsTrue(File.Exists(pDir & "/blue/blue.wscsv"))
    End Sub

    <Test>
    Public Sub J19_OpenDirectoryShowsTheFolderInExplorer()
        Dim b = fOpenBatch()
        pTools.tsbOpenDirInExplorer.PerformClick()
        ' Program.Main logs the role and its arguments before turning backslashes into slashes, so
        ' the line must match the folder path exactly as the window passed it.
        Assert.That(fStandIns(1), Has.Some.EqualTo("explorer-window " & pDir))
    End Sub

    <Test>
    Public Sub J20_BatchRunsShowsAndHidesTheBatchWindow()
        Dim b = fOpenBatch()
        ' And and Or here evaluate both sides, checking the window's visibility and the toolbar
        ' button's checked state together.
        Assert.IsTrue(b.Visible And pTools.tsbBatch.Checked)
        pTools.tsbBatch.PerformClick()
        Assert.IsFalse(b.Visible Or pTools.tsbBatch.Checked)
        pTools.tsbBatch.PerformClick()
        Assert.IsTrue(b.Visible)
    End Sub

    <Test>
    Public Sub J21_ClosingAsksWhileTheBatchWindowHoldsTheLock()
        Dim b = fOpenBatch()
        ' Answering No to the close prompt must leave the tools window open while the batch window
        ' still holds the lock.
        Using d As New DialogAnswers("No")
            pTools.Close()
            Assert.That(d.Seen.Single, Does.Contain("Sub-Forms are Open"))
        End Using
        Assert.IsTrue(pTools.Visible)
        b.Close()
        ' Closing the batch window releases the lock.
        Assert.IsFalse(pTools.ppLockedBySubForm)
    End Sub

    <Test>
    Public Sub B1_OpensWithARowPerModelAndScenarioAndReadsTheIniFiles()
        Dim b = fOpenBatch()
        ' One row per model folder and one per scenario folder of red, keyed as model/scenario
        ' with an empty scenario for the model itself.
        Assert.AreEqual({"blue/", "red/", "red/s1"}, b.dgv.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("model").Value & "/" & r.Cells("scenario").Value)).OrderBy(Function(x) x).ToArray)
        Assert.AreEqual(pWk & "/wk32.exe", b.cbWkPath.Text)
        Assert.That(b.Text, Does.EndWith("{" & pWk & "/wk32.exe}"))
        Assert.AreEqual(StandIns & "/mosek.exe", b.tbMosekSolverPath.Text)
        ' This path is expected with a backslash while the others use slashes, so the comparison
        ' is on the exact text the window builds.
        Assert.AreEqual(pWk & "\wke32.ini", b.tbWkeIniFilePath.Text)
        Assert.AreEqual("MSK_IPAR_NUM_THREADS", b.dgvMsk.Rows(0).Cells("mParaCode").Value)
        ' The default thread count is 90 percent of the processors, cut to a whole number: with 8
        ' processors Int(7.2) gives 7.
        Assert.AreEqual(Int(Environment.ProcessorCount * 0.9).ToString, b.dgvMsk.Rows(0).Cells("mParaVal").Value)
        Assert.IsInstanceOf(Of DataGridViewComboBoxCell)(b.dgvMsk.Rows(0).Cells("mParaVal"))
    End Sub

    <Test>
    Public Sub B1_AsksForWoodstockWhenNoneIsSaved()
        ' Deleting the saved Woodstock path forces the window to ask for one when it opens.
        File.Delete(Path.GetTempPath & "GarreDex.wkpath")
        ' The first answer names a file that doesn't exist, so a second prompt must follow before
        ' the existing wk32.exe is taken.
        Using d As New DialogAnswers("=" & pDir & "/missing.exe", "=" & pWk & "/wk32.exe")
            fOpenBatch()
            Assert.AreEqual(2, d.Seen.Count, "asked again until the file exists")
        End Using
        ' The accepted path is saved as WKPath| followed by the path.
        Assert.AreEqual("WKPath|" & pWk & "/wk32.exe", File.ReadAllText(Path.GetTempPath & "GarreDex.wkpath"))
    End Sub

    <Test>
    Public Sub B2_FailedRowsShowWhyInRedOrOrangeWhenInfeasible()
        ' An empty .pri makes Build return 99, which the window reports as the build's exit code.
        sModel(pDir & "/empty", "empty")
        File.WriteAllText(pDir & "/empty/empty.pri", "")
        ' With no *A record, Build writes an .mps with no BOUNDS lines, so Mosek.Solve logs error
        ' 1050, writes no .sol and still exits 0; the failure shows only in mosek.log.
        sModel(pDir & "/none", "none")
        File.WriteAllText(pDir & "/none/none.are", "; no records" & vbCrLf)
        ' A G row with right-hand side 100 raises Mosek.Solve's lower total to 100; when the
        ' areas' bounds sum to less, upper falls below lower and the solution is
        ' PRIMAL_INFEASIBLE, shown in orange rather than red.
        sModel(pDir & "/over", "over")
        File.AppendAllText(pDir & "/over/over.opt", " oMin >= 100" & vbCrLf)
        Dim b = fOpenBatch()
        sCheckOnly(b, "empty/", "none/", "over/")
        sRunBatch(b)
        Dim rows = b.dgv.Rows.Cast(Of DataGridViewRow).ToDictionary(Function(r) CStr(r.Cells("model").Value & "/" & r.Cells("scenario").Value))
        Assert.That(rows("empty/").Cells("status").Value, Does.StartWith("Failed!!!!").And.EndWith("BuildFail[process Exit Code: 99]"))
        Assert.That(rows("none/").Cells("status").Value, Does.EndWith("SolveFail[Solver Failed: MOSEK Error 1050: none.mps holds nothing to solve.]"))
        Assert.That(rows("over/").Cells("status").Value, Does.EndWith("SolveFail[INFEASIBLE]"))
        Assert.AreEqual(Drawing.Color.Red, rows("empty/").DefaultCellStyle.BackColor)
        Assert.AreEqual(Drawing.Color.Red, rows("none/").DefaultCellStyle.BackColor)
        Assert.AreEqual(Drawing.Color.Orange, rows("over/").DefaultCellStyle.BackColor)
        ' Only the three new rows were checked, so red keeps its initial status.
        Assert.That(rows("red/").Cells("status").Value, Does.StartWith("Not Started"), "unchecked rows are left alone")
    End Sub

    <Test>
    Public Sub B2_AbortProcessingStopsABatch()
        Dim b = fOpenBatch()
        ' The first click starts a batch and the sleep lets a step begin; the second click,
        ' answered Yes, aborts it.
        b.bnRunWk.PerformClick()
        Threading.Thread.Sleep(1500)
        Application.DoEvents()
        Using New DialogAnswers("Yes")
            b.bnRunWk.PerformClick()
        End Using
        Assert.AreEqual("StartProcessing", b.bnRunWk.Text)
        Assert.That(b.ssMainLabel.Text, Does.StartWith("Ready...(Last Process Aborted by User"))
        ' The log's length right after the abort is the baseline: three seconds later no new
        ' process may have appended a line.
        Dim logged As Integer = fStandIns(0).Length
        Threading.Thread.Sleep(3000)
        Assert.AreEqual(logged, fStandIns(0).Length, "no further step starts")
    End Sub

    <Test>
    Public Sub B2_StartWithNoRowCheckedEnds()
        Dim b = fOpenBatch()
        b.tsbnSetAllOff.PerformClick()
        sRunBatch(b)
        Assert.That(b.ssMainLabel.Text, Does.StartWith("Ready...(Last Process Finished Successfully"))
    End Sub

    <Test>
    Public Sub B2_ARunThatStallsIsStoppedAndFails()
        ' wk32.exe becomes a shell script that sleeps a minute, so the run step's process uses no
        ' CPU time; this needs a Unix-like host with sh and chmod.
        File.WriteAllText(pWk & "/wk32.exe", "#!/bin/sh" & vbLf & "exec sleep 60" & vbLf)
        Process.Start("chmod", "+x " & pWk & "/wk32.exe").WaitForExit()
        Dim b = fOpenBatch()
        ' With build and solve off, only the run step is started, on blue alone.
        b.ckBuild.Checked = False
        b.ckSolve.Checked = False
        sCheckOnly(b, "blue/")
        sRunBatch(b)
        Assert.That(b.dgv.Rows.Cast(Of DataGridViewRow).Single(Function(r) r.Cells("model").Value = "blue").Cells("status").Value, Does.StartWith("Failed!!!!").And.Contain("RunFail[No CPU time used"))
    End Sub

    <Test>
    Public Sub B2_PreAndPostProcessingOfTheModelFiles()
        ' Two spaces between *GRAPHICS and ON: the window rewrites the line to switch graphics off
        ' and back, so afterwards it reads with one space.
        File.WriteAllText(pDir & "/blue/blue.run", "*GRAPHICS  ON" & vbCrLf)
        ' Two CLFMdll lines naming the 64-bit dll; after a run with wk32.exe only the first, with
        ' its comment, names DALDEVEL32.
        File.WriteAllText(pDir & "/blue/blue.con", "CLFMdll DALDEVEL64.dll ; model dll" & vbCrLf & "CLFMdll DALDEVEL64.dll" & vbCrLf)
        ' The model's own mosek.par; Mosek.Solve logs each MSK_ line of the file given after -p as
        ' "Parameter ...", which is how the grid's thread setting is seen in mosek.log.
        File.WriteAllText(pDir & "/blue/mosek.par", "BEGIN MOSEK" & vbCrLf & "    MSK_IPAR_LOG 1" & vbCrLf & "END MOSEK" & vbCrLf)
        ' Another model's .mps in the same folder, so clean-up is shown to remove only blue's
        ' files.
        File.WriteAllText(pDir & "/blue/navyblue.mps", "")
        Dim b = fOpenBatch()
        sCheckOnly(b, "blue/")
        b.ckGraphicsOff.Checked = True
        sRunBatch(b)
        Assert.AreEqual("*GRAPHICS ON" & vbCrLf, File.ReadAllText(pDir & "/blue/blue.run"), "switched off for the run and back on")
        Assert.AreEqual({"CLFMdll DALDEVEL32.dll ; model dll", "CLFMdll DALDEVEL64.dll"}, File.ReadAllLines(pDir & "/blue/blue.con"))
        Assert.AreEqual({"BEGIN MOSEK", "    MSK_IPAR_LOG 1", "END MOSEK"}, File.ReadAllLines(pDir & "/blue/mosek.par"), "the model's own mosek.par is restored")
        Assert.That(File.ReadAllLines(pDir & "/blue/mosek.log"), Has.Some.EqualTo("Parameter MSK_IPAR_NUM_THREADS " & Int(Environment.ProcessorCount * 0.9)), "the grid's parameters reach the solver")
        ' Run writes the header with quotes; the window strips them afterwards.
        Assert.AreEqual("Output,Period 1", File.ReadAllLines(pDir & "/blue/Condition.csv")(0), "Condition.csv loses its quotes")
        Assert.IsFalse(File.Exists(pDir & "/blue/blue.mps") Or File.Exists(pDir & "/blue/blue.prt"), "Clean-up MPS Files")
        Assert.IsFalse(File.Exists(pDir & "/blue/StartTime.txt") Or File.Exists(pDir & "/blue/StopTime.txt"), "the solve times go with them")
        Assert.IsTrue(File.Exists(pDir & "/blue/navyblue.mps"), "another model's file is kept")
        ' No Mosek parameter checked (one row with a short code), and no .run file
        For Each r As DataGridViewRow In b.dgvMsk.Rows
            r.Cells("mChk").Value = False
        Next
        ' A parameter row with code X, unchecked like all the others, so no parameter is passed
        ' and the model's mosek.par must stay as it was.
        b.dgvMsk.Rows.Add(False, "X", "X", "1")
        ' Without a .run, Lines returns no lines, so Run never sees *REPORTS OFF and writes its
        ' reports.
        File.Delete(pDir & "/blue/blue.run")
        sRunBatch(b)
        Assert.That(fStatus(b), Has.Member("blue/:Completed...."))
        Assert.AreEqual({"BEGIN MOSEK", "    MSK_IPAR_LOG 1", "END MOSEK"}, File.ReadAllLines(pDir & "/blue/mosek.par"), "the model's own mosek.par is kept")
    End Sub

    <Test>
    Public Sub B2_PairedScenarioOptUpdatesFromTheMinimumHarvestTargets()
        ' Three scenarios of red; as the expected values show, b_x takes its targets from a_x's
        ' csv and c_x from b_x's.
        For Each s In {"a_x", "b_x", "c_x"}
            Directory.CreateDirectory(pDir & "/Scenarios/" & s)
        Next
        ' Target rows: quoted name, quoted description, then values; the trailing 0 is not taken
        ' as a value, as IN(45,50,55) below shows.
        File.WriteAllLines(pDir & "/Scenarios/a_x/MINIMUMHARVESTLEVELSTARGETS.csv", {"""OCUTAGE"",""d"",45,50,55,0", """OMINVOL"",""d"",1234.4,0"})
        ' Lines flagged [CUF] or [CLFMWFMT_UpdateFlag] are updated; the third starts with a
        ' semicolon and must stay as written.
        File.WriteAllLines(pDir & "/Scenarios/b_x/red._opt", {" oCut IN(1,2,3)|OCUTAGE|*List|[CUF]|old", " oVol >= 1|OMINVOL|1|[CLFMWFMT_UpdateFlag]", "; oVol|OMINVOL|1|[CUF]"})
        File.WriteAllLines(pDir & "/Scenarios/b_x/MINIMUMHARVESTLEVELSTARGETS.csv", {"""OSPC"",""d"",100,200,0", """OUNIT"",""d"",10,40,0"})
        ' MosAdjV2,OSPC,OUNIT,2 scales from two target rows and a factor of 2; ONONE has no row in
        ' b_x's csv.
        File.WriteAllLines(pDir & "/Scenarios/c_x/red._opt", {" oCut IN(9,9)|MosAdjV2,OSPC,OUNIT,2|*List|[CUF]", " oCut2 IN(9,9)|MosAdjV2,ONONE,OUNIT,2|*List|[CUF]"})
        Dim b = fOpenBatch()
        ' Solve and run are off; the .opt files are checked right after the batch.
        b.ckSolve.Checked = False
        b.ckRun.Checked = False
        sCheckOnly(b, "red/b_x", "red/c_x")
        sRunBatch(b)
        Dim bOpt = File.ReadAllLines(pDir & "/Scenarios/b_x/red._opt")
        Assert.That(bOpt(0), Does.StartWith(" oCut IN(45,50,55)|OCUTAGE|*List|[CUF]|"))
        ' 1234.4 is written as 001,234 in both fields, and the update flag is rewritten as [CUF].
        Assert.That(bOpt(1), Does.StartWith(" oVol >= 001,234|OMINVOL|001,234|[CUF]|"))
        Assert.AreEqual("; oVol|OMINVOL|1|[CUF]", bOpt(2), "commented lines are left")
        ' ratios 2*10/100 and 2*40/200 sum to 0.6, averaged over the 2 columns 0.3, so the ages become 70 and 140
        Dim cOpt = File.ReadAllLines(pDir & "/Scenarios/c_x/red._opt")
        ' The 0.3 average is appended to the line as 0.30.
        Assert.That(cOpt(0), Does.StartWith(" oCut IN(70,140)|MosAdjV2,OSPC,OUNIT,2|*List|[CUF]|").And.EndWith("|0.30"))
        Assert.That(cOpt(1), Does.StartWith(" oCut2 IN(9,9)|"), "no csv row of the species: the ages are kept")
    End Sub

    <Test>
    Public Sub B3_GraphicSectionLoopingRunsEachGraphicsSection()
        ' Two graphics sections; with build off and looping on, each section adds one
        ' /buildcompiled run of blue.pri to the normal one.
        Directory.CreateDirectory(pDir & "/blue/graphics_sections")
        File.WriteAllText(pDir & "/blue/graphics_sections/g1.gra", "")
        File.WriteAllText(pDir & "/blue/graphics_sections/g2.gra", "")
        File.WriteAllText(pDir & "/blue/blue.pri", "*GRAPHICS blue.gra" & vbCrLf)
        File.WriteAllText(pDir & "/blue/blue.run", "*REPORTS ON" & vbCrLf)
        Dim b = fOpenBatch()
        b.ckBuild.Checked = False
        b.ckWkEnableGraphicSectionLooping.Checked = True
        sCheckOnly(b, "blue/")
        sRunBatch(b)
        Assert.AreEqual(3, fStandIns(3).Count(Function(l) l.Contains("blue.pri") AndAlso l.Contains("/buildcompiled")), "the run, then one per section")
        ' The .pri and .run are put back as they were, and no section file is left in the model
        ' folder.
        Assert.AreEqual("*GRAPHICS blue.gra" & vbCrLf, File.ReadAllText(pDir & "/blue/blue.pri"))
        Assert.AreEqual("*REPORTS ON" & vbCrLf, File.ReadAllText(pDir & "/blue/blue.run"))
        Assert.IsFalse(File.Exists(pDir & "/blue/g1.gra"))
        Assert.That(b.dgv.Rows.Cast(Of DataGridViewRow).Single(Function(r) r.Cells("model").Value = "blue").Cells("status").Value, Does.StartWith("Completed"))
    End Sub

    <Test>
    Public Sub B4_SeqEbmGoalReportIsWrittenBesideTheScenarioSchedule()
        Dim b = fOpenBatch()
        b.ckWkEnableSeqEbmGoalReport.Checked = True
        sCheckOnly(b, "red/s1", "blue/")
        sRunBatch(b)
        ' The 8 is the total Mosek.Solve writes for every row, share times the sum of bounds.
        Assert.AreEqual({"Line,Constraint", "3,""oArea = 8"""}, File.ReadAllLines(pDir & "/Scenarios/s1/red_goals.csv"))
        Assert.IsTrue(File.Exists(pDir & "/blue/blue_goals.csv"), "a model run's schedule is in the model folder")
    End Sub

    <Test>
    Public Sub B5_AdvOptionsLoadMyDefaultsAndReturnToProcessing()
        Dim b = fOpenBatch()
        Dim fixedColumns As Integer = b.dgv.Columns.Count
        ' Advanced options open in the split view's second panel; each Load My Defaults item
        ' replaces the output rows, the first two with a suffix in brackets.
        b.bnAdvStart.PerformClick()
        Assert.IsFalse(b.scAdvView.Panel2Collapsed)
        b.tsmiAppOuts_LoadMyDefaults_CRNLICNPL.PerformClick()
        Assert.AreEqual(11, b.dgvAppOuts.Rows.Cast(Of DataGridViewRow).Count(Function(r) Not r.IsNewRow))
        Assert.AreEqual("OHAFHBYMU(CRNLICNPL)", b.dgvAppOuts.Rows(0).Cells("oName").Value)
        b.tsmiAppOuts_LoadMyDefaults_INDW.PerformClick()
        Assert.AreEqual("OHAFHBYMU(INDW)", b.dgvAppOuts.Rows(0).Cells("oName").Value)
        b.tsmiAppOuts_LoadMyDefaults.PerformClick()
        Assert.AreEqual("OHAFHBYMU", b.dgvAppOuts.Rows(0).Cells("oName").Value)
        Using New DialogAnswers("Yes")
            ' Stopping, answered Yes, adds one grid column per output row and collapses the panel
            ' again.
            b.bnAdvStop.PerformClick()
        End Using
        Assert.IsTrue(b.scAdvView.Panel2Collapsed)
        Assert.AreEqual(fixedColumns + 11, b.dgv.Columns.Count)
        Assert.AreEqual("oahvvsbymuAVG(1..4)", b.dgv.Columns(fixedColumns + 1).HeaderText)
        Assert.IsTrue(b.tsbReloadAppOuts.Visible)
    End Sub

    <Test>
    Public Sub B5_AppendedOutputStatisticsAndReload()
        ' Period values start after the description: period 0 is 0, period 1 is 8, and so on.
        File.WriteAllText(pDir & "/blue/blue.wscsv", """OAREA"",""Total area"",0,8,16,24,32" & vbCrLf)
        File.WriteAllText(pDir & "/Scenarios/s1/red._wscsv", """OAREA"",""Total area"",0,1,2,3,4" & vbCrLf)
        Dim b = fOpenBatch()
        b.bnAdvStart.PerformClick()
        ' Each row holds checked, output, statistic, first period, last period and factor, as the
        ' worked values below bear out.
        b.dgvAppOuts.Rows.Add(True, "OAREA", "SUM", "1", "3", "1")
        b.dgvAppOuts.Rows.Add(True, "OAREA", "FIRST", "2", "2", "0.5")
        b.dgvAppOuts.Rows.Add(True, "OAREA", "AVG", "1", "2", "1")
        b.dgvAppOuts.Rows.Add(True, "OAREA", "ALL[]", "0", "2", "1")
        Using New DialogAnswers("Yes")
            b.bnAdvStop.PerformClick()
        End Using
        ' Reads, for one row, the cells of the columns whose names start with o, which are the
        ' added output columns.
        Dim values = Function(model As String, scenario As String) b.dgv.Rows.Cast(Of DataGridViewRow).Single(Function(r) r.Cells("model").Value = model And r.Cells("scenario").Value = scenario) _
                                                    .Cells.Cast(Of DataGridViewCell).Where(Function(c) c.OwningColumn.Name.StartsWith("o")).Select(Function(c) CStr(c.Value)).ToArray
        ' For blue: SUM of periods 1 to 3 is 8+16+24=48; FIRST of period 2 times 0.5 is 8; AVG of
        ' periods 1 and 2 is 12; ALL[] of periods 0 to 2 lists 0,8,16.
        Assert.AreEqual({"48.0", "8.0", "12.0", "0,8,16"}, values("blue", ""))
        ' s1's values 1, 2, 3 give 6, 1.0, 1.5 and 0,1,2 the same way.
        Assert.AreEqual({"6.0", "1.0", "1.5", "0,1,2"}, values("red", "s1"))
        Assert.AreEqual({"", "", "", ""}, values("red", ""), "a run without outputs shows none")
        File.WriteAllText(pDir & "/blue/blue.wscsv", """OAREA"",""Total area"",0,1,1,1,1" & vbCrLf)
        b.tsbReloadAppOuts.PerformClick()
        ' After reload, the new periods 1,1,1 give SUM 3, FIRST 0.5, AVG 1 and 0,1,1.
        Assert.AreEqual({"3.0", "0.5", "1.0", "0,1,1"}, values("blue", ""))
    End Sub

    <Test>
    Public Sub B6_GridTools()
        Dim b = fOpenBatch()
        Dim rows = b.dgv.Rows.Cast(Of DataGridViewRow).ToList
        b.tsbnSetAllOff.PerformClick()
        Assert.IsTrue(rows.All(Function(r) r.Cells("chk").Value = False))
        b.tssbSetAllOn.PerformClick()
        Assert.IsTrue(rows.All(Function(r) r.Cells("chk").Value = True), "Check All")
        rows(0).Cells("status").Value = "Failed!!!!|x"
        b.tsbnClearStatus.PerformClick()
        ' Clear Status resets a failed row's status.
        Assert.AreEqual("Not Strated", rows(0).Cells("status").Value)
        b.tsSelectBnAll.PerformClick()
        Assert.AreEqual(3, b.dgv.SelectedRows.Count)
        b.tsSelectBnClear.PerformClick()
        Assert.AreEqual(0, b.dgv.SelectedRows.Count)
        rows(1).Selected = True
        ' Switch inverts the selection: with only the second row selected, the first and third end
        ' up selected.
        b.tsSelectBnSwitch.PerformClick()
        Assert.AreEqual({True, False, True}, rows.Select(Function(r) r.Selected).ToArray)
        b.tsEditBnCopy.PerformClick()
        Assert.That(Clipboard.GetText, Does.Contain("red").And.Contain("s1"))
        rows(1).Cells("chk").Value = False
        ' The unchecked second row is hidden, leaving the first and third; a second click shows it
        ' again.
        b.tsSelectBnShowHideUnselected.PerformClick()
        Assert.AreEqual({True, False, True}, rows.Select(Function(r) r.Visible).ToArray)
        b.tsSelectBnShowHideUnselected.PerformClick()
        Assert.IsTrue(rows(1).Visible)
        b.dgv.Sort(b.dgv.Columns("scenario"), System.ComponentModel.ListSortDirection.Descending)
        b.tsRowsBnSortOff.PerformClick()
        ' Turning sorting off puts the rows back in index order; the index is right-aligned in
        ' four characters.
        Assert.AreEqual({"   0", "   1", "   2"}, b.dgv.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("index").Value)).ToArray)
        b.tsbnAlwaysTop.PerformClick()
        Assert.IsTrue(b.TopMost)
    End Sub

    <Test>
    Public Sub B7_RowMenuOnAScenarioRow()
        ' Field 16 of the first line, its area as Run reads it, is 0.000001, small enough to be
        ' removed; the second line carries a _DEATH action.
        File.WriteAllLines(pDir & "/Scenarios/s1/red._seq", {";* Schedule begins", "a b c d e f g h i j k l m 2.0 o p 0.000001", "a b c d e f g h i j k l m 2.0 o p 5 _DEATH 1", ";* Strata created but unharvested"})
        ' Two area records; the later prompt answer TH2 deletes the second.
        File.WriteAllLines(pDir & "/Scenarios/s1/red._are", {"*A TH1 20 10.5", "*A TH2 40 2"})
        Dim b = fOpenBatch()
        b.dgv.CurrentCell = b.dgv.Rows.Cast(Of DataGridViewRow).Single(Function(r) r.Cells("scenario").Value = "s1").Cells("model")
        b.cmsDgv.Show(b.dgv, New Drawing.Point(10, 10))
        Assert.IsTrue(b.tsmiDgvOpenModelScenarioInExplorer.Visible)
        b.cmsDgv.Close()
        ' dgv_CellMouseDown is private, so it's invoked by reflection with row index -1, a header
        ' cell, and the right button.
        Dim mouseDown = b.GetType.GetMethod("dgv_CellMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        mouseDown.Invoke(b, {b.dgv, New DataGridViewCellMouseEventArgs(0, -1, 0, 0, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))})
        Assert.AreEqual("s1", b.dgv.CurrentRow.Cells("scenario").Value, "a right click on the header keeps the row")
        b.dgv.CurrentCell = Nothing
        b.cmsDgv.Show(b.dgv, New Drawing.Point(10, 10))
        Assert.IsFalse(b.cmsDgv.Visible, "no current row, no menu")
        b.dgv.CurrentCell = b.dgv.Rows.Cast(Of DataGridViewRow).Single(Function(r) r.Cells("scenario").Value = "s1").Cells("model")
        b.tsmiDgvOpenModelScenarioInExplorer.PerformClick()
        fStandIns(1) ' one at a time: two stand-ins appending to their log at once can lose a line
        b.tsmiDgvOpenModelScenarioWithWoodstock.PerformClick()
        Dim opened = fStandIns(2)
        Assert.That(opened, Has.Some.EqualTo("explorer-window " & pDir & "\Scenarios\s1"))
        ' The editor opens red.pri with /s s1, the option WoodstockModel reads as the scenario.
        Assert.That(opened, Has.Some.EqualTo("wke32 " & pDir & "\red.pri /s s1"))
        ' Answers in order: OK for small areas, OK for death actions, TH2 as the text for the .are
        ' deletion, Yes to confirm deleting one line, OK for the result.
        Using d As New DialogAnswers("OK", "OK", "=TH2", "Yes", "OK")
            b.tsmiDvgSeqFireRemoveSmallAreas.PerformClick()
            b.tsmiDvgSeqFileRemoveDeathActions.PerformClick()
            b.tsmiDgvAreFileDeleteLinesContaining.PerformClick()
            Assert.That(d.Seen(0), Does.Contain("1 Seq File Lines Having Area"))
            Assert.That(d.Seen(1), Does.Contain("1 Seq File Lines Commented out"))
            Assert.That(d.Seen(3), Does.Contain("This will Delete 1 Lines"))
        End Using
        ' Both edited seq lines are commented out with the ;la; prefix.
        Assert.AreEqual(2, File.ReadAllLines(pDir & "/Scenarios/s1/red._seq").Count(Function(l) l.StartsWith(";la;")))
        Assert.AreEqual({"*A TH1 20 10.5"}, File.ReadAllLines(pDir & "/Scenarios/s1/red._are").Where(Function(l) l.StartsWith("*A")).ToArray)
    End Sub

    <Test>
    Public Sub B8_WoodstockPathEnable64BitAndTheOptionBoxes()
        Dim b = fOpenBatch()
        ' Checking 64-bit switches the title to wk64.exe and rewrites wke32.ini's two path keys;
        ' unchecking writes wk32.exe back.
        b.ckWK64bitOn.Checked = True
        Assert.That(b.Text, Does.EndWith("{" & pWk & "/wk64.exe}"))
        Assert.AreEqual({"[General]", "pathtowoodstock=" & pWk & "/wk64.exe", "pathtowoodstock2015=" & pWk & "/wk64.exe"}, File.ReadAllLines(pWk & "/wke32.ini"))
        b.ckWK64bitOn.Checked = False
        Assert.AreEqual("pathtowoodstock=" & pWk & "/wk32.exe", File.ReadAllLines(pWk & "/wke32.ini")(1))
        ' A missing file is rejected on validation, and the box returns to the previous path.
        b.cbWkPath.Text = pDir & "/missing.exe"
        Using d As New DialogAnswers
            b.ValidateChildren()
            Assert.That(d.Seen.Single, Does.Contain("Could Not be Found"))
        End Using
        Assert.AreEqual(pWk & "/wk32.exe", b.cbWkPath.Text)
        Dim tolerance = b.dgvMsk.Rows.Cast(Of DataGridViewRow).Single(Function(r) r.Cells("mParaCode").Value = "MSK_DPAR_INTPNT_TOL_PFEAS")
        b.dgvMsk.CurrentCell = tolerance.Cells("mParaVal")
        b.dgvMsk.BeginEdit(True)
        ' 5 is outside 0 to 1, so leaving the cell raises the range message.
        b.dgvMsk.EditingControl.Text = "5"
        Using d As New DialogAnswers
            b.dgvMsk.CurrentCell = tolerance.Cells("mParameter")
            Assert.That(d.Seen.Single, Does.Contain("Enter a number between 0-1"))
        End Using
        ' The time limit boxes stay disabled until their checkbox is on.
        Assert.IsFalse(b.cbSolveTimeLimit.Enabled)
        b.ckSolveTimeLimit.Checked = True
        Assert.IsTrue(b.cbSolveTimeLimit.Enabled And b.cbSolveTimeLimitTermination.Enabled)
        Assert.IsTrue(b.cbThreadCnt.Enabled, "usable before the first batch")
        ' The last thread count offered is the full processor count.
        b.cbThreadCnt.SelectedIndex = b.cbThreadCnt.Items.Count - 1
        Assert.AreEqual(Environment.ProcessorCount.ToString, b.cbThreadCnt.Text)
    End Sub

End Class
