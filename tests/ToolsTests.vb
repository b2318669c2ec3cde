Imports GarreDex

''' <summary>The main window's jobs (J1-J17), each through the Tools form as the program creates it.</summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class ToolsTests

    ''' <summary>
    ''' Per-test model folder, which is also the current folder while the test runs.
    ''' </summary>
    Private pDir As String
    Private pTools As Tools

    <SetUp>
    Public Sub SetUp()
        ' The folder name holds 5, the ecodistrict the J13 tests build: only file names select spatial files.
        pDir = Path.Combine(Path.GetTempPath, "gdx5_" & New String(Guid.NewGuid.ToString("N").Take(8).Select(Function(c) ChrW(AscW("g"c) + Convert.ToInt32(c.ToString, 16))).ToArray))
        ' Scenario s1 exists in every test. Some tests add files to it; others remove it.
        Directory.CreateDirectory(pDir & "/Scenarios/s1")
        ' Both model files carry the base path C:\Data\, which J1 shows and J3 replaces.
        File.WriteAllText(pDir & "/red.pri", "*LANDSCAPE [C:\Data\models\common\red.lan" & vbCrLf & "*AREAS red.are" & vbCrLf)
        File.WriteAllText(pDir & "/red.con", "  base C:\Data\models\common" & vbCrLf)
        Directory.SetCurrentDirectory(pDir)
    End Sub

    <TearDown>
    Public Sub TearDown()
        ' Newest forms close first, so dialogs go before Tools.
        For Each f As Form In Application.OpenForms.Cast(Of Form).Reverse.ToList
            f.Close()
            f.Dispose()
        Next
        ' Cleared so no test reaches the form of an earlier one.
        pTools = Nothing
        ' Steps out of pDir so it is not the current folder while being deleted.
        Directory.SetCurrentDirectory(Path.GetTempPath)
        Directory.Delete(pDir, True)
    End Sub

    ''' <summary>Starts the main window in the current folder, as My.Application does.</summary>
    Private Function fStart(ParamArray answers() As String) As Tools
        ' The answers go, in order, to prompts Tools shows as it starts, such as the no-model
        ' warning in J1_WarnsWhenNoModelIsFoundAnywhere.
        Using New DialogAnswers(answers)
            pTools = GarreDex.My.MyProject.Forms.Tools
            pTools.Show()
            Application.DoEvents()
        End Using
        Return pTools
    End Function

    Private Sub sWrite(ByVal name As String, Optional ByVal text As String = "x")
        ' A name may include a subfolder, e.g. "sub/a.log", which must already exist.
        File.WriteAllText(Path.Combine(pDir, name), text)
    End Sub

    <Test>
    Public Sub J1_StartsOnTheModelFolder()
        ' From "[E:\Data\Models\Common\red.lan", the window shows "E:\Data\" as the base
        ' directory.
        sWrite("red.pri", "*LANDSCAPE [E:\Data\Models\Common\red.lan" & vbCrLf)
        Dim f = fStart()
        Assert.AreEqual("red", f.tbCurrentModelName.Text)
        Assert.AreEqual("E:\Data\", f.lbBaseDirOld.Text)
        Assert.AreEqual(pDir, f.tbModelDir.Text)
        Assert.AreEqual("Woodstock Model [ red.pri ]", f.Text)
    End Sub

    <Test>
    Public Sub J4_RemoveLogFiles()
        ' .log and ._log count as logs, so 2 files are deleted; .out stays.
        sWrite("red.log") : sWrite("red._log") : sWrite("red.out")
        Dim f = fStart()
        Using d As New DialogAnswers
            f.bnCleanLog.PerformClick()
            Assert.That(d.Seen.Single, Does.Contain("2 Files Deleted."))
        End Using
        Assert.IsTrue(File.Exists(pDir & "/red.out"))
        Assert.IsFalse(File.Exists(pDir & "/red.log"))
    End Sub

    <Test>
    Public Sub J2_RenameModel()
        ' The model's folder holds the model's name too: it keeps it.
        Dim dir As String = pDir & "/red_model"
        ' A folder named after the model is renamed with it, like the .pri.
        Directory.CreateDirectory(dir & "/red.aa")
        For Each n In {"red.pri", "red.con"} : File.Move(pDir & "/" & n, dir & "/" & n) : Next
        Directory.SetCurrentDirectory(dir)
        Dim f = fStart()
        f.tbNewModelName.Text = "blue"
        f.bnModelRename.PerformClick()
        Assert.IsTrue(File.Exists(dir & "/blue.pri"))
        Assert.IsTrue(Directory.Exists(dir & "/blue.aa"))
        Assert.IsTrue(File.Exists(dir & "/red.con"), "core model files keep their names")
        Assert.AreEqual("blue", f.tbCurrentModelName.Text)
        Assert.AreEqual("Woodstock Model [ blue.pri ]", f.Text)
    End Sub

    <Test>
    Public Sub J3_UpdateBaseDirectory()
        Dim f = fStart()
        f.tbNewModelName.Text = "" ' as a rename leaves it: nothing is renamed
        f.tbBaseDirNew.Text = "D:\New\"
        Using d As New DialogAnswers
            f.bnBaseDirUpdate.PerformClick()
            ' Seen(0) is the first dialog the update shows.
            Assert.That(d.Seen(0), Does.Contain("Replaced 1 occurances in 1 files."))
        End Using
        ' C:\Data\ becomes D:\New\ in both files, and the window then shows the new base.
        Assert.That(File.ReadAllText(pDir & "/red.pri"), Does.StartWith("*LANDSCAPE [D:\New\models\common\red.lan"))
        Assert.That(File.ReadAllText(pDir & "/red.con"), Does.Contain("base D:\New\models\common"))
        Assert.AreEqual("D:\New\", f.lbBaseDirOld.Text)
    End Sub

    <Test>
    Public Sub J3_UpdateBaseDirectoryWithNoBaseInThePriChangesNothing()
        ' A .pri with no base path keeps every byte, CRLF included.
        sWrite("red.pri", "*LANDSCAPE [red.lan" & vbCrLf)
        Dim f = fStart()
        f.tbBaseDirNew.Text = "D:\New\"
        Using New DialogAnswers
            f.bnBaseDirUpdate.PerformClick()
        End Using
        Assert.AreEqual("*LANDSCAPE [red.lan" & vbCrLf, File.ReadAllText(pDir & "/red.pri"))
    End Sub

    <Test>
    Public Sub J4_RemoveTempMpsXxReportLogCfgFiles()
        ' One file for each kind the cleanup buttons reach, plus red.out, which none of them
        ' deletes.
        For Each n In {"red.mps", "red.sol", "red.xx1", "red._xx", "rep.csv", "red.dbf", "red.log", "red._log", "red.cfg", "red.out"}
            sWrite(n)
        Next
        ' A compiled folder under temp, which goes away together with temp.
        Directory.CreateDirectory(pDir & "/temp/compiled")
        Dim f = fStart()
        Using d As New DialogAnswers
            f.bnCleanMps.PerformClick()
            f.bnCleanWkxx.PerformClick()
            f.bnCleanReports.PerformClick()
            f.bnCleanLog.PerformClick()
            f.bnCleanCfg.PerformClick()
            ' Each Seen entry is "title|message|…". The first word of the message is the count,
            ' one per button in the order pressed.
            Assert.AreEqual({"3", "2", "1", "2", "1"}, d.Seen.Select(Function(s) s.Split("|")(1).Split(" ")(0)).ToArray)
        End Using
        ' Only the two model files and red.out are left.
        Assert.AreEqual({"red.con", "red.out", "red.pri"}, Directory.GetFiles(pDir).Select(Function(x) Path.GetFileName(x)).OrderBy(Function(x) x).ToArray)
        Assert.IsFalse(Directory.Exists(pDir & "/temp"))
    End Sub

    <Test>
    Public Sub J5_RemoveCompiledModelDirectory()
        Directory.CreateDirectory(pDir & "/temp/compiled/x")
        Dim f = fStart()
        ' Only temp/compiled is removed; temp itself stays.
        f.bnCleanCompiled.PerformClick()
        Assert.IsFalse(Directory.Exists(pDir & "/temp/compiled"))
        Assert.IsTrue(Directory.Exists(pDir & "/temp"))
    End Sub

    <Test>
    Public Sub J6_RemoveScenarioDirectoryAsksFirst()
        Dim f = fStart()
        ' The button asks first: "No" keeps the folder, and "Yes" deletes Scenarios and everything
        ' under it.
        Using New DialogAnswers("No")
            f.bnCleanScenarios.PerformClick()
        End Using
        Assert.IsTrue(Directory.Exists(pDir & "/Scenarios/s1"))
        Using New DialogAnswers("Yes")
            f.bnCleanScenarios.PerformClick()
        End Using
        Assert.IsFalse(Directory.Exists(pDir & "/Scenarios"))
    End Sub

    <Test>
    Public Sub J7_RemoveAll()
        For Each n In {"red.mps", "red.xx", "rep.csv", "red.log", "red.cfg"}
            sWrite(n)
        Next
        Dim f = fStart()
        Using d As New DialogAnswers
            f.bnCleanAll.PerformClick()
            ' Remove All runs the five cleanups, each reporting a count, plus the scenario
            ' removal, which asks first and is answered Yes by default.
            Assert.AreEqual(6, d.Seen.Count, "five results and the scenario question")
        End Using
        ' Only red.pri and red.con are left.
        Assert.AreEqual(2, Directory.GetFiles(pDir).Length)
        Assert.IsFalse(Directory.Exists(pDir & "/Scenarios"))
    End Sub

    <Test>
    Public Sub J8_RemoveSpecificFiles()
        sWrite("notes_old.txt") : sWrite("keep.txt")
        Dim f = fStart()
        ' The typed pattern "_OLD" matches "notes_old.txt" regardless of case. Seen(0) is the
        ' input box and Seen(1) the result.
        Using d As New DialogAnswers("=_OLD")
            f.bnCleanUserSpecified.PerformClick()
            Assert.That(d.Seen(1), Does.Contain("1 Files Deleted."))
        End Using
        Assert.IsFalse(File.Exists(pDir & "/notes_old.txt"))
        Assert.IsTrue(File.Exists(pDir & "/keep.txt"))
        ' Pressing Cancel in the input box ends the job.
        Using New DialogAnswers("Cancel")
            f.bnCleanUserSpecified.PerformClick()
        End Using
        Assert.IsTrue(File.Exists(pDir & "/keep.txt"), "Cancel deletes nothing")
    End Sub

    <Test>
    Public Sub J9_GlobalFileReplaceForTheToolExe()
        ' The model folder's GarreDex.exe is the source; the __GarreDex.exe copy below it is
        ' overwritten.
        sWrite("GarreDex.exe", "new")
        File.WriteAllText(pDir & "/Scenarios/s1/__GarreDex.exe", "old")
        Dim f = fStart()
        Using d As New DialogAnswers
            f.tsmiGlobalFileReplaceForFileManagerToolexe.PerformClick()
            Assert.That(d.Seen.Single, Does.Contain("2 File Replacement(s) Made."))
        End Using
        Assert.AreEqual("new", File.ReadAllText(pDir & "/Scenarios/s1/__GarreDex.exe"))
    End Sub

    <Test>
    Public Sub J10_FindReplaceTextWithinWkFiles()
        File.WriteAllText(pDir & "/Scenarios/s1/red._con", "a common b")
        Dim f = fStart()
        ' The answers are the file mask, the text to find, the replacement and the confirmation.
        ' The "\n" in the replacement is written as a line feed.
        Using d As New DialogAnswers("=*.*con", "=common", "=shared\n", "Yes")
            f.tsmiFindReplaceTextWithinWKFiles.PerformClick()
            Assert.That(d.Seen.Last, Does.Contain("Replaced 2 occurances in 2 files."))
        End Using
        ' "*.*con" matches both red._con here and red.con at the top, hence 2 files.
        Assert.AreEqual("a shared" & vbLf & " b", File.ReadAllText(pDir & "/Scenarios/s1/red._con"))
        ' red.con's "models\common" now reads "models\shared" followed by a line feed.
        Assert.That(File.ReadAllText(pDir & "/red.con"), Does.Contain("models\shared" & vbLf))
    End Sub

    <Test>
    Public Sub J11_GlobalWkModelFileReplace()
        Directory.CreateDirectory(pDir & "/lib")
        ' The source lives in lib; files of the same name elsewhere in the tree are overwritten
        ' with it.
        File.WriteAllText(pDir & "/lib/red.yld", "new")
        sWrite("red.yld", "old")
        ' Upper-case RED.YLD still matches red.yld.
        File.WriteAllText(pDir & "/Scenarios/s1/RED.YLD", "old")
        Dim f = fStart()
        Using d As New DialogAnswers("=" & pDir & "/lib/red.yld")
            f.tsmiGlobalWkModelFileReplace.PerformClick()
            Assert.That(d.Seen.Last, Does.Contain("2 File Replacement(s) Made."))
        End Using
        Assert.AreEqual("new", File.ReadAllText(pDir & "/red.yld"))
        Assert.AreEqual("new", File.ReadAllText(pDir & "/Scenarios/s1/RED.YLD"))
    End Sub

    <Test>
    Public Sub J12_GlobalFileCopyToModelDirectory()
        Directory.CreateDirectory(pDir & "/lib")
        File.WriteAllText(pDir & "/lib/extra.lan", "lan")
        sWrite("lib/lib.pri") ' the source's own model folder: skipped
        Dim f = fStart()
        Using d As New DialogAnswers("=" & pDir & "/lib/extra.lan")
            f.tsmiGlobalFileCopyToModelDirectoryToolStripMenuItem.PerformClick()
            ' Only the model folder receives a copy, since lib is the source's own folder.
            Assert.That(d.Seen.Last, Does.Contain("1 File Replacement(s) Made."))
        End Using
        Assert.AreEqual("lan", File.ReadAllText(pDir & "/extra.lan"))
        Assert.AreEqual("lan", File.ReadAllText(pDir & "/lib/extra.lan"))
    End Sub

    <Test>
    Public Sub J14_SeqFileCommentOutSmallAreas()
        ' 0.000001 is below the 0.00001 ha limit and 5.5 is not, so only the first record gets
        ' ";la;".
        sWrite("red.seq", fSeq(" 0.000001 x", " 5.5 x"))
        Dim f = fStart()
        Using d As New DialogAnswers
            f.tsmiSeqRemoveSmallAreas.PerformClick()
            Assert.That(d.Seen.Single, Does.Contain("1 Seq File Lines Having Area < 0.00001ha Commented Out" & vbLf & "(area = 2.0000 ha)"))
        End Using
        Dim lines = File.ReadAllLines(pDir & "/red.seq")
        Assert.AreEqual(1, lines.Count(Function(l) l.StartsWith(";la;") AndAlso l.Contains("0.000001")))
        ' The original is kept as red.bkseq.
        Assert.IsTrue(File.Exists(pDir & "/red.bkseq"))
        sWrite("BLUE.SEQ", fSeq(" 0.000001 x"))
        ' Called directly with an upper-case name, it still rewrites that same file.
        Assert.IsTrue(WoodstockFileTools.fSeqFileCommentOutSmallAreas(pDir & "/BLUE.SEQ", 0.00001, True))
        Assert.That(File.ReadAllText(pDir & "/BLUE.SEQ"), Does.Contain(";la;"), "an upper-case name keeps its file")
    End Sub

    <Test>
    Public Sub J15_SeqFileCommentOutDeathActions()
        ' The _DEATH record is commented out and the CC record is kept.
        sWrite("red.seq", fSeq(" 5 _DEATH x", " 5 CC x"))
        Dim f = fStart()
        Using d As New DialogAnswers
            f.tsmiSeqRemoveDeathActions.PerformClick()
            Assert.That(d.Seen.Single, Does.Contain("1 Seq File Lines Commented out"))
        End Using
        Assert.AreEqual(1, File.ReadAllLines(pDir & "/red.seq").Count(Function(l) l.StartsWith(";la;") AndAlso l.Contains("_DEATH")))
        sWrite("BLUE.SEQ", fSeq(" 5 _DEATH x"))
        Using New DialogAnswers
            ' Any dialog the direct call shows is answered.
            Assert.IsTrue(WoodstockFileTools.fSeqFileCommentOutDeathActions(pDir & "/BLUE.SEQ"))
        End Using
        Assert.That(File.ReadAllText(pDir & "/BLUE.SEQ"), Does.Contain(";la;"), "an upper-case name keeps its file")
    End Sub

    <Test>
    Public Sub J16_ScenariosRemoveHeaderComments()
        ' Only the ._opt has header comments, but both scenario files are scanned.
        File.WriteAllLines(pDir & "/Scenarios/s1/red._opt", {"; Scenario: s1", "; Saved on 2020", "*OBJECTIVE"})
        File.WriteAllLines(pDir & "/Scenarios/s1/red._are", {"*A x"})
        Dim f = fStart()
        Using d As New DialogAnswers
            f.tsmiScenRemAllHdrComments.PerformClick()
            Assert.That(d.Seen.Single, Does.Contain("Scanned 2 Scenario files"))
        End Using
        ' The two leading "; " lines are gone and the rest is kept.
        Assert.AreEqual({"*OBJECTIVE"}, File.ReadAllLines(pDir & "/Scenarios/s1/red._opt"))
    End Sub

    <Test>
    Public Sub J17_FixLineEndingsInWkFiles()
        ' The .are file has bare LF endings; the .txt is not a Woodstock file.
        sWrite("red.are", "a" & vbLf & "b" & vbLf)
        sWrite("red.txt", "a" & vbLf)
        Dim f = fStart()
        Using d As New DialogAnswers
            f.tmsiFixLineEndingsInWkFiles.PerformClick()
            Assert.That(d.Seen.Single, Does.Contain("1 Of the files had Line Endings Fixed"))
        End Using
        ' LF becomes CRLF in the .are, while the .txt keeps its LF.
        Assert.AreEqual("a" & vbCrLf & "b" & vbCrLf, File.ReadAllText(pDir & "/red.are"))
        Assert.AreEqual("a" & vbLf, File.ReadAllText(pDir & "/red.txt"))
    End Sub

    ''' <summary>A schedule: a line before the section, then one area record per tail (the area is field 16).</summary>
    Private Shared Function fSeq(ParamArray tails() As String) As String
        ' The second line has 0.0 in field 16 but comes before the schedule section.
        Dim lines As New List(Of String) From {"; header", " 0 1 2 3 4 5 6 7 8 9 10 11 12 13 14 15 0.0", ";* Schedule begins"}
        For Each t In tails
            ' Each tail follows 16 fields, so in " 0.000001 x" the number is field 16, counting
            ' from zero.
            lines.Add("a b c d e f g h i j k l m 2.0 o p" & t)
        Next
        ' A later section with a 0.0 record, outside the schedule.
        lines.Add(";* Strata created but unharvested")
        lines.Add("a b c d e f g h i j k l m 2.0 o p 0.0")
        ' Lines are joined with CRLF, and the text ends with one.
        Return String.Join(vbCrLf, lines) & vbCrLf
    End Function

    <Test>
    Public Sub J13_MakeEcodistrictSubModel()
        sWrite("red.run", " *GRAPHICS ON" & vbCrLf & " *COMPRESSTIME 1" & vbCrLf)
        ' Only ED5's record belongs to ecodistrict 5. Its AAUnit comment carries the stand
        ' description the sub-model uses.
        sWrite("red.are", String.Join(vbCrLf, {"; areas", "*A ED5 a b c d e f g h i j k l m OLD 10.0 ;AAUnit=BS60BF30RM10....120045060", "*A ED6 a b c d e f g h i j k l m OLD 10.0 ;AAUnit=X", "", "; end"}))
        ' Three ecodistricts are listed; the sub-model keeps only ED5.
        sWrite("red.con", "  opEDs ED3 ED5 ED7" & vbCrLf)
        ' The theme block that receives the sub-model's _INDEX line.
        sWrite("red.lan", String.Join(vbCrLf, {"*THEME {15} stand adjusted", " ;", " ;", " ;", "  X  _INDEX(sp1=00)"}))
        ' The yield call that the sub-model rewrites with stand-adjusted arguments.
        sWrite("red.yld", "  y _DLL(_VARIANT) #CLFMDLL getyld,a,b)" & vbCrLf)
        sWrite("red.seq", "; schedule" & vbCrLf)
        sWrite("red.opt", "*OBJECTIVE" & vbCrLf)
        Dim spatial As String = pDir & "/Spatial/shapefiles_2017v1_ecod"
        For Each d In {spatial, pDir & "/Spatial/base", pDir & "/Spatial/supp"}
            Directory.CreateDirectory(d)
        Next
        ' Two shapefiles and a tool file. Only ecod5.shp and the tool are copied into the
        ' sub-model.
        For Each n In {"ecod5.shp", "ecod6.shp", "_ed_tool.prg"}
            File.WriteAllText(spatial & "/" & n, n)
        Next
        Dim f = fStart()
        Dim ed As String = pDir & "/_Ecodistrict/ED5/"
        ' "=5" types the ecodistrict into the input box, which is Seen(0).
        Using d As New DialogAnswers("=5")
            DirectCast(f.tsddbFind.DropDownItems("tsmiMakeEcodistrictSubModel"), ToolStripMenuItem).PerformClick()
            Assert.That(d.Seen(1), Does.Contain("RunFail["), "the fixed Woodstock path cannot run here")
            Assert.That(d.Seen(2), Does.Contain("Unable to find VFP prg\exe file"))
            Assert.That(d.Seen(3), Does.Contain("Finished Successfully"))
        End Using
        Assert.That(File.ReadAllText(ed & "red.pri"), Does.StartWith("; Ecodistrict 5 Sub-Model"))
        Dim are = File.ReadAllText(ed & "red.are")
        ' "OLD" is replaced by the AAUnit text, with its dots turned to x.
        Assert.That(are, Does.Contain("*A ED5 a b c d e f g h i j k l m BS60BF30RM10xxxx120045060 10.0"))
        Assert.That(are, Does.Not.Contain("ED6"))
        Assert.AreEqual("  opEDs ED5", File.ReadAllLines(ed & "red.con")(0))
        Assert.That(File.ReadAllText(ed & "red.run"), Does.Contain(" ;*COMPRESSTIME").And.Contain("*GRAPHICS OFF"))
        ' The unit's 60, 30 and 10 and its trailing 120, 045 and 060 reappear as sp1p, sp2p, sp3p,
        ' swvol, hwvol and age.
        Assert.That(File.ReadAllText(ed & "red.lan"), Does.Contain("BS60BF30RM10xxxx120045060   _INDEX(sp1=02,sp1p=60, sp2=04,sp2p=30, sp3=09,sp3p=10, sp4=00,sp4p=00,   swvol=120,hwvol=045,  age=060)"))
        Assert.That(File.ReadAllText(ed & "red.yld"), Does.Contain("getyldstandadj,a,b,sp1,sp1p,sp2,sp2p,sp3,sp3p,sp4,sp4p,swvol,hwvol,age)"))
        ' The sub-model's schedule starts empty.
        Assert.AreEqual({";Empty Seq File"}, File.ReadAllLines(ed & "red.seq"))
        ' ecod6.shp is left behind.
        Assert.AreEqual({"_ed_tool.prg", "ecod5.shp"}, Directory.GetFiles(ed & "Spatial").Select(Function(x) Path.GetFileName(x)).OrderBy(Function(x) x).ToArray)
        Assert.IsTrue(Directory.Exists(ed & "Spatial/base"))
        Assert.IsTrue(File.Exists(ed & "Scenarios/i000_OrigRegionResult/red._opt"))
        Assert.IsTrue(File.Exists(ed & "Scenarios/j000_NoStandAdjYields/red._are"))
        Assert.AreEqual({"*OBJECTIVE"}, File.ReadAllLines(ed & "red.opt"), "the run failed, so the .opt is not reworked")
        Assert.IsTrue(File.Exists(ed & "red.cfg"))
    End Sub

    <Test>
    Public Sub B10_CopyReportFilesOfCheckedRunsToACommonDirectory()
        sWrite("Condition.csv", "base")
        File.WriteAllText(pDir & "/Scenarios/s1/Condition.csv", "s1")
        File.WriteAllText(pDir & "/Scenarios/s1/red._wscsv", "out")
        ' Points the program at an empty wk32.exe under pDir, so the batch window has a Woodstock
        ' path.
        sUseWoodstockAt(pDir & "/wk/wk32.exe")
        Dim f = fStart()
        f.tsbBatch.PerformClick()
        Dim batch = Application.OpenForms.OfType(Of WoodstockBatchRuns).Single
        Dim common As String = pDir & "/common"
        ' Runs inside the copy dialog: it sets the target folder, checks two report names and
        ' presses Copy.
        Dim fill As Action(Of Form) = Sub(dlg)
                                          Dim copier = DirectCast(dlg, diCopyWkRpt2CommonDir)
                                          copier.tbDir.Text = common
                                          copier.clbFiles.SetItemChecked(copier.clbFiles.Items.IndexOf("Condition.csv"), True)
                                          copier.clbFiles.SetItemChecked(copier.clbFiles.Items.IndexOf("red._wscsv"), True)
                                          copier.bnCopy.PerformClick()
                                      End Sub
        Using d As New DialogAnswers(fill)
            batch.tsCopyWkScenarioResultsToCommonDir.PerformClick()
            ' The base Condition.csv, s1's Condition.csv and s1's red._wscsv make 3.
            Assert.That(d.Seen.Last, Does.Contain("3 Report File(s) Copied"))
        End Using
        ' Copies are named model_file for the base run and model_scenario_file for a scenario.
        Assert.AreEqual("base", File.ReadAllText(common & "/red_Condition.csv"))
        Assert.AreEqual("s1", File.ReadAllText(common & "/red_s1_Condition.csv"))
        Assert.AreEqual("out", File.ReadAllText(common & "/red_s1_red._wscsv"))
    End Sub

    ''' <summary>Saves the Woodstock path the way the batch window's prompt does.</summary>
    Private Shared Sub sUseWoodstockAt(ByVal wk32 As String)
        ' The folder and an empty file are created so the saved path names an existing file.
        Directory.CreateDirectory(Path.GetDirectoryName(wk32))
        File.WriteAllText(wk32, "")
        File.WriteAllText(Path.GetTempPath & "GarreDex.wkpath", "WKPath|" & wk32)
    End Sub

    <Test>
    Public Sub J1_CleanUpModeWhenTheFolderHoldsNoPri()
        ' With no .pri in this folder, the program looks lower in the tree.
        File.Delete(pDir & "/red.pri")
        Directory.CreateDirectory(pDir & "/sub")
        ' sub/Blue.pri is the only model; the two logs lie at different depths.
        sWrite("sub/Blue.pri") : sWrite("sub/a.log") : sWrite("Scenarios/s1/b._log")
        Dim f = fStart()
        Assert.AreEqual("No Woodstock Model - Directory Clean-up Mode", f.Text)
        ' The found model's name is shown in lower case.
        Assert.AreEqual("blue", f.tbNoName.Text)
        Using d As New DialogAnswers
            f.bnCleanLog.PerformClick()
            ' The 2 files are sub/a.log and Scenarios/s1/b._log.
            Assert.That(d.Seen.Single, Does.Contain("2 Files Deleted."), "the whole tree is cleaned")
        End Using
    End Sub

    <Test>
    Public Sub J1_WarnsWhenNoModelIsFoundAnywhere()
        ' With no .pri anywhere, starting shows a warning, answered with OK.
        File.Delete(pDir & "/red.pri")
        Using d As New DialogAnswers
            fStart()
            Assert.That(d.Seen.Single, Does.Contain("No Woodstock Model Files Found (.pri)"))
        End Using
    End Sub

    <Test>
    Public Sub Cleanup_IncludeScenariosReachesScenarioFolders()
        sWrite("red.log") : sWrite("Scenarios/s1/red._log")
        Dim f = fStart()
        Using d As New DialogAnswers
            f.bnCleanLog.PerformClick()
            ' Without the option, scenario folders are not cleaned.
            Assert.IsTrue(File.Exists(pDir & "/Scenarios/s1/red._log"))
            f.ckCleanScenarioOption.Checked = True
            ' Checking the option disables the remove-scenarios button.
            Assert.IsFalse(f.bnCleanScenarios.Enabled, "scenario folders can't be removed while their files are cleaned")
            sWrite("red.log")
            f.bnCleanLog.PerformClick()
            ' Seen(1) is the second clean: red.log plus the scenario's red._log.
            Assert.That(d.Seen(1), Does.Contain("2 Files Deleted."))
        End Using
        Assert.IsFalse(File.Exists(pDir & "/Scenarios/s1/red._log"))
    End Sub

    <Test>
    Public Sub Cleanup_FilterByDateKeepsFilesOutsideTheRange()
        sWrite("old.log") : sWrite("new.log")
        ' old.log falls before the range start set below; new.log falls inside the range.
        File.SetLastWriteTime(pDir & "/old.log", New Date(2001, 1, 1))
        Dim f = fStart()
        f.ckFilterDate.Checked = True
        ' Found by name among nested controls.
        DirectCast(f.Controls.Find("dtFilterStart", True).Single, DateTimePicker).Value = New Date(2010, 1, 1)
        ' A day ahead, so the file written just now is inside the range.
        f.dtFilterEnd.Value = Now.AddDays(1)
        Using New DialogAnswers
            f.bnCleanLog.PerformClick()
        End Using
        Assert.IsTrue(File.Exists(pDir & "/old.log"))
        Assert.IsFalse(File.Exists(pDir & "/new.log"))
    End Sub

    <Test>
    Public Sub Cleanup_ReportsMatchExtensionsByPartAndKeepTheModelDbf()
        ' Report extensions match by part, so .wscsv and .xls2 count. red.dbf shares the model's
        ' name and is kept, as is red.opt.
        For Each n In {"red.dbf", "rep.dbf", "red.wscsv", "red.xls2", "red.opt"}
            sWrite(n)
        Next
        Dim f = fStart()
        Using New DialogAnswers
            f.bnCleanReports.PerformClick()
        End Using
        Assert.AreEqual({"red.con", "red.dbf", "red.opt", "red.pri"}, Directory.GetFiles(pDir).Select(Function(x) Path.GetFileName(x)).OrderBy(Function(x) x).ToArray)
    End Sub

    <Test>
    Public Sub SeqSmallAreas_NoneFoundLeavesTheFileWithoutBackup()
        ' 5.5 is above the limit, so nothing is commented out.
        Dim seq As String = fSeq(" 5.5 x")
        sWrite("red.seq", seq)
        Dim f = fStart()
        Using d As New DialogAnswers
            f.tsmiSeqRemoveSmallAreas.PerformClick()
            Assert.That(d.Seen.Single, Does.Contain("File Left Unchanged as No Areas < 0.00001ha Found"))
        End Using
        Assert.AreEqual(seq, File.ReadAllText(pDir & "/red.seq"))
        ' No backup is written when the file stays unchanged.
        Assert.IsFalse(File.Exists(pDir & "/red.bkseq"))
    End Sub

    <Test>
    Public Sub AreFile_DeleteLinesContainingAsksAndKeepsABackup()
        ' Three records, two of which match the pattern.
        sWrite("red.are", String.Join(vbCrLf, {"*A ED5 1", "*A ED6 2", "*A ED7 3"}))
        Using d As New DialogAnswers("No")
            ' "|" separates alternatives, and "ed6" matches "ED6" regardless of case.
            WoodstockFileTools.fWkFileDeleteLinesContaining(pDir & "/red.are", "ed6|ED7")
            Assert.That(d.Seen(0), Does.Contain("This will Delete 2 Lines from"))
        End Using
        ' "No" leaves all three lines.
        Assert.AreEqual(3, File.ReadAllLines(pDir & "/red.are").Length)
        Using New DialogAnswers("Yes")
            WoodstockFileTools.fWkFileDeleteLinesContaining(pDir & "/red.are", "ed6|ED7")
        End Using
        Dim lines = File.ReadAllLines(pDir & "/red.are")
        ' After "Yes", only ED5's record is left.
        Assert.AreEqual({"*A ED5 1"}, lines.Where(Function(l) l.StartsWith("*A")).ToArray)
        ' The backup holds the three original lines.
        Assert.AreEqual(3, File.ReadAllLines(pDir & "/redbk.are").Length)
        Using d As New DialogAnswers("No")
            WoodstockFileTools.fWkFileDeleteLinesContaining(pDir & "/redbk.are", "ed6||ED7|")
            ' Empty segments between or after the bars add no matches, so the count is still 2.
            Assert.That(d.Seen(0), Does.Contain("This will Delete 2 Lines from"), "empty segments match nothing")
        End Using
    End Sub

    <Test>
    Public Sub Ecodistrict_FiltersPrescriptionsAndMaps()
        sWrite("red.run", "")
        sWrite("red.opt", "")
        ' P1 names ED5, P2 names only ED6, and P3 names no ecodistrict.
        sWrite("red.rgm", String.Join(vbCrLf, {"*REGIME rPB", "; rx 1", "*PRESCRIPTION P1", " _ED ED5,ED6", " a", "", "; rx 2", "*PRESCRIPTION P2", " _ED ED6", " b", "", "; rx 3", "*PRESCRIPTION P3", " c", "", "*END", "; end"}))
        ' A SHAPEFILELOCATION with an absolute path, and one relative shapefile.
        sWrite("red.maps", String.Join(vbCrLf, {"*SHAPEFILELOCATION C:\shp", " L .\spatial\base\elc_ecod_line.shp"}))
        Dim f = fStart()
        Using New DialogAnswers("=5")
            DirectCast(f.tsddbFind.DropDownItems("tsmiMakeEcodistrictSubModel"), ToolStripMenuItem).PerformClick()
        End Using
        Dim ed As String = pDir & "/_Ecodistrict/ED5/"
        ' A three-line note heads the file. P2's block and its comment line are removed, while P1
        ' and P3 stay.
        Assert.AreEqual({";" & New String("-"c, 50), ";ECOD Change: removed any rx not in ED5", ";" & New String("-"c, 50),
                         "*REGIME rPB", "; rx 1", "*PRESCRIPTION P1", " _ED ED5,ED6", " a", "", "; rx 3", "*PRESCRIPTION P3", " c", "", "*END", "; end"}, File.ReadAllLines(ed & "red.rgm"))
        ' The location becomes .\spatial\, and the shapefile moves under elc_ecod\ with 5 in its
        ' name.
        Assert.AreEqual({"*SHAPEFILELOCATION .\spatial\", " L .\spatial\base\elc_ecod\elc_ecod5_line.shp"}, File.ReadAllLines(ed & "red.maps"))
    End Sub

End Class
