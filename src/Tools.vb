' Backs a Windows form that finds a model's .pri file at load, then offers cleanup, rename,
' base-path rewrite, text find/replace and file distribution over the working directory tree. Load
' fills the shared model name, directory and base-path fields and builds the extension lists once;
' the button handlers read them, and pNoName switches cleanups between the top folder and the
' whole tree. A longer pipeline builds an ecodistrict sub-model: it copies and filters spatial and
' model files into a new folder, runs the model executable and waits for it, then rewrites the
' .opt and .con from the run's report and switches the sub-model to stand adjusted yields. Those
' steps must run in that order, because later steps read files that earlier ones write.
Imports System.IO
Imports ParseSEQFileGoals

Public Class Tools
    '====================================================================================================================
    'Set (Global) Variables
    '====================================================================================================================
    Dim pMsg As New diMessageBox
    ''' <summary>
    ''' CSV helper; only the .opt report parsing uses it, to split report lines with double-quote
    ''' qualifiers.
    ''' </summary>
    Dim pCSV As New myCSV

    ''' <summary>
    ''' Read only when the form closes; a true value turns closing into a Yes/No confirmation. It is
    ''' set through ppLockedBySubForm.
    ''' </summary>
    Dim pLockedBySubForm As Boolean = False
    ''' <summary>
    ''' True when the model was found only by searching subdirectories, or when no model was found;
    ''' the cleanup routines then walk the whole tree instead of the top folder plus Scenarios.
    ''' </summary>
    Dim pNoName As Boolean = False
    ''' <summary>
    ''' Model name without extension, taken from the first .pri found at load and replaced by a
    ''' rename; many paths are built from it as folder\name.ext. In VB a string compared with
    ''' Nothing also equals an empty string, so "" counts as unset.
    ''' </summary>
    Dim pModelName As String = Nothing
    ''' <summary>
    ''' Working directory at load; the root for every search, delete and copy in this form. The
    ''' sub-model builder can replace it.
    ''' </summary>
    Dim pModelDir As String = Nothing
    ''' <summary>
    ''' Base path parsed out of the .pri by lfSetBaseDirFromPri; Nothing when no path entry was
    ''' found, which makes the base-path update exit at once.
    ''' </summary>
    Dim pModelBaseDir As String = Nothing

    ''' <summary>
    ''' Model source-file extensions, each in plain and scenario (._) form, filled by sIniLists;
    ''' renaming skips files with these extensions and the line-ending repair scans them.
    ''' </summary>
    Dim pWkCoreFileExt As New List(Of String)
    ''' <summary>
    ''' These lists are built by sIniLists at load and passed to the delete routines: temp files,
    ''' MPS and solver files, reports, logs and config files.
    ''' </summary>
    Dim pWkTempFileExt As New List(Of String)
    Dim pWkMpsFileExt As New List(Of String)
    Dim pWkRptFileExt As New List(Of String)
    Dim pWkLogFileExt As New List(Of String)
    Dim pWkCfgFileExt As New List(Of String)
    '====================================================================================================================

    '====================================================================================================================
    'Set Properties
    '====================================================================================================================
    '-----------------------------------------------------------------------------------------------------
    Public ReadOnly Property ppModelName
        Get
            ' The property is declared without As, so it is typed Object; callers concatenate it
            ' into paths.
            Return pModelName
        End Get
    End Property
    '-----------------------------------------------------------------------------------------------------
    Public ReadOnly Property ppModelDir
        Get
            Return pModelDir
        End Get
    End Property
    '-----------------------------------------------------------------------------------------------------
    Public Property ppLockedBySubForm As Boolean
        Get
            Return pLockedBySubForm
        End Get
        Set(value As Boolean)
            ' Public so code outside this form can mark sub-forms as open; the closing handler
            ' reads the field.
            pLockedBySubForm = value
        End Set
    End Property
    '-----------------------------------------------------------------------------------------------------
    Public ReadOnly Property ppModelBaseDir
        Get
            Return pModelBaseDir
        End Get
    End Property
    '=====================================================================================================

    Private Sub Tools_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'conditional to stop application closing if SUB-FORMS ARE ACTIVE *SAFTEY STEP*
        If pLockedBySubForm = True Then
            ' Only a No answer cancels the close; Yes lets it go ahead.
            If pMsg.Show("Are you Sure You Want To Quit!  Sub-Forms are Open and there associated process will all be terminated on exit!" & vbCrLf & vbCrLf & _
                          "Do You Really Want To Quit!!", "Closing Application...", _
                          MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Finds the model in three stages: a .pri in the working directory, then any daldevel.pri in
    ''' the tree, then, in cleanup mode, any .pri in the tree for the name only. The result decides
    ''' which layout and menus the form shows.
    ''' </summary>
    Private Sub Tools_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        '----------------------------------------------------------------------------------------------------------------
        'Set Directory Path Variables
        '----------------------------------------------------------------------------------------------------------------
        pModelDir = System.IO.Directory.GetCurrentDirectory

        'Stops user from opening file manager if window position outside of viewable window
        If Me.Location.X < 0 Or Me.Location.Y < 0 Then
            ' A form restored with a negative X or Y would sit partly off screen, so it is moved
            ' back to the top-left corner.
            Me.Location = New Point(0, 0)
        End If
        '----------------------------------------------------------------------------------------------------------------

        '----------------------------------------------------------------------------------------------------------------
        'CHECK FOR WK MODEL IN CURRENT DIRECTORY
        '----------------------------------------------------------------------------------------------------------------
        For Each file In System.IO.Directory.GetFiles(pModelDir)
            ' This comparison is case-sensitive, so an upper-case .PRI here is not found and the
            ' code falls through to the tree search below.
            If System.IO.Path.GetExtension(file) = ".pri" Then
                pModelName = System.IO.Path.GetFileNameWithoutExtension(file)
                ' The first .pri in file-system order wins; any others in the folder are ignored.
                pModelBaseDir = lfSetBaseDirFromPri(file)
                Exit For
            End If
        Next file
        'IF no .pri file in current directory...SEARCH OTHER SUB DIRECTORIES FOR .pri FILE
        If pModelName = Nothing Then
            'Search first for "DALDEVEL.PRI" files...if these exist GREAT!......
            For Each file In System.IO.Directory.GetFiles(pModelDir, "*.*", SearchOption.AllDirectories)
                ' The test runs on the full lower-cased path, so a file at any depth counts, and
                ' so does any name that ends in that text, e.g. xdaldevel.pri.
                If file.ToLower.Contains("daldevel.pri") Then
                    pModelName = System.IO.Path.GetFileNameWithoutExtension(file)
                    pModelBaseDir = lfSetBaseDirFromPri(file)
                    ' A model found this way lives below the working directory, so cleanups must
                    ' recurse; pNoName makes them do so even though a name is set.
                    pNoName = True
                    Exit For 'Exit For loop
                End If
            Next
        End If
        '----------------------------------------------------------------------------------------------------------------

        '----------------------------------------------------------------------------------------------------------------
        'POPULATE TOOL FORM MODEL INFO
        '----------------------------------------------------------------------------------------------------------------
        tbModelDir.Text = pModelDir
        tbCurrentModelName.Text = pModelName
        tbNewModelName.Text = pModelName
        lbBaseDirOld.Text = pModelBaseDir
        ' The new base path defaults to the working directory with a trailing backslash, the same
        ' form as a base parsed from the .pri, e.g. C:\Base\.
        tbBaseDirNew.Text = pModelDir & "\"
        '----------------------------------------------------------------------------------------------------------------

        Me.Text = "Woodstock Model [ " & pModelName & ".pri ]"

        '----------------------------------------------------------------------------------------------------------------
        'Call SUB to STAT INITIAL LISTS OF TEMP FILES EXTENTIONS, REPORT FILES, etc...
        '----------------------------------------------------------------------------------------------------------------
        sIniLists()
        '----------------------------------------------------------------------------------------------------------------

        '----------------------------------------------------------------------------------------------------------------
        'CONDITIONAL UPON NO WK MODEL FOUND IN CURRENT DIRECTORY....CLEAN UP TOOLS THEN CREATE A CLEAN UP ONLY TOOL....
        '----------------------------------------------------------------------------------------------------------------
        Me.Width = 654
        ' Nothing also matches an empty string here, so this branch runs whenever neither search
        ' found a model.
        If pModelName = Nothing Then
            pNoName = True
            ' Cleanup mode collapses the first panel of SplitContainer2 and shrinks the form to
            ' the cleanup controls.
            SplitContainer2.Panel1Collapsed = True
            Me.Height = 320

            Me.Text = "No Woodstock Model - Directory Clean-up Mode"
            gbModelInfo.Text = "Current Directory"
            gbCleanup.Text = "Cleanup Woodstock Files Within Current Directory And All Sub-Directories...."
            ckCleanScenarioOption.Text = "Keep Scenarios"

            pnNoName.Visible = True
            tbNoName.Text = ""

            ' This last search only fills the name box with a lower-cased name; pNoName stays
            ' true, so cleanups still cover the whole tree.
            For Each file In System.IO.Directory.GetFiles(pModelDir, "*.*", SearchOption.AllDirectories)
                If System.IO.Path.GetExtension(file).ToLower = ".pri" Then
                    tbNoName.Text = (System.IO.Path.GetFileNameWithoutExtension(file)).ToLower
                    Exit For
                End If
            Next file
            ' The MPS list was built by sIniLists before this name was known, and it is not
            ' rebuilt from this name.
            pModelName = tbNoName.Text
            If pModelName = "" Then
                pMsg.Show("No Woodstock Model Files Found (.pri) In The Current Directory Or Any Sub-Directories" & vbCrLf & vbCrLf & _
                          "Cleanup Functions May Have Unexpected Results!!!!", "No Woodstock Models Found", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Else
            ' With a model found, one menu entry is added for each installed editor executable,
            ' 32-bit ones first, then 64-bit.
            Me.Height = 472
            '--------------------------------------------------------------------------------------
            'Initialize a generic list of menu items to be dynamically created at runtime
            Dim lstMenuItems As New List(Of ToolStripMenuItem)
            'Add menu to open Woodstock w/ 32 Bit
            For Each v In WoodstockFileTools.fGetPathToInstalledVersionsOfWoodstockEditor32bit
                lstMenuItems.Add(New ToolStripMenuItem(v))
                With lstMenuItems(lstMenuItems.Count - 1)
                    ' Count runs across both loops, so names keep numbering after the 32-bit
                    ' entries; e.g. two 32-bit and one 64-bit install give tsmiOpenWithWk1, 2 and
                    ' 3.
                    .Name = "tsmiOpenWithWk" & lstMenuItems.Count.ToString.Trim
                    .Text = "Open Model With: " & v.Trim
                    ' The Tag holds the executable path; tsmiOpenWithWk_Click starts whatever path
                    ' it finds there.
                    .Tag = v
                    ' The menu icon is taken from the executable file itself.
                    .Image = System.Drawing.Icon.ExtractAssociatedIcon(v).ToBitmap
                End With
                ' Handlers are attached in code because these items are created at runtime.
                AddHandler lstMenuItems(lstMenuItems.Count - 1).Click, AddressOf Me.tsmiOpenWithWk_Click
            Next v
            'Add menu to open Woodstock w/ 64 Bit
            For Each v In WoodstockFileTools.fGetPathToInstalledVersionsOfWoodstockEditor64bit
                lstMenuItems.Add(New ToolStripMenuItem(v))
                With lstMenuItems(lstMenuItems.Count - 1)
                    .Name = "tsmiOpenWithWk" & lstMenuItems.Count.ToString.Trim
                    .Text = "Open Model With: " & v.Trim
                    .Tag = v
                    .Image = System.Drawing.Icon.ExtractAssociatedIcon(v).ToBitmap
                End With
                AddHandler lstMenuItems(lstMenuItems.Count - 1).Click, AddressOf Me.tsmiOpenWithWk_Click
            Next v
            'Add submenu to toolstrip item
            tsddbOpenModel.DropDownItems.AddRange(lstMenuItems.ToArray)
            '--------------------------------------------------------------------------------------
        End If
        '----------------------------------------------------------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Rebuilds all six lists from fixed strings; each Clear keeps a repeated call from adding
    ''' duplicates. Only the MPS list depends on state: the model name at the time of the call.
    ''' </summary>
    Private Sub sIniLists()
        '=======================================================================
        'SUB[sIniLists]: This sub sets variables to lists of Woodstock Temp files, and report files
        'DESCRIPTION: Loop based treatment
        '-------------------------------------------------------------------------------------

        Dim tmpStr As String = ""

        With pWkCoreFileExt
            .Clear()
            tmpStr = ".con,.run,.gra,.lan,.lif,.lps,.out,.rep,.yld,.act,.trn,.rgm,.are,.opt,.seq,.que"
            ' Each extension is stored twice, plain and with the dot replaced by "._"; e.g. ".con"
            ' gives ".con" and "._con", the form that files take in scenario folders.
            For Each item In tmpStr.Split(",")
                .Add(item)
                .Add(item.Replace(".", "._"))
            Next
        End With

        With pWkTempFileExt
            .Clear()
            ' Entries are matched as substrings of the extension, so ".~" also catches any
            ' extension that begins with it, e.g. ".~con".
            tmpStr = ".xx,.~"
            For Each item In tmpStr.Split(",")
                .Add(item)
                .Add(item.Replace(".", "._"))
            Next
        End With

        With pWkLogFileExt
            .Clear()
            tmpStr = ".log"
            For Each item In tmpStr.Split(",")
                .Add(item)
                .Add(item.Replace(".", "._"))
            Next
        End With

        With pWkCfgFileExt
            .Clear()
            tmpStr = ".cfg"
            For Each item In tmpStr.Split(",")
                .Add(item)
                .Add(item.Replace(".", "._"))
            Next
        End With

        With pWkMpsFileExt
            .Clear()
            tmpStr = "mps,mp1,mp2,mp3,sol,chk,prt,dbf,dbf.info,sdw,bat"
            For Each item In tmpStr.Split(",")
                ' These entries are full names, not extensions, because they go to
                ' sDelFilesByNameContains; e.g. model red gives red.mps and red._mps. With no
                ' model name yet, the prefix is empty and the entries shrink to .mps and ._mps,
                ' which then match in any file name.
                .Add(pModelName & "." & item)
                .Add(pModelName & "._" & item)
            Next
            ' A second batch file and the start and stop time files, in plain and scenario form,
            ' are added outside the loop because they do not follow the name.ext pattern.
            .Add(pModelName & "_2.bat")
            .Add("starttime.txt")
            .Add("stoptime.txt")
            .Add("starttime._txt")
            .Add("stoptime._txt")
        End With

        With pWkRptFileExt
            .Clear()
            ' Because matching is by substring, ".xls" on its own would also catch ".xlsx".
            tmpStr = ".wk1,.wscs,.rpt,.csv,.txt,.xls,.xlsx,.dbf,.info,.jpg"
            For Each item In tmpStr.Split(",")
                .Add(item)
                .Add(item.Replace(".", "._"))
            Next
        End With
    End Sub

    ''' <summary>
    ''' Returns the text between the first "[" and "models\common" on the first line that mentions
    ''' that folder, matched case-insensitively; e.g. a line holding [C:\Base\Models\Common\x.lan]
    ''' yields C:\Base\. Returns Nothing when no line mentions it; a matching line without "[" makes
    ''' the index throw.
    ''' </summary>
    Private Function lfSetBaseDirFromPri(ByVal iPriPath As String) As String
        For Each l In System.IO.File.ReadAllLines(iPriPath)
            If l.ToLower.Contains("models\common") Then
                Return l.Split("[")(1).Substring(0, l.Split("[")(1).ToLower.IndexOf("models\common"))
            End If
        Next
        Return Nothing 'No model paths found to set the base dir from
    End Function

    ''' <summary>
    ''' Deletes the folder and everything under it when it exists; a missing folder is skipped
    ''' without error.
    ''' </summary>
    Private Sub sDelDir(ByVal iDir As String, Optional ByVal ibAll As Boolean = False)
        '==========================================================================================
        'SUB[sDelDir]: Purpose: this sub given a full directory path will remove it and all subdirectories
        '==========================================================================================

        '============================================================================
        'Delete Directory/Subdirectories
        '---------------------------------------------------------------------------
        If System.IO.Directory.Exists(iDir) Then System.IO.Directory.Delete(iDir, True)
        '============================================================================
    End Sub

    ''' <summary>
    ''' Deletes files whose extension contains any list entry as a substring, skipping the names
    ''' listed in iException. The scope follows pNoName: either the whole tree, or the top folder
    ''' plus everything under Scenarios when the scenario option is ticked. Ends with a count of
    ''' deleted files.
    ''' </summary>
    Private Sub sDelFilesByExt(ByVal iExt As List(Of String), Optional ByVal iException As String = "__")
        Dim lFilterDate As Boolean = ckFilterDate.Checked
        Dim x As Integer = 0
        If pNoName = True Then
            For Each file In System.IO.Directory.GetFiles(pModelDir, "*.*", SearchOption.AllDirectories)
                For Each itm In iExt
                    ' iException holds lower-case file names, each wrapped in pipes, e.g.
                    ' "|red.dbf|"; the default "__" contains no pipes, so nothing is excepted. The
                    ' extension is lower-cased but the list entries are not, so entries must be
                    ' given in lower case.
                    If System.IO.Path.GetExtension(file).ToLower.Contains(itm) And iException.Contains("|" & System.IO.Path.GetFileName(file).ToLower & "|") = False Then
                        ' With the date filter on, only files last written strictly between the
                        ' two picker values are deleted; a file stamped exactly at either bound is
                        ' kept.
                        If Not lFilterDate OrElse ((System.IO.File.GetLastWriteTime(file) > dtFilterStart.Value) And (System.IO.File.GetLastWriteTime(file) < dtFilterEnd.Value)) Then
                            System.IO.File.Delete(file)
                            ' x counts delete calls, and the closing message reports that count.
                            x += 1
                        End If
                    End If
                Next itm
            Next file
        Else
            ' With a known model, only the top folder is scanned here; subfolders other than
            ' Scenarios are left alone.
            For Each file In System.IO.Directory.GetFiles(pModelDir, "*.*", SearchOption.TopDirectoryOnly)
                For Each itm In iExt
                    If System.IO.Path.GetExtension(file).ToLower.Contains(itm) And iException.Contains("|" & System.IO.Path.GetFileName(file).ToLower & "|") = False Then
                        If Not lFilterDate OrElse ((System.IO.File.GetLastWriteTime(file) > dtFilterStart.Value) And (System.IO.File.GetLastWriteTime(file) < dtFilterEnd.Value)) Then
                            System.IO.File.Delete(file)
                            x += 1
                        End If
                    End If
                Next itm
            Next file

            ' Scenario files are included only when the option is ticked and the folder exists;
            ' the scan then covers every subfolder of Scenarios.
            If ckCleanScenarioOption.Checked = True And System.IO.Directory.Exists(pModelDir & "\Scenarios") Then
                For Each file In System.IO.Directory.GetFiles(pModelDir & "\Scenarios", "*.*", SearchOption.AllDirectories)
                    For Each itm In iExt
                        If System.IO.Path.GetExtension(file).ToLower.Contains(itm) And iException.Contains("|" & System.IO.Path.GetFileName(file).ToLower & "|") = False Then
                            If Not lFilterDate OrElse ((System.IO.File.GetLastWriteTime(file) > dtFilterStart.Value) And (System.IO.File.GetLastWriteTime(file) < dtFilterEnd.Value)) Then
                                System.IO.File.Delete(file)
                                x += 1
                            End If
                        End If
                    Next itm
                Next file

            End If
        End If
        pMsg.Show(x.ToString.Trim & " Files Deleted.", "File Delete Results", _
                  MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Same scope and filters as sDelFilesByExt, but each entry is tested as a case-insensitive
    ''' substring of the whole file name; e.g. entry "red.mps" deletes red.mps and also
    ''' bigred.mps.bak.
    ''' </summary>
    Private Sub sDelFilesByNameContains(ByVal iName As List(Of String), Optional ByVal iException As String = "__")
        Dim lFilterDate As Boolean = ckFilterDate.Checked
        Dim x As Integer = 0
        If pNoName = True Then
            For Each file In System.IO.Directory.GetFiles(pModelDir, "*.*", SearchOption.AllDirectories)
                For Each itm In iName
                    If System.IO.Path.GetFileName(file).ToLower.Contains(itm.ToLower) And iException.Contains("|" & System.IO.Path.GetFileName(file).ToLower & "|") = False Then
                        If Not lFilterDate OrElse ((System.IO.File.GetLastWriteTime(file) > dtFilterStart.Value) And (System.IO.File.GetLastWriteTime(file) < dtFilterEnd.Value)) Then
                            System.IO.File.Delete(file)
                            x += 1
                        End If
                    End If
                Next itm
            Next file
        Else
            For Each file In System.IO.Directory.GetFiles(pModelDir, "*.*", SearchOption.TopDirectoryOnly)
                For Each itm In iName
                    If System.IO.Path.GetFileName(file).ToLower.Contains(itm.ToLower) And iException.Contains("|" & System.IO.Path.GetFileName(file).ToLower & "|") = False Then
                        If Not lFilterDate OrElse ((System.IO.File.GetLastWriteTime(file) > dtFilterStart.Value) And (System.IO.File.GetLastWriteTime(file) < dtFilterEnd.Value)) Then
                            System.IO.File.Delete(file)
                            x += 1
                        End If
                    End If
                Next itm
            Next file

            If ckCleanScenarioOption.Checked = True And System.IO.Directory.Exists(pModelDir & "\Scenarios") Then
                For Each file In System.IO.Directory.GetFiles(pModelDir & "\Scenarios", "*.*", SearchOption.AllDirectories)
                    For Each itm In iName
                        If System.IO.Path.GetFileName(file).ToLower.Contains(itm.ToLower) And iException.Contains("|" & System.IO.Path.GetFileName(file).ToLower & "|") = False Then
                            If Not lFilterDate OrElse ((System.IO.File.GetLastWriteTime(file) > dtFilterStart.Value) And (System.IO.File.GetLastWriteTime(file) < dtFilterEnd.Value)) Then
                                System.IO.File.Delete(file)
                                x += 1
                            End If
                        End If
                    Next itm
                Next file
            End If
        End If
        pMsg.Show(x.ToString.Trim & " Files Deleted.", "File Delete Results", _
                  MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Rewrites every file matching the pattern anywhere under iBaseDir, replacing each occurrence
    ''' of iFind, and optionally reports the totals. Every matched file is written back and counted,
    ''' even when nothing in it changed.
    ''' </summary>
    Private Sub sFindReplaceTextfile(ByVal iBaseDir As String, ByVal iFile As String, ByVal iFind As String, ByVal iReplace As String, _
                                     ByVal iShowResults As Boolean)
        Dim filecount As Integer = 0
        Dim replcount As Integer = 0

        For Each file As String In System.IO.Directory.GetFiles(iBaseDir, iFile, SearchOption.AllDirectories)

            'Read Text, Find & Replace Old-New, Rewrite Text
            Dim contents As String = System.IO.File.ReadAllText(file)

            'Detect Number of Replacements:
            Dim reg As New System.Text.RegularExpressions.Regex(System.Text.RegularExpressions.Regex.Escape(iFind))
            ' The escaped pattern counts literal occurrences of iFind as passed in, before the
            ' "\n" conversion below, so the reported count comes from that text.
            Dim myMatches As System.Text.RegularExpressions.MatchCollection = reg.Matches(contents)
            Dim replacementCount As Integer = myMatches.Count
            ' A literal backslash-n in either string becomes CRLF, so single-line input can target
            ' line breaks; e.g. "a\nb" finds a, then a new line, then b.
            iFind = iFind.Replace("\n", vbCrLf)
            iReplace = iReplace.Replace("\n", vbCrLf)
            ' String.Replace is ordinal and case-sensitive, so text that differs only in case is
            ' left unchanged.
            contents = contents.Replace(iFind, iReplace)

            'Write File:
            System.IO.File.WriteAllText(file, contents)

            replcount += replacementCount
            filecount += 1
        Next
        If iShowResults = True Then
            pMsg.Show("Replaced " & replcount.ToString.Trim & " occurances in " & filecount.ToString.Trim & " files.", "Replace Results", _
                     MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub bnBaseDirUpdate_Click(sender As System.Object, e As System.EventArgs) Handles bnBaseDirUpdate.Click
        ' In the .pri the base path follows "[", so the "[" prefix limits the replacement to those
        ' path entries. The other files are replaced on the bare path. With no base path read from
        ' the .pri there is nothing to replace.
        If pModelBaseDir = Nothing Then Exit Sub
        ' Each call scans the whole tree under the model folder and shows its own result box, so
        ' one click shows four counts.
        sFindReplaceTextfile(pModelDir, "*.pri", "[" & pModelBaseDir, "[" & tbBaseDirNew.Text.Trim, True) 'pri has "[" before base dir path
        sFindReplaceTextfile(pModelDir, "*.con", pModelBaseDir, tbBaseDirNew.Text.Trim, True)
        sFindReplaceTextfile(pModelDir, "*.maps", pModelBaseDir, tbBaseDirNew.Text.Trim, True)
        sFindReplaceTextfile(pModelDir, "*.cfg", pModelBaseDir, tbBaseDirNew.Text.Trim, True)
        ' The new base is what the next update replaces.
        pModelBaseDir = tbBaseDirNew.Text.Trim
        lbBaseDirOld.Text = tbBaseDirNew.Text.Trim
    End Sub

    ''' <summary>
    ''' This also handles the base-directory button, so updating the base directory runs the rename
    ''' pass too. With no new name there is nothing to rename to.
    ''' </summary>
    Private Sub bnModelRename_Click(sender As System.Object, e As System.EventArgs) Handles bnModelRename.Click, bnBaseDirUpdate.Click
        ' Tracks whether any file or folder was moved; the form's name fields change only after a
        ' rename has happened.
        Dim renamed As Boolean = False
        If tbNewModelName.Text.Trim = "" Then Exit Sub

        'Rename Files
        For Each fl In System.IO.Directory.GetFiles(pModelDir)
            ' Files whose name exactly equals the current name are renamed unless their
            ' lower-cased extension is a core source extension; e.g. with red and blue, red.pri
            ' becomes blue.pri while red.con keeps its name. The name test is case-sensitive.
            If System.IO.Path.GetFileNameWithoutExtension(fl) = tbCurrentModelName.Text And Not pWkCoreFileExt.Contains(System.IO.Path.GetExtension(fl).ToLower) Then
                ' Replace swaps every occurrence of the old name in the file name, not only the
                ' leading one.
                Dim xFile As String = System.IO.Path.Combine(pModelDir, System.IO.Path.GetFileName(fl).Replace(tbCurrentModelName.Text, tbNewModelName.Text))
                System.IO.File.Move(fl, xFile)
                renamed = True
            End If
        Next

        'Rename Compiled Model Directories
        For Each drn In System.IO.Directory.GetDirectories(pModelDir)
            ' A folder is renamed when the part of its name before the first dot equals the
            ' current name; e.g. red.aa becomes blue.aa. Directory.Move requires that the target
            ' does not already exist.
            If System.IO.Path.GetFileName(drn).Split(".")(0) = tbCurrentModelName.Text Then
                Dim xDir As String = System.IO.Path.Combine(pModelDir, System.IO.Path.GetFileName(drn).Replace(tbCurrentModelName.Text, tbNewModelName.Text))
                ' The new folder path keeps the rest of the old name after the swapped model name.
                System.IO.Directory.Move(drn, xDir)
                renamed = True
            End If
        Next

        If renamed = True Then
            ' The MPS list is not recomputed here, so later MPS cleanups still use the name from
            ' load.
            pModelName = tbNewModelName.Text
            Me.Text = "Woodstock Model [ " & pModelName & ".pri ]"
            tbCurrentModelName.Text = tbNewModelName.Text
            ' The new-name box is cleared, so a second click exits at the empty-name check until a
            ' new name is typed.
            tbNewModelName.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Also fires when the date-filter box changes; the outcome depends only on the scenario
    ''' option. When scenario files are already cleaned with each file type, the separate
    ''' delete-all-scenarios button is disabled, which also keeps bnCleanAll from calling it.
    ''' </summary>
    Private Sub ckCleanScenarioOption_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ckCleanScenarioOption.CheckedChanged, ckFilterDate.CheckedChanged
        If ckCleanScenarioOption.Checked = True Then
            bnCleanScenarios.Enabled = False
        Else
            bnCleanScenarios.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' MPS entries are full file names, so this uses the name-contains delete rather than the
    ''' extension one.
    ''' </summary>
    Private Sub bnCleanMps_Click(sender As System.Object, e As System.EventArgs) Handles bnCleanMps.Click
        sDelFilesByNameContains(pWkMpsFileExt)
    End Sub

    Private Sub bnCleanWkxx_Click(sender As System.Object, e As System.EventArgs) Handles bnCleanWkxx.Click
        sDelFilesByExt(pWkTempFileExt)
        ' After the temp files go, the model's .aa and .prescription folders, plus temp and
        ' __history, are removed whole from the model folder; these paths stay at the top folder
        ' whatever pNoName says.
        sDelDir(pModelDir & "\" & pModelName & ".aa", False)
        sDelDir(pModelDir & "\" & pModelName & ".prescription", False)
        sDelDir(pModelDir & "\temp", False)
        sDelDir(pModelDir & "\__history", False)
    End Sub

    Private Sub bnCleanReports_Click(sender As System.Object, e As System.EventArgs) Handles bnCleanReports.Click
        'Catch .dbf file that are named the same as in the Model Oject
        If pModelName = Nothing Then
            sDelFilesByExt(pWkRptFileExt)
        Else
            ' The model's own same-named .dbf is kept while other report files are deleted; e.g.
            ' model Red excepts "|red.dbf|".
            sDelFilesByExt(pWkRptFileExt, "|" & pModelName.ToLower & ".dbf|")
        End If
    End Sub

    Private Sub bnCleanLog_Click(sender As System.Object, e As System.EventArgs) Handles bnCleanLog.Click
        sDelFilesByExt(pWkLogFileExt)
    End Sub

    Private Sub bnCleanCfg_Click(sender As System.Object, e As System.EventArgs) Handles bnCleanCfg.Click
        sDelFilesByExt(pWkCfgFileExt)
    End Sub

    Private Sub bnCleanCompiled_Click(sender As System.Object, e As System.EventArgs) Handles bnCleanCompiled.Click
        ' In tree mode every folder named compiled, at any depth, is removed; with a known model
        ' only temp\compiled under the model folder goes.
        If pNoName = True Then
            For Each drn In System.IO.Directory.GetDirectories(pModelDir, "compiled", SearchOption.AllDirectories)
                sDelDir(drn)
            Next
        Else
            sDelDir(pModelDir & "\temp\compiled")
        End If
    End Sub

    Private Sub bnCleanScenarios_Click(sender As System.Object, e As System.EventArgs) Handles bnCleanScenarios.Click
        If pNoName = True Then
            If pMsg.Show("Are you sure you want to delete all scenarios From All Models!!!!" & vbCrLf & _
                         "  -In directory and all subdirectories of [" & pModelDir & "]" & vbCrLf & vbCrLf & _
                         "They Will Be Permantly Delete", "Confirm Scenario Delete!!!!", _
                          MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then
                ' Every folder named Scenarios anywhere in the tree is removed; a nested one
                ' already deleted with its parent is skipped by sDelDir's existence check.
                For Each drn As String In System.IO.Directory.GetDirectories(pModelDir, "Scenarios", SearchOption.AllDirectories)
                    sDelDir(drn)
                Next
            End If
        Else
            If pMsg.Show("Are you sure you want to delete all scenarios!!!!" & vbCrLf & vbCrLf & _
                         "They Will Be Permantly Delete", "Confirm Scenario Delete!!!!", _
                          MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then
                sDelDir(pModelDir & "\Scenarios")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs each cleanup whose button is enabled, in this fixed order, passing Nothing as sender
    ''' and args; each one shows its own prompts and count box.
    ''' </summary>
    Private Sub bnCleanAll_Click(sender As System.Object, e As System.EventArgs) Handles bnCleanAll.Click
        If bnCleanMps.Enabled = True Then bnCleanMps_Click(Nothing, Nothing)
        If bnCleanWkxx.Enabled = True Then bnCleanWkxx_Click(Nothing, Nothing)
        If bnCleanReports.Enabled = True Then bnCleanReports_Click(Nothing, Nothing)
        If bnCleanLog.Enabled = True Then bnCleanLog_Click(Nothing, Nothing)
        If bnCleanCfg.Enabled = True Then bnCleanCfg_Click(Nothing, Nothing)
        If bnCleanCompiled.Enabled = True Then bnCleanCompiled_Click(Nothing, Nothing)
        If bnCleanScenarios.Enabled = True Then bnCleanScenarios_Click(Nothing, Nothing)
    End Sub

    Private Sub bnCleanUserSpecified_Click(sender As System.Object, e As System.EventArgs) Handles bnCleanUserSpecified.Click
        ' Cancel returns an empty string, which would match every file, so nothing is deleted then.
        Dim usrinputpath As String = InputBox("Enter The Woodstock File Path/Name:", "Copy WK File to Model Direcrories: Input Step 1...")
        If usrinputpath = "" Then Exit Sub

        Dim xlst As New List(Of String)
        xlst.Add(usrinputpath)
        ' The single entry is matched as a case-insensitive substring of each file name, so a
        ' short text can remove many files across the scope.
        sDelFilesByNameContains(xlst)
    End Sub

    Private Sub ckFilterDate_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ckFilterDate.CheckedChanged
        pnFilterDate.Enabled = ckFilterDate.Checked
    End Sub

    Private Sub tsmiOpenWithWk_Click(sender As System.Object, e As System.EventArgs)
        ' sender is one of the menu items built in Tools_Load, whose Tag holds the executable
        ' path.
        Dim tsmi As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        Dim Info As New ProcessStartInfo(tsmi.Tag)
        Info.WorkingDirectory = ppModelDir
        ' The .pri path is quoted so that spaces in the folder name survive, e.g. "C:\My
        ' Models\red.pri".
        Info.Arguments = """" + ppModelDir + "\" + ppModelName + ".pri"" "
        Dim Program As New Process
        Program.StartInfo = Info
        Program.Start()
    End Sub

    Private Sub tsbOpenDirInExplorer_Click(sender As System.Object, e As System.EventArgs) Handles tsbOpenDirInExplorer.Click
        Dim Info As New ProcessStartInfo("explorer.exe")
        Info.WorkingDirectory = ppModelDir
        ' Quoting the folder lets explorer open paths that contain spaces.
        Info.Arguments = """" + ppModelDir + """"
        Dim Program As New Process
        Program.StartInfo = Info
        Program.Start()
    End Sub

    Private Sub tsbBatch_Click(sender As System.Object, e As System.EventArgs) Handles tsbBatch.Click
        ' The button's checked state mirrors whether the batch form is shown; each click flips
        ' both.
        If tsbBatch.Checked = True Then
            tsbBatch.Checked = False
            WoodstockBatchRuns.Hide()
        Else
            tsbBatch.Checked = True
            WoodstockBatchRuns.Show()
        End If
    End Sub

    ''' <summary>
    ''' Copies the named executable from the top folder over every copy in the tree that carries the
    ''' double-underscore name, then reports the count.
    ''' </summary>
    Private Sub tsmiGlobalFileReplaceForFileManagerToolexe_Click(sender As System.Object, e As System.EventArgs) Handles tsmiGlobalFileReplaceForFileManagerToolexe.Click
        Dim replcount As Int16 = 0

        ' The root copy is first duplicated as "__GarreDex.exe". The tree scan includes the root,
        ' so that duplicate is overwritten and counted as well.
        For Each f In System.IO.Directory.GetFiles(pModelDir, "GarreDex.exe", SearchOption.TopDirectoryOnly)
            ' GetFiles matches patterns case-insensitively, so this exact-case check keeps only
            ' the exact name.
            If System.IO.Path.GetFileName(f) = "GarreDex.exe" Then
                Dim x As String = f.Replace("GarreDex.exe", "__GarreDex.exe")
                ' The duplicate is written next to the source under the double-underscore name,
                ' overwriting any earlier one.
                System.IO.File.Copy(f, x, True)


                ' Only files with the double-underscore name are overwritten; e.g. a tree with two
                ' other such copies reports 3, the root duplicate included.
                For Each ff In System.IO.Directory.GetFiles(pModelDir, "*.*", SearchOption.AllDirectories)
                    If System.IO.Path.GetFileName(ff) = "__GarreDex.exe" Then
                        System.IO.File.Copy(f, ff, True)
                        replcount += 1
                    End If

                Next ff
                ' Only the first top-level match is used.
                Exit For
            End If
        Next f
        pMsg.Show(replcount.ToString.Trim & " File Replacement(s) Made.", "File Replace Results", _
                  MessageBoxButtons.OK, MessageBoxIcon.Information)


    End Sub

    Private Sub tsmiFindReplaceTextWithinWKFiles_Click(sender As System.Object, e As System.EventArgs) Handles tsmiFindReplaceTextWithinWKFiles.Click
        ' Cancel on any prompt yields an empty string, which still reaches the confirmation box.
        Dim usrinputfile As String = InputBox("Enter The File Name or Pattern (i.e. red.pri or *.pri):", "Find/Replace Text In WK Files: Input Step 1...")
        Dim usrinputfind As String = InputBox("Enter The Text to Find:", "Find/Replace Text In WK Files: Input Step 2...")
        Dim usrinputreplace As String = InputBox("Enter The Replacement Text:", "Find/Replace Text In WK Files: Input Step 3...")
        If pMsg.Show("The command will Find: " & vbCrLf & " ->All files like [" & usrinputfile & "] in " & vbCrLf & _
                     " ->Root+All Sub Directories of Directory[" & pModelDir & "] and " & vbCrLf & _
                     " ->Search for the text [" & usrinputfind & "] and " & vbCrLf & _
                     " ->Replace it with the text [" & usrinputreplace & "]" & vbCrLf & vbCrLf & _
                     "Are you sure you want to proceed?", "Find/Replace Text In WK Files...", _
                     MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then


            'Add support for \n and \r for replace strings.....
            usrinputfind = System.Text.RegularExpressions.Regex.Unescape(usrinputfind)
            ' Unescape turns escapes such as \n, \t or \\ into their characters, e.g. "a\tb"
            ' becomes a, tab, b; a backslash before a letter it does not know, as in many Windows
            ' paths, makes it throw.
            usrinputreplace = System.Text.RegularExpressions.Regex.Unescape(usrinputreplace)

            ' A typed \n is already a line feed at this point, so it matches LF rather than the
            ' CRLF that sFindReplaceTextfile makes from a literal backslash-n.
            sFindReplaceTextfile(pModelDir, usrinputfile, usrinputfind, usrinputreplace, True)
        End If
    End Sub

    Private Sub tsmiGlobalWkModelFileReplace_Click(sender As System.Object, e As System.EventArgs) Handles tsmiGlobalWkModelFileReplace.Click
        Dim replcount As Int16 = 0

        ' Cancel gives an empty name, which no file name equals, so nothing is copied and 0 is
        ' reported.
        Dim usrinputpath As String = InputBox("Enter The Woodstock File Path/Name:", "Copy WK File to Model Direcrories: Input Step 1...")
        Dim usrinputname As String = System.IO.Path.GetFileName(usrinputpath)

        For Each f In System.IO.Directory.GetFiles(pModelDir, "*.*", SearchOption.AllDirectories)
            ' Matching is by file name alone, case-insensitive and trimmed, anywhere in the tree;
            ' the source itself is skipped by comparing full paths the same way.
            If System.IO.Path.GetFileName(f).ToLower.Trim = usrinputname.ToLower.Trim Then
                If f.ToLower.Trim <> usrinputpath.ToLower.Trim Then
                    ' Only existing same-named files are overwritten; no new files are created
                    ' here.
                    System.IO.File.Copy(usrinputpath, f, True)
                    replcount += 1
                End If
            End If
        Next
        pMsg.Show(replcount.ToString.Trim & " File Replacement(s) Made.", "File Replace Results", _
                  MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub tsmiGlobalFileCopyToModelDirectoryToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles tsmiGlobalFileCopyToModelDirectoryToolStripMenuItem.Click
        Dim replcount As Int16 = 0

        ' Cancel gives an empty name, and the combined target path then equals the .pri folder
        ' itself.
        Dim usrinputpath As String = InputBox("Enter The Woodstock File Path/Name:", "Copy WK File to Model Direcrories: Input Step 1...")
        Dim usrinputname As String = System.IO.Path.GetFileName(usrinputpath)

        For Each f In System.IO.Directory.GetFiles(pModelDir, "*.*", SearchOption.AllDirectories)
            ' Each .pri found marks a model folder, and the user's file is copied into that folder
            ' under its own name. A folder holding two .pri files gets the copy twice and is
            ' counted twice.
            If System.IO.Path.GetExtension(f).ToLower.Trim = ".pri" Then
                ' The folder that already holds the source file is skipped, so the file is never
                ' copied onto itself.
                If System.IO.Path.Combine(System.IO.Path.GetDirectoryName(f), usrinputname).ToLower.Trim <> usrinputpath.ToLower.Trim Then
                    System.IO.File.Copy(usrinputpath, System.IO.Path.GetDirectoryName(f) & "\" & usrinputname, True)
                    replcount += 1
                End If
            End If
        Next
        pMsg.Show(replcount.ToString.Trim & " File Replacement(s) Made.", "File Replace Results", _
                  MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Builds a self-contained ecodistrict copy of the model under _Ecodistrict\ED&lt;number&gt;,
    ''' advancing the status bar between steps; each step reads files written by earlier ones, so
    ''' the order matters.
    ''' </summary>
    Private Sub tsmiMakeEcodistrictSubModel_Click(sender As System.Object, e As System.EventArgs)
        'Prompt User for INPUTS
        '-----------------------------------------------------------------------------------
        Dim uEd As String = InputBox("Enter An Ecodistrict Number", "")
        ' uEd is used as typed; e.g. "5" gives folder ED5, and the filters look for "ED5". An
        ' empty entry makes Substring throw before anything is built.
        Dim uEc As String = uEd.Substring(0, 1)
        Dim uScen As String = ""


        ' Both switches are fixed on: stand adjusted yields are built, and the base and supp
        ' spatial folders are copied.
        Dim pbEcodSpa As Boolean = True
        Dim pbIncSpBaseLyrs As Boolean = True

        'Show progress:
        ssMainProgress.Visible = True
        ssMainLabel.Text = "Building Ecodistrict" & uEd & " Sub-Model"
        ssMainProgress.Value = 1
        ' DoEvents lets the status bar repaint, because all the work runs on the UI thread.
        System.Windows.Forms.Application.DoEvents()

        ' When the program runs from a debug build folder, a fixed model folder is used instead,
        ' and pModelDir keeps that value for the rest of the session.
        If pModelDir.Contains("GarreDex\bin\Debug") Then pModelDir = "E:\TempModeling\RegionalCrownModels\CE_Template_20171031\model__SFA_Element_5yrPlan_Tactical"
        Dim sEdDir As String = pModelDir & "\_Ecodistrict\ED" & uEd
        Dim sEdModelDir As String = sEdDir

        'Initialize First Run Process For Regional Model
        '-----------------------------------------------------------------------------------
        'Delete Entire Ecodistrict Directory & Re-Create
        '-----------------------------------------------------------------------------------
        ssMainLabel.Text = "Building Ecodistrict" & uEd & " Sub-Model: creating dir structure..."
        ssMainProgress.Value = 5
        System.Windows.Forms.Application.DoEvents()
        ' The whole sub-model folder is deleted first, so the later File.Copy calls without
        ' overwrite start from an empty folder; the short pause gives the delete time to finish
        ' before the folder is created again.
        If Directory.Exists(sEdModelDir) Then
            'Delete pre-existing directory data....
            System.IO.Directory.Delete(sEdModelDir, True)
            Threading.Thread.Sleep(100)
        End If
        System.IO.Directory.CreateDirectory(sEdModelDir)

        'Create Ecodistrict Spatial Directory
        '-----------------------------------------------------------------------------------
        ssMainLabel.Text = "Building Ecodistrict" & uEd & " Sub-Model: creating spatial files..."
        ssMainProgress.Value = 20
        System.Windows.Forms.Application.DoEvents()
        Dim sEdDirSpatialRltvPath As String = "\Spatial\shapefiles_2017v1_ecod"
        ' The source spatial folder sits inside the model's Spatial folder, while the target is
        ' the sub-model's Spatial folder; base and supp are looked up next to the source folder.
        Dim sEdDirSpatialTLB As String = pModelDir & sEdDirSpatialRltvPath
        Dim sEdDirSpatial As String = sEdDir & "\Spatial"
        edSpatialFileTransfer(uEd, sEdDirSpatial, sEdDirSpatialTLB, pbIncSpBaseLyrs)

        'Create Ecodistrict Non-Spatial(Woodstock Files)
        ssMainLabel.Text = "Building Ecodistrict" & uEd & " Sub-Model: creating non-spatial files..."
        ssMainProgress.Value = 50
        System.Windows.Forms.Application.DoEvents()
        ' uScen is empty, so no named scenario supplies files and the root model files are used.
        edNonSpatialFileTransfer(uEd, sEdModelDir, uScen)

        'Create scenario to hold Regional Model Results:
        '-----------------------------------------------------------------
        ssMainLabel.Text = "Building Ecodistrict" & uEd & " Sub-Model: Create a Scenario To Hold Origional Regional Model Results..."
        ssMainProgress.Value = 70
        System.Windows.Forms.Application.DoEvents()
        ' The untouched .opt and .seq are saved as a snapshot before the run, and before
        ' edOptReformat and the stand adjusted yield step rewrite them.
        edCreateScenarioOrigionalBaseResults(sEdModelDir)

        ssMainLabel.Text = "Building Ecodistrict" & uEd & " Sub-Model: Create Configeration File..."
        ssMainProgress.Value = 80
        System.Windows.Forms.Application.DoEvents()
        ' The .cfg takes the model's name and points its last-scenario entry into the sub-model's
        ' Spatial folder.
        IO.File.WriteAllLines(sEdModelDir & "\" & pModelName & ".cfg", edCfgCreate(sEdDirSpatial))

        ssMainLabel.Text = "Building Ecodistrict" & uEd & " Sub-Model: Run Model to generate ED-level reports..."
        ssMainProgress.Value = 90
        System.Windows.Forms.Application.DoEvents()
        ' The run blocks until the model process exits, and the opt rework that follows reads the
        ' report the run leaves in the sub-model folder, so it is skipped when the run fails.
        Dim pbRunOk As Boolean = edRunWoodstockModel(sEdModelDir)

        ssMainLabel.Text = "Building Ecodistrict" & uEd & " Sub-Model: Rebuild Harvest Constraints in Optimization Section..."
        ssMainProgress.Value = 95
        System.Windows.Forms.Application.DoEvents()
        Dim pOptFilePath As String = sEdModelDir & "\" & pModelName & ".opt"
        Dim pOptRepFilePath As String = sEdModelDir & "\" & "REP_ECOD_OPT.CSV"
        ' The original .opt is kept as name_preEcod.opt; an older copy is deleted first because
        ' File.Copy will not overwrite. The .opt is then replaced by the reformatted lines. If the
        ' report CSV is missing, edOptReformat returns no lines and the .opt is written empty.
        If pbRunOk Then
            If File.Exists(pOptFilePath.Replace(".opt", "_preEcod.opt")) = True Then File.Delete(pOptFilePath.Replace(".opt", "_preEcod.opt"))
            File.Copy(pOptFilePath, pOptFilePath.Replace(".opt", "_preEcod.opt"))
            IO.File.WriteAllLines(pOptFilePath, edOptReformat(pOptFilePath, pOptRepFilePath))
        End If

        If pbEcodSpa = True Then
            'Enable the stand adjusted yields formulation for the ecodistrict model
            ssMainLabel.Text = "Building Ecodistrict" & uEd & " Sub-Model: Enable Stand Adjusted Yields Formulation..."
            ssMainProgress.Value = 97
            System.Windows.Forms.Application.DoEvents()
            ' Runs after the opt rework; it reads the .are and rewrites the .are, .lan, .yld and
            ' .seq.
            edCreateStandAdjustedYieldFormulation(uEd, sEdModelDir)

        End If

        ssMainProgress.Visible = False
        ssMainLabel.Text = "Ready..."
        ssMainProgress.Value = 0
        System.Windows.Forms.Application.DoEvents()
        ' The path of the new sub-model is shown so the user can find it.
        MsgBox("Finished Successfully....." & vbLf & vbLf & sEdModelDir)
    End Sub

    Private Sub tsmiSeqRemoveSmallAreas_Click(sender As System.Object, e As System.EventArgs) Handles tsmiSeqRemoveSmallAreas.Click
        Dim pSeqFile As String = ppModelDir + "\" + ppModelName + ".seq"
        ' The target is the model's root .seq, built from the folder and the name set at load or
        ' by a rename.
        WoodstockFileTools.fSeqFileCommentOutSmallAreas(pSeqFile, 0.00001, False, False)
    End Sub

    Private Sub tsmiSeqRemoveDeathActions_Click(sender As System.Object, e As System.EventArgs) Handles tsmiSeqRemoveDeathActions.Click
        Dim pSeqFile As String = ppModelDir + "\" + ppModelName + ".seq"
        WoodstockFileTools.fSeqFileCommentOutDeathActions(pSeqFile)
    End Sub

    ''' <summary>
    ''' Strips scenario headers from every file whose name contains "._", anywhere in the tree: a
    ''' first line starting "; Scenario:" is removed, and a following "; Saved on" line too. Every
    ''' scanned file is rewritten, changed or not; an empty file has no first line and makes the
    ''' index throw.
    ''' </summary>
    Private Sub tsmiScenRemAllHdrComments_Click(sender As System.Object, e As System.EventArgs) Handles tsmiScenRemAllHdrComments.Click
        Dim intCountOfAllKeyFiles As Int16 = 0
        Dim intCountOfAllAffectedFiles As Int16 = 0
        For Each sFle As String In IO.Directory.GetFiles(pModelDir, "*._*", SearchOption.AllDirectories)
            intCountOfAllKeyFiles += 1
            Dim allLns() As String = IO.File.ReadAllLines(sFle)
            Dim lstReWrite As List(Of String) = allLns.ToList
            If lstReWrite(0).StartsWith("; Scenario:") Then
                intCountOfAllAffectedFiles += 1
                lstReWrite.RemoveAt(0)
                If lstReWrite(0).StartsWith("; Saved on") Then lstReWrite.RemoveAt(0)
            End If

            'rewrite
            IO.File.WriteAllLines(sFle, lstReWrite.ToArray)
        Next
        MessageBox.Show("Scanned " & intCountOfAllKeyFiles.ToString.Trim & " Scenario files" & vbLf & _
                        "  -" & intCountOfAllAffectedFiles.ToString.Trim & " Of the files had scenario header comments removed.")
    End Sub

    Private Sub tmsiFixLineEndingsInWkFiles_Click(sender As System.Object, e As System.EventArgs) Handles tmsiFixLineEndingsInWkFiles.Click
        Dim intCountOfAllKeyFiles As Int16 = 0
        Dim intCountOfAllAffectedFiles As Int16 = 0
        For Each sFle As String In IO.Directory.GetFiles(pModelDir, "*.*", SearchOption.AllDirectories)
            ' Underscores are removed from the extension before the lookup, e.g. "._con" becomes
            ' ".con". Only files with no CRLF at all are converted, so a file with mixed endings
            ' is left alone; e.g. "a\nb\n" becomes "a\r\nb\r\n".
            If pWkCoreFileExt.Contains(IO.Path.GetExtension(sFle).ToLower.Replace("_", "")) Then
                intCountOfAllKeyFiles += 1
                Dim allLns As String = IO.File.ReadAllText(sFle)
                If allLns.Contains(vbCrLf) = False Then
                    intCountOfAllAffectedFiles += 1
                    IO.File.WriteAllText(sFle, allLns.Replace(vbLf, vbCrLf))
                End If
            End If
        Next
        MessageBox.Show("Scanned " & intCountOfAllKeyFiles.ToString.Trim & " Woodstock files" & vbLf & _
                        "  -" & intCountOfAllAffectedFiles.ToString.Trim & " Of the files had Line Endings Fixed to {CRLF}.")
    End Sub

    ''' <summary>
    ''' Copies into sEdDirSpatial the top-level source files whose names contain the ecodistrict
    ''' number, the _ed_ .prg scripts, six Settings subfolders and, optionally, the base and supp
    ''' folders. Returns True even when the source folder is missing and nothing is copied.
    ''' </summary>
    Private Function edSpatialFileTransfer(ByVal sEd As String, ByVal sEdDirSpatial As String, ByVal pModelDirSpatialTLB As String, _
                                           ByVal bIncludeSpatialReferenceLayerFiles As Boolean) As Boolean
        'As part of an ecodistrict sub model one should be able to build an ecodistrict model using only the materials within the sub-directory
        'avoiding the need to link back to a higher tier supporting model.
        If Directory.Exists(pModelDirSpatialTLB) Then
            If Directory.Exists(sEdDirSpatial) Then
                System.IO.Directory.Delete(sEdDirSpatial, True)
                Threading.Thread.Sleep(100) 'make thread sleep for .1s to ensure all folders & files are deleted
            End If
            System.IO.Directory.CreateDirectory(sEdDirSpatial)

            'Transfer the shapefiles belonging to the current ecodistrict
            '---------------------------------------------------------------------
            For Each file In System.IO.Directory.GetFiles(pModelDirSpatialTLB)
                ' The test is on the file name, so folder names holding the number select nothing.
                If IO.Path.GetFileName(file).Contains(sEd) Then
                    ' The number is a plain substring, so ecodistrict 5 also picks up names
                    ' holding 15 or 50. The _ed_ scripts copied by the next branch include the one
                    ' that edCreateStandAdjustedYieldFormulation_ShpUpdT15 later runs from this
                    ' folder.
                    IO.File.Copy(file, sEdDirSpatial & "\" & IO.Path.GetFileName(file))
                ElseIf Path.GetExtension(file) = ".prg" AndAlso IO.Path.GetFileName(file).StartsWith("_ed_") Then
                    'Transfer anything that is a program that starts with _ed_ as these are tools supporting the ecod building process...
                    IO.File.Copy(file, sEdDirSpatial & "\" & IO.Path.GetFileName(file))
                End If
            Next

            'Transfer Special \Settings Materials
            '---------------------------------------------------------------------
            'FieldOrders, Legends, Scripts, Scenarios\Stanley, Scenarios\SpSim and Exports directories
            For Each drn In New String() {"FieldOrders", "Legends", "Scripts", "Scenarios\Stanley", "Scenarios\SpSim", "Exports"}
                ' Missing Settings subfolders are skipped; only files directly inside each one are
                ' copied, not nested folders.
                If Directory.Exists(pModelDirSpatialTLB & "\Settings\" & drn) Then
                    Dim siDRN As String = sEdDirSpatial & "\Settings\" & drn
                    System.IO.Directory.CreateDirectory(siDRN)
                    For Each file In System.IO.Directory.GetFiles(pModelDirSpatialTLB & "\Settings\" & drn)
                        IO.File.Copy(file, siDRN & "\" & IO.Path.GetFileName(file))
                    Next
                End If
            Next

            ' Base and supp are taken from the parent of the source folder, e.g.
            ' model\Spatial\base; CopyDirectory throws if either one is missing.
            If bIncludeSpatialReferenceLayerFiles = True Then
                'Copy BASE directory
                My.Computer.FileSystem.CopyDirectory(pModelDirSpatialTLB.Substring(0, pModelDirSpatialTLB.LastIndexOf("\")) & "\base", sEdDirSpatial & "\base")
                'Copy SUPP directory
                My.Computer.FileSystem.CopyDirectory(pModelDirSpatialTLB.Substring(0, pModelDirSpatialTLB.LastIndexOf("\")) & "\supp", sEdDirSpatial & "\supp")
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Copies each listed model file into the sub-model folder, preferring a scenario copy when one
    ''' exists, then edits the copy by file type so that it holds only the current ecodistrict.
    ''' Returns True whatever was copied.
    ''' </summary>
    Private Function edNonSpatialFileTransfer(ByVal sEd As String, ByVal sEdModelDir As String, ByVal sEdScen As String) As Boolean
        '-----------------------------------------------------------------------------------------------
        'Create list of applicable Woodstock file extentions
        '-----------------------------------------------------------------------------------------------
        Dim pWkFleExt As New List(Of String)
        With pWkFleExt
            .Add(".pri")
            .Add(".run")
            .Add(".con")
            .Add(".are")
            .Add(".lan")
            .Add(".lif")
            .Add(".act")
            .Add(".rgm")
            .Add(".trn")
            .Add(".yld")
            .Add(".out")
            .Add(".gra")
            .Add(".rep")
            .Add(".seq")
            .Add(".lps")
            .Add(".opt")
            .Add(".maps")
            ' These two entries are suffixes rather than extensions: with model red they copy
            ' red64.dll and red64_DllTestApp.exe. Splitting on "." gives "dll" and "exe", which
            ' match no Case, so both are copied unchanged.
            .Add("64.dll")
            .Add("64_DllTestApp.exe")

        End With
        '-----------------------------------------------------------------------------------------------

        For Each sFleExt As String In pWkFleExt
            '-------------------------------------------------------------------------------------------
            'Populate File Special Source Variables(ie origin file exists check ect..)
            Dim sFleToCopy As String = ""
            Dim sModelFle As String = (pModelDir) & "\" & (pModelName) & (sFleExt)
            ' The scenario form swaps each dot for "._", so ".pri" looks for red._pri and "64.dll"
            ' looks for red64._dll.
            Dim sScenFle As String = (pModelDir) & "\Scenarios\" & (sEdScen) & "\" & (pModelName) & (sFleExt).Replace(".", "._")
            If File.Exists(sScenFle) Then
                sFleToCopy = sScenFle
            Else
                sFleToCopy = sModelFle
            End If
            ' The destination keeps the root naming, so a scenario source red._pri arrives as
            ' red.pri.
            Dim sDstFle As String = sEdModelDir & "\" & pModelName & sFleExt

            'Check if file exists in root or scenario directory and then copy....
            '-------------------------------------------------------------------------------------------
            If File.Exists(sFleToCopy) Then
                'copy file
                IO.File.Copy(sFleToCopy, sDstFle)
                System.Threading.Thread.Sleep(50)
                'Conditionally modify file to work within ED-level environment

                Select Case sFleExt.Split(".")(1)
                    ' The key is the text after the first dot of the list entry, so ".pri" selects
                    ' "pri"; types with no matching Case, such as lif or out, are copied as they
                    ' are.
                    Case "pri" 'Add ecodistrict header to the pri file
                        '---------------------------------------------------------------------------
                        Dim allLnsOtherFle As String = IO.File.ReadAllText(sDstFle)
                        ' A two-line header naming the ecodistrict and today's date is placed
                        ' before the original text.
                        allLnsOtherFle = "; Ecodistrict " & sEd & " Sub-Model (created " & Now.ToShortDateString & ")" & vbCrLf & _
                                         ";" & New String("-", 50) & vbCrLf & vbCrLf & _
                                         allLnsOtherFle
                        IO.File.WriteAllText(sDstFle, allLnsOtherFle)
                        '---------------------------------------------------------------------------

                    Case "run" 'Turn Off Compression In ED RUNS to allow for user flexibility
                        '---------------------------------------------------------------------------
                        Dim allLnsRun As String = IO.File.ReadAllText(sDstFle)
                        ' Only occurrences preceded by a space are commented out, and the appended
                        ' note marks the change.
                        allLnsRun = allLnsRun.Replace(" *COMPRESSTIME", " ;*COMPRESSTIME   ;ECOD Change: turn off for more flexibility")
                        IO.File.WriteAllText(sDstFle, allLnsRun)
                        '---------------------------------------------------------------------------

                    Case "act" 'This is to update the current voluntary retentions removed and adjusted to HrvCls>=1 to account for FSC Stewardship(May 2011)
                        '---------------------------------------------------------------------------
                        Dim allLnsAct() As String = IO.File.ReadAllLines(sDstFle)
                        For i As Integer = 0 To allLnsAct.Length - 1
                            ' Every line holding the exact text "yHrvCls >= 10" gets a lower bound
                            ' of 1 plus a trailing note; other spacings are not matched.
                            If allLnsAct(i).Contains("yHrvCls >= 10") = True Then allLnsAct(i) = allLnsAct(i).Replace("yHrvCls >= 10", "yHrvCls >= 1") & "  ;ECOD Change: HrvCls from >=10 to >=1"
                        Next
                        IO.File.WriteAllLines(sDstFle, allLnsAct)
                        '---------------------------------------------------------------------------

                    Case "rgm" 'Remove prescriptions not occuring in current Ecodistrict
                        '-----------------------------------------------------------------------
                        Dim allLnsRgm() As String = IO.File.ReadAllLines(sDstFle)
                        ' Lines are copied into a new list so that whole prescription blocks can
                        ' be dropped.
                        Dim nallLnsRgm As New List(Of String)
                        'SPECIAL WARNING: THESE LINES ARE LINE SPECIFIC AND NEED ADAPTING IF THE REGIME FILE LAYOUT CHANGES!!!!
                        For i As Integer = 0 To allLnsRgm.Length - 1
                            If allLnsRgm(i).Contains("yHrvCls >= 10") = True Then allLnsRgm(i) = allLnsRgm(i).Replace("yHrvCls >= 10", "yHrvCls >= 1") & "  ;ECOD Change: HrvCls from >=10 to >=1"
                            ' A three-line banner is written just before each regime line starting
                            ' "*REGIME rPB".
                            If allLnsRgm(i).Trim.StartsWith("*REGIME rPB") Then
                                nallLnsRgm.Add(";" & New String("-", 50))
                                nallLnsRgm.Add(";ECOD Change: removed any rx not in ED" & sEd)
                                nallLnsRgm.Add(";" & New String("-", 50))
                            End If
                            ' A prescription block is read as a comment line, then a
                            ' "*PRESCRIPTION P" line, then a line whose second space-separated
                            ' token lists the ecodistricts, and it ends at the next blank line. If
                            ' that token does not contain the ecodistrict number, the comment and
                            ' the whole block are skipped. A block with no such token is kept.
                            If allLnsRgm(i).StartsWith(";") AndAlso i + 2 < allLnsRgm.Length AndAlso allLnsRgm(i + 1).StartsWith("*PRESCRIPTION P") AndAlso allLnsRgm(i + 2).Trim.Split(" ").Length > 1 AndAlso allLnsRgm(i + 2).Trim.Split(" ")(1).Contains(sEd) = False Then
                                'Skip to the end of the current prescription....
                                i += 1
                                ' Walks from the *PRESCRIPTION line to the first blank line;
                                ' stepping back one lets the For's Next land on that blank line.
                                ' E.g. comment at index 10, block at 11 to 14, blank at 15: i ends
                                ' at 14 and the loop resumes at 15.
                                While i < allLnsRgm.Length AndAlso allLnsRgm(i).Trim.Length > 0
                                    i += 1
                                End While
                                i -= 1
                            ElseIf allLnsRgm(i).Trim <> "" OrElse nallLnsRgm.Last.Trim <> "" Then 'Two blank lines cannot follow each other
                                nallLnsRgm.Add(allLnsRgm(i))
                            End If
                        Next
                        IO.File.WriteAllLines(sDstFle, nallLnsRgm.ToArray)
                        '---------------------------------------------------------------------------

                    Case "maps" 'Point the map file at the ecodistrict spatial directory
                        '---------------------------------------------------------------------------
                        Dim allLnsMaps() As String = IO.File.ReadAllLines(sDstFle)
                        For i As Integer = 0 To allLnsMaps.Length - 1
                            ' Any line mentioning *SHAPEFILELOCATION is replaced whole so it
                            ' points at the sub-model's own spatial folder; the ecodistrict line
                            ' shapefile reference goes to the per-ecodistrict file, e.g.
                            ' ecodistrict 5 gives elc_ecod\elc_ecod5_line.shp.
                            If allLnsMaps(i).Contains("*SHAPEFILELOCATION") Then
                                allLnsMaps(i) = "*SHAPEFILELOCATION .\spatial\"
                            ElseIf allLnsMaps(i).Contains(".\spatial\base\elc_ecod_line.shp") Then
                                allLnsMaps(i) = allLnsMaps(i).Replace("elc_ecod_line.shp", "elc_ecod\elc_ecod" & sEd & "_line.shp")
                            End If
                        Next
                        IO.File.WriteAllLines(sDstFle, allLnsMaps)
                        '---------------------------------------------------------------------------

                    Case "are", "seq", "lps" 'Remove all records not in the current ecodistrict
                        '---------------------------------------------------------------------------
                        Dim allLnsFltr() As String = IO.File.ReadAllLines(sDstFle)
                        ' A line survives only if it is non-blank, holds none of the four marker
                        ' texts (compared in upper case), and is either a comment or contains "ED"
                        ' plus the number. Since this is a substring test, ED5 also keeps ED51
                        ' lines. If nothing survives, the header write below has no first line and
                        ' throws.
                        allLnsFltr = allLnsFltr.Where(Function(iLn) iLn.Trim.Length > 0 AndAlso _
                                                                    Not iLn.ToUpper.Contains("x_DEATH".ToUpper) AndAlso _
                                                                    Not iLn.ToUpper.Contains(";* Constraint".ToUpper) AndAlso _
                                                                    Not iLn.ToUpper.Contains("_LOWERLIMIT".ToUpper) AndAlso _
                                                                    Not iLn.ToUpper.Contains(";* Mosek Log file".ToUpper) AndAlso _
                                                                    (iLn.Trim.Substring(0, 1) = ";" Or iLn.ToUpper.Contains("ED" & sEd))).ToArray
                        ' The header is packed into the first kept line with CRLFs, so
                        ' WriteAllLines writes it ahead of that line.
                        allLnsFltr(0) = "; Ecodistrict " & sEd & " Sub-Model Change: Removed all records not in current ecodistrict" & vbCrLf & _
                                        ";" & New String("-", 50) & vbCrLf & vbCrLf & _
                                        allLnsFltr(0)
                        IO.File.WriteAllLines(sDstFle, allLnsFltr)
                        '---------------------------------------------------------------------------

                    Case "lan"
                        '---------------------------------------------------------------------------
                        '---------------------------------------------------------------------------
                    Case "yld"
                        '---------------------------------------------------------------------------
                        '---------------------------------------------------------------------------
                    Case "con"
                        '---------------------------------------------------------------------------
                        Dim allLnsCon() As String = IO.File.ReadAllLines(sDstFle)
                        Dim nallLnsCon As New List(Of String)
                        'SPECIAL WARNING: THESE LINES ARE LINE SPECIFIC AND NEED ADAPTING IF THE CONSTANTS FILE LAYOUT CHANGES!!!!
                        Dim lnTrim As String
                        For i As Integer = 0 To allLnsCon.Length - 1
                            lnTrim = allLnsCon(i).Trim
                            ' In a non-comment line, a run of TradeOff% lines for other
                            ' ecodistricts is skipped by advancing i; the first line that is not
                            ' such a line is the one kept, and the For resumes from there.
                            If lnTrim <> "" AndAlso lnTrim.StartsWith(";") = False Then
                                'Extract Operability Constraint Retentions or NSR for the current ecodistrict.....
                                While i < allLnsCon.Length AndAlso allLnsCon(i).Contains("-->TradeOff%") AndAlso (allLnsCon(i).Contains("ED" & sEd) = False)
                                    i += 1
                                End While

                                ' The opEDs test uses lnTrim, taken from the line where the scan
                                ' started, while the rewrite targets line i after any skip. An
                                ' opEDs line keeps only its first token, plus EDn when it mentions
                                ' the number; e.g. "  opEDs ED3 ED5" gives "  opEDs ED5" for 5 and
                                ' "  opEDs " for 4.
                                If lnTrim.Contains("opEDs ") Then
                                    allLnsCon(i) = "  " + lnTrim.Split(" ")(0) + " " + IIf(allLnsCon(i).Contains(sEd), "ED" & sEd, "")
                                ElseIf lnTrim.Contains("opDwaEDs ") Then
                                    allLnsCon(i) = "  " + lnTrim.Split(" ")(0) + " " + IIf(allLnsCon(i).Contains(sEd), "ED" & sEd, "")
                                End If
                            End If
                            ' The guard is needed because the skip can run past the last line;
                            ' nothing is then added for that pass.
                            If i < allLnsCon.Length Then nallLnsCon.Add(allLnsCon(i))
                        Next
                        IO.File.WriteAllLines(sDstFle, nallLnsCon.ToArray)
                        '----------------------------------------------------------------------------------------------------------------
                        '----------------------------------------------------------------------------------------------------------------
                    Case "gra"
                        '----------------------------------------------------------------------------------------------------------------
                        Dim allLnsGra As String = IO.File.ReadAllText(sDstFle)
                        ' The fixed FOREACH list is replaced by a reference to the ecodistrict's
                        ' own group, e.g. #opED5EUs for ecodistrict 5; other FOREACH lines are
                        ' untouched.
                        allLnsGra = allLnsGra.Replace("FOREACH XX IN(NDRGAP,NDRIFR,NDRFRQ)", "FOREACH XX IN(#opED" & sEd & "EUs)")
                        IO.File.WriteAllText(sDstFle, allLnsGra)
                        '----------------------------------------------------------------------------------------------------------------
                    Case "opt"
                End Select

            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Builds a flat array: the category, the weight, then one name per output and unit in the form
    ''' output(unit), outputs outer and units inner. E.g. GrowingStock, 999, the two units and
    ''' OOGSVSPBFBYMU give GrowingStock, 999, OOGSVSPBFBYMU(CRNLICPHP), OOGSVSPBFBYMU(CRNUNLICE).
    ''' edOptReformat reads index 0 as the key prefix and index 1 as the penalty.
    ''' </summary>
    Private Function edOptReformat_JoinOutMUs(ByVal iCategory As String, ByVal iWt As Integer, ByVal iMUs() As String, ByVal iOuts As String) As String()
        Dim tmpStrList As String = Nothing
        tmpStrList = iCategory & "," & iWt.ToString.Trim
        For Each iOut In iOuts.Split(",")
            For Each iMU In iMUs
                tmpStrList &= "," & iOut & "(" & iMU & ")"
            Next
        Next
        Return Split(tmpStrList, ",")
    End Function

    ''' <summary>
    ''' Returns the rewritten .opt lines and, when bPeriodWeightedPenalties is set, also rewrites the .con file in
    ''' place. Without the report CSV the result is an empty array.
    ''' </summary>
    Private Function edOptReformat(ByVal optFileName As String, ByVal optRepFileName As String) As String()
        Dim allLns As New List(Of String)

        ' Fixed on, so the period-weighted branch below runs and the .con is rewritten whenever
        ' the report exists.
        Dim bPeriodWeightedPenalties As Boolean = True
        'True --> Constraints reformulated with period-weighted penalty constants (added to the con file)
        'False --> Constraints reformulated with the fixed weight of their category

        '----------------------------------------------------------------------------------------------------------------
        'Reformat Constraints in OPT report...
        '----------------------------------------------------------------------------------------------------------------
        If File.Exists(optRepFileName) Then
            'Contruct Lists that hold harvest target mgt unit names, constraint names:
            '-----------------------------------------------------------------------------------------------------------
            Dim MuParams() As String = {"CRNLICPHP", "CRNUNLICE"}
            ' Seven category arrays; a report row is used when its first field, upper-cased,
            ' equals one of their entries.
            Dim iMoose() As String = edOptReformat_JoinOutMUs("Moose", 999, MuParams, _
                                                        "OAHVVHBYMUWMOOSE,OAHVVSBYMUWMOOSE,OAHVVSPBFBYMUWMOOSE," & _
                                                        "OAHVVHBYMUNMOOSE,OAHVVSBYMUNMOOSE,OAHVVSPBFBYMUNMOOSE")

            Dim iPhp() As String = edOptReformat_JoinOutMUs("PphSppHabitat", 999, MuParams, _
                                                        "OHABBARREDOWLFLB,OHABPILPECKERFLB," & _
                                                        "OHABWWCROSSFLB,OHABBBPECKERFLB")

            Dim iHv() As String = edOptReformat_JoinOutMUs("HarvVol", 99999, MuParams, _
                                                        "OAHVVHBYMUSF,OAHVVSBYMUSF,OAHVVSPBFBYMUSF")
            Dim iGs() As String = edOptReformat_JoinOutMUs("GrowingStock", 999, MuParams, "OOGSVSPBFBYMU")
            Dim iHa() As String = edOptReformat_JoinOutMUs("HarvArea", 999, MuParams, _
                                                        "OHVACCCHABYMUSF,OHVACCTHABYMUSF," & _
                                                        "OHVACSHHABYMUSF,OHVACSLHABYMUSF,OHVACSCHABYMUSF")
            Dim iSiAr() As String = edOptReformat_JoinOutMUs("SilvArea", 999, MuParams, _
                                                        "OHVACECHABYMUSF,OHVACPLHABYMUSF,OHVACPTHABYMUSF")
            Dim iSil() As String = edOptReformat_JoinOutMUs("SilvCost", 9999, MuParams, "OSILVCOSTSFONOPHBYMU")
            '-----------------------------------------------------------------------------------------------------------

            Dim cOptReportConstrains As New Dictionary(Of String, String)

            'Read OPT Report File: Extract Constraints and add to dictionary as formulated below for:
            '---------------------------------------------------------------------------------------------
            'Harvest volume targets,
            'Moose Harvest volume targets,
            'PHP(BarredOwl,PileatedWoodpecker,WhiteWingCrossBill,BlackedBackedWoodpecker)
            'Growing stock, harvest area, silviculture area and silviculture cost targets
            '----------------------------------------------------------------------------------------------
            For Each fleln In System.IO.File.ReadAllLines(optRepFileName)
                ' Fields are split on commas with double quotes as qualifiers; field 0 is the
                ' constraint name and fields 2 to 21 are the twenty period values.
                Dim flelnArray() As String = pCSV.SplitWithQualifiers(fleln, ",", """", False)

                For Each a In {iMoose, iPhp, iHv, iGs, iHa, iSiAr, iSil}
                    If Array.IndexOf(a, flelnArray(0).ToUpper) >= 0 Then
                        'Create and store the reformatted constraint keyed by category[0] and constraint name
                        Dim tmpStrX As String = ""
                        For i As Integer = 2 To 21 '2 to 21 as these are the respective columns with harvest target percentages
                            ' Each value goes through Val and "#0", so it becomes a whole number;
                            ' e.g. 12.6 and a blank give 13 and 0, joined as "13,0".
                            tmpStrX += IIf(tmpStrX = "", "", ",") + Format(Val(flelnArray(i)), "#0")
                        Next
                        Dim cOptReportFrmtdCnst As String = ""
                        cOptReportFrmtdCnst &= "[c1]FOREACH XY IN(" & tmpStrX & ")" & vbCrLf
                        If bPeriodWeightedPenalties Then
                            ' For the GrowingStock row OOGSVSPBFBYMU(CRNLICPHP) this builds "
                            ' OOGSVSPBFBYMU(CRNLICPHP) = XY  XY.REC..XY.REC
                            ' _GOAL(OOGSVSPBFBYMUCRNLICPHPXY.REC .COMMA #Penalty999pXY.REC .COMMA
                            ' #Penalty999pXY.REC)". The goal name drops the parentheses, and the
                            ' penalty constant is chosen by the category weight.
                            cOptReportFrmtdCnst &= "[c1]  " & flelnArray(0) & " = XY  XY.REC.." & _
                                                "XY.REC " & "_GOAL(" & flelnArray(0).Replace("(", "").Replace(")", "") & _
                                                "XY.REC .COMMA #Penalty" & a(1) & "pXY.REC .COMMA " & _
                                                "#Penalty" & a(1) & "pXY.REC)" & vbCrLf
                        Else
                            cOptReportFrmtdCnst &= "[c1]  " & flelnArray(0) & " = XY  XY.REC.." & _
                                                "XY.REC " & "_GOAL(" & flelnArray(0).Replace("(", "").Replace(")", "") & _
                                                "XY.REC .COMMA " & a(1) & " .COMMA " & a(1) & ")" & vbCrLf
                        End If
                        cOptReportFrmtdCnst &= "[c1]ENDFOR"
                        ' Keys take the form category|NAME, upper-cased; a name that appears twice
                        ' in the report makes Add throw.
                        cOptReportConstrains.Add(a(0) & "|" & flelnArray(0).Trim.ToUpper, cOptReportFrmtdCnst)
                    End If
                Next
            Next

            If bPeriodWeightedPenalties Then
                ' The .con sits beside the .opt under the same base name.
                Dim iconPthStr As String = IO.Path.ChangeExtension(optFileName, ".con")
                Dim arConFle() As String = System.IO.File.ReadAllLines(iconPthStr)
                Dim lnFleCon As New List(Of String)
                For iCon As Integer = 0 To arConFle.Length - 1
                    lnFleCon.Add(arConFle(iCon))
                    ' The penalty table is inserted after the line sitting just above a ";-----"
                    ' line that is followed by the "; EBM Target Percents By NDR" header, so it
                    ' lands before that section. The bound keeps both look-ahead lines inside the
                    ' file.
                    If iCon < (arConFle.Length - 3) AndAlso arConFle(iCon + 1).StartsWith(";-----") AndAlso arConFle(iCon + 2).StartsWith("; EBM Target Percents By NDR") Then
                        ' Within each family the value drops by a factor of ten after period 4 and
                        ' again after period 9; e.g. Penalty999p1 to p4 are 999, p5 to p9 are 99
                        ' and p10 to p20 are 9. The family name matches the category weight used
                        ' in the constraint text.
                        Dim ncar As String = ";--------------------------------------------" & vbCrLf & _
                                             "; Penalty Values Weighted to first 4 periods " & vbCrLf & _
                                             "; -99999                                     " & vbCrLf & _
                                             "; -9999                                      " & vbCrLf & _
                                             "; -999                                       " & vbCrLf & _
                                             ";--------------------------------------------" & vbCrLf & _
                                             "  Penalty99999p1  99999" & vbCrLf & _
                                             "  Penalty99999p2  99999" & vbCrLf & _
                                             "  Penalty99999p3  99999" & vbCrLf & _
                                             "  Penalty99999p4  99999" & vbCrLf & _
                                             "  Penalty99999p5  9999 " & vbCrLf & _
                                             "  Penalty99999p6  9999 " & vbCrLf & _
                                             "  Penalty99999p7  9999 " & vbCrLf & _
                                             "  Penalty99999p8  9999 " & vbCrLf & _
                                             "  Penalty99999p9  9999 " & vbCrLf & _
                                             "  Penalty99999p10 999  " & vbCrLf & _
                                             "  Penalty99999p11 999  " & vbCrLf & _
                                             "  Penalty99999p12 999  " & vbCrLf & _
                                             "  Penalty99999p13 999  " & vbCrLf & _
                                             "  Penalty99999p14 999  " & vbCrLf & _
                                             "  Penalty99999p15 999  " & vbCrLf & _
                                             "  Penalty99999p16 999  " & vbCrLf & _
                                             "  Penalty99999p17 999  " & vbCrLf & _
                                             "  Penalty99999p18 999  " & vbCrLf & _
                                             "  Penalty99999p19 999  " & vbCrLf & _
                                             "  Penalty99999p20 999  " & vbCrLf & _
                                             "                       " & vbCrLf & _
                                             "  Penalty9999p1  9999  " & vbCrLf & _
                                             "  Penalty9999p2  9999  " & vbCrLf & _
                                             "  Penalty9999p3  9999  " & vbCrLf & _
                                             "  Penalty9999p4  9999  " & vbCrLf & _
                                             "  Penalty9999p5  999   " & vbCrLf & _
                                             "  Penalty9999p6  999   " & vbCrLf & _
                                             "  Penalty9999p7  999   " & vbCrLf & _
                                             "  Penalty9999p8  999   " & vbCrLf & _
                                             "  Penalty9999p9  999   " & vbCrLf & _
                                             "  Penalty9999p10 99    " & vbCrLf & _
                                             "  Penalty9999p11 99    " & vbCrLf & _
                                             "  Penalty9999p12 99    " & vbCrLf & _
                                             "  Penalty9999p13 99    " & vbCrLf & _
                                             "  Penalty9999p14 99    " & vbCrLf & _
                                             "  Penalty9999p15 99    " & vbCrLf & _
                                             "  Penalty9999p16 99    " & vbCrLf & _
                                             "  Penalty9999p17 99    " & vbCrLf & _
                                             "  Penalty9999p18 99    " & vbCrLf & _
                                             "  Penalty9999p19 99    " & vbCrLf & _
                                             "  Penalty9999p20 99    " & vbCrLf & _
                                             "                       " & vbCrLf & _
                                             "  Penalty999p1  999    " & vbCrLf & _
                                             "  Penalty999p2  999    " & vbCrLf & _
                                             "  Penalty999p3  999    " & vbCrLf & _
                                             "  Penalty999p4  999    " & vbCrLf & _
                                             "  Penalty999p5  99     " & vbCrLf & _
                                             "  Penalty999p6  99     " & vbCrLf & _
                                             "  Penalty999p7  99     " & vbCrLf & _
                                             "  Penalty999p8  99     " & vbCrLf & _
                                             "  Penalty999p9  99     " & vbCrLf & _
                                             "  Penalty999p10 9      " & vbCrLf & _
                                             "  Penalty999p11 9      " & vbCrLf & _
                                             "  Penalty999p12 9      " & vbCrLf & _
                                             "  Penalty999p13 9      " & vbCrLf & _
                                             "  Penalty999p14 9      " & vbCrLf & _
                                             "  Penalty999p15 9      " & vbCrLf & _
                                             "  Penalty999p16 9      " & vbCrLf & _
                                             "  Penalty999p17 9      " & vbCrLf & _
                                             "  Penalty999p18 9      " & vbCrLf & _
                                             "  Penalty999p19 9      " & vbCrLf & _
                                             "  Penalty999p20 9      " & vbCrLf
                        ' The whole table is one list entry with embedded CRLFs, and WriteAllLines
                        ' writes it out as many lines.
                        lnFleCon.Add(ncar)
                    End If
                Next
                ' The .con is rewritten in place, so running this again on the same .con adds a
                ' second table if the header still matches.
                IO.File.WriteAllLines(iconPthStr, lnFleCon.ToArray)
            End If

            'OUTPUT REFORMATTED CONSTRAINTS INTO THE *.OPT FILE AT THE RESPECTIVE CONSTRAINT HEADERS
            '---------------------------------------------------------------------------------------------------------------
            'Moose: HARDWOOD,SOFTWOOD,SPRUCEFIR
            'PHP(BarredOwl,PileatedWoodpecker,WhiteWingCrossBill,BlackedBackedWoodpecker)
            'HarvVol(BY SpruceFir,HARDWOOD, SOFTWOOD),
            'GrowingStock(SpruceFir),
            'Harvest Area (by Rx)
            'Silviculture Cost
            '=======================================================================================================================================

            'Edit Optimization File for information....
            '=======================================================================================================================================
            Dim blnConMuAv As Boolean = False
            ' One flag per section: it is set when the section header is met and cleared at the
            ' section's end marker. Inside a section, any non-blank line not starting with ";" is
            ' commented out with a ";.;" prefix, and at the end marker the matching report
            ' constraints are inserted before the marker line.
            Dim blnConPhp As Boolean = False
            Dim blnConHvTg As Boolean = False
            Dim blnConGsTg As Boolean = False
            Dim blnConSilvCost As Boolean = False
            Dim blnConSilvArTg As Boolean = False
            Dim allOptLnsRep() = System.IO.File.ReadAllLines(optFileName)
            For iLn As Integer = 0 To allOptLnsRep.Length - 1
                Dim curLn As String = allOptLnsRep(iLn)
                ' Scenario header lines are dropped wherever they appear.
                If (curLn.Contains("; Scenario: ") = True Or curLn.Contains("; Saved on") = True) Then
                    'Do not re-add these lines....they are no longer valid if saved from the optimizer...
                ElseIf curLn.Trim.Length = 0 Then
                    allLns.Add(curLn)
                ElseIf curLn.Trim.StartsWith("_MAX") Then
                    ' The original maximise objectives are commented out; the *CONSTRAINTS branch
                    ' adds a penalty-minimising objective in their place.
                    allLns.Add(";.;" & curLn)
                ElseIf curLn.Trim.StartsWith("*CONSTRAINTS") Then
                    'initial call of constraints in OPT file
                    If allLns(allLns.Count - 1).Trim = "" And allLns(allLns.Count - 2).Trim = "" Then allLns.RemoveAt(allLns.Count - 1)
                    ' When the last two kept lines are blank, one is removed first, so the new
                    ' objective follows at most one blank line and goes just before *CONSTRAINTS.
                    allLns.Add(" ;*********************************************************************************************")
                    allLns.Add(" ;Manually change objective for ecodistrict model")
                    allLns.Add("   _MIN _PENALTY(_ALL) 1.._LENGTH")
                    allLns.Add(" ;*********************************************************************************************")
                    allLns.Add("")
                    allLns.Add("")
                    allLns.Add(curLn)
                ElseIf curLn.Trim.StartsWith(";Moose") Then
                    blnConMuAv = True
                    allLns.Add(curLn)
                ElseIf blnConMuAv = True Then
                    ' The moose section ends at the ;Deer heading, and its twelve rows, six per
                    ' unit, go in before that heading.
                    If curLn.Trim.StartsWith(";Deer") Then
                        blnConMuAv = False
                        ' Only the first key is tested; the other eleven are read directly, so a
                        ' report that holds the tested row but lacks another listed row makes the
                        ' lookup throw.
                        If cOptReportConstrains.ContainsKey("Moose|OAHVVHBYMUWMOOSE(CRNLICPHP)") = True Then
                            If allLns(allLns.Count - 1).Trim = "" And allLns(allLns.Count - 2).Trim = "" Then allLns.RemoveAt(allLns.Count - 1)
                            allLns.Add("    ;*********************************************************************************************")
                            allLns.Add("    ;Manually Stay below ecodistrict MCA harvest targets from higher level model")
                            allLns.Add("      ;HARDWOOD")
                            ' [c1] becomes eight spaces, which indents each FOREACH block under
                            ' the section's headings.
                            allLns.Add(cOptReportConstrains("Moose|OAHVVHBYMUWMOOSE(CRNLICPHP)").Replace("[c1]", "        "))
                            allLns.Add(cOptReportConstrains("Moose|OAHVVHBYMUNMOOSE(CRNLICPHP)").Replace("[c1]", "        "))
                            allLns.Add("      ;SOFTWOOD")
                            allLns.Add(cOptReportConstrains("Moose|OAHVVSBYMUWMOOSE(CRNLICPHP)").Replace("[c1]", "        "))
                            allLns.Add(cOptReportConstrains("Moose|OAHVVSBYMUNMOOSE(CRNLICPHP)").Replace("[c1]", "        "))
                            allLns.Add("      ;SPRUCEFIR")
                            allLns.Add(cOptReportConstrains("Moose|OAHVVSPBFBYMUWMOOSE(CRNLICPHP)").Replace("[c1]", "        "))
                            allLns.Add(cOptReportConstrains("Moose|OAHVVSPBFBYMUNMOOSE(CRNLICPHP)").Replace("[c1]", "        "))
                            allLns.Add("      ;HARDWOOD")
                            allLns.Add(cOptReportConstrains("Moose|OAHVVHBYMUWMOOSE(CRNUNLICE)").Replace("[c1]", "        "))
                            allLns.Add(cOptReportConstrains("Moose|OAHVVHBYMUNMOOSE(CRNUNLICE)").Replace("[c1]", "        "))
                            allLns.Add("      ;SOFTWOOD")
                            allLns.Add(cOptReportConstrains("Moose|OAHVVSBYMUWMOOSE(CRNUNLICE)").Replace("[c1]", "        "))
                            allLns.Add(cOptReportConstrains("Moose|OAHVVSBYMUNMOOSE(CRNUNLICE)").Replace("[c1]", "        "))
                            allLns.Add("      ;SPRUCEFIR")
                            allLns.Add(cOptReportConstrains("Moose|OAHVVSPBFBYMUWMOOSE(CRNUNLICE)").Replace("[c1]", "        "))
                            allLns.Add(cOptReportConstrains("Moose|OAHVVSPBFBYMUNMOOSE(CRNUNLICE)").Replace("[c1]", "        "))
                            allLns.Add("    ;*********************************************************************************************")
                            allLns.Add("")
                            allLns.Add("")
                        End If
                        allLns.Add(curLn)
                    ElseIf curLn.Trim.Length > 0 And curLn.Trim.StartsWith(";") = False Then
                        allLns.Add(";.;" & curLn)
                    Else
                        allLns.Add(curLn)
                    End If
                ElseIf curLn.Trim.StartsWith(";PHP Habitat constraints") Then
                    blnConPhp = True
                    allLns.Add(curLn)
                ElseIf blnConPhp = True Then
                    If curLn.Trim.StartsWith("{XXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXXX}") Then
                        blnConPhp = False
                        ' The habitat section ends at a line of braces; the four habitat rows are
                        ' inserted for the CRNLICPHP unit only.
                        If cOptReportConstrains.ContainsKey("PphSppHabitat|OHABBARREDOWLFLB(CRNLICPHP)") = True Then
                            If allLns(allLns.Count - 1).Trim = "" And allLns(allLns.Count - 2).Trim = "" Then allLns.RemoveAt(allLns.Count - 1)
                            allLns.Add("    ;*********************************************************************************************")
                            allLns.Add("    ;Manually Stay at ecodistrict indicator target levels from higher level model")
                            allLns.Add("      ;BARRED OWL")
                            allLns.Add(cOptReportConstrains("PphSppHabitat|OHABBARREDOWLFLB(CRNLICPHP)").Replace("[c1]", "        "))
                            allLns.Add("      ;PILEATED WOODPECKER")
                            allLns.Add(cOptReportConstrains("PphSppHabitat|OHABPILPECKERFLB(CRNLICPHP)").Replace("[c1]", "        "))
                            allLns.Add("      ;WHITE WING CROSSBILL")
                            allLns.Add(cOptReportConstrains("PphSppHabitat|OHABWWCROSSFLB(CRNLICPHP)").Replace("[c1]", "        "))
                            allLns.Add("      ;BLACKED BACKED WOODPECKER")
                            allLns.Add(cOptReportConstrains("PphSppHabitat|OHABBBPECKERFLB(CRNLICPHP)").Replace("[c1]", "        "))
                            allLns.Add("    ;*********************************************************************************************")
                            allLns.Add("")
                            allLns.Add("")
                        End If
                        allLns.Add(curLn)
                    ElseIf curLn.Trim.Length > 0 And curLn.Trim.StartsWith(";") = False Then
                        allLns.Add(";.;" & curLn)
                    Else
                        allLns.Add(curLn)
                    End If
                ElseIf curLn.Trim.StartsWith(";Longterm Flow Policy") Then
                    blnConHvTg = True
                    allLns.Add(curLn)
                ElseIf blnConHvTg = True Then
                    ' The harvest volume section ends at ";Fiber Sustainability", and six rows,
                    ' three per unit, go in before it.
                    If curLn.Trim.StartsWith(";Fiber Sustainability") Then
                        blnConHvTg = False

                        If cOptReportConstrains.ContainsKey("HarvVol|OAHVVHBYMUSF(CRNLICPHP)") = True Then
                            If allLns(allLns.Count - 1).Trim = "" And allLns(allLns.Count - 2).Trim = "" Then allLns.RemoveAt(allLns.Count - 1)
                            allLns.Add("    ;*********************************************************************************************")
                            allLns.Add("    ;Manually Stay at ecodistrict harvest target levels from higher level model")
                            allLns.Add("      ;HARDWOOD")
                            allLns.Add(cOptReportConstrains("HarvVol|OAHVVHBYMUSF(CRNLICPHP)").Replace("[c1]", "        "))
                            allLns.Add("      ;SOFTWOOD")
                            allLns.Add(cOptReportConstrains("HarvVol|OAHVVSBYMUSF(CRNLICPHP)").Replace("[c1]", "        "))
                            allLns.Add("      ;SPRUCEFIR")
                            allLns.Add(cOptReportConstrains("HarvVol|OAHVVSPBFBYMUSF(CRNLICPHP)").Replace("[c1]", "        "))
                            allLns.Add("      ;HARDWOOD")
                            allLns.Add(cOptReportConstrains("HarvVol|OAHVVHBYMUSF(CRNUNLICE)").Replace("[c1]", "        "))
                            allLns.Add("      ;SOFTWOOD")
                            allLns.Add(cOptReportConstrains("HarvVol|OAHVVSBYMUSF(CRNUNLICE)").Replace("[c1]", "        "))
                            allLns.Add("      ;SPRUCEFIR")
                            allLns.Add(cOptReportConstrains("HarvVol|OAHVVSPBFBYMUSF(CRNUNLICE)").Replace("[c1]", "        "))
                            allLns.Add("    ;*********************************************************************************************")
                            allLns.Add("")
                            allLns.Add("")
                        End If
                        allLns.Add(curLn)
                        ' The growing stock section has no header of its own: it begins right
                        ' after the Fiber Sustainability line and runs until ";Plantation
                        ' Management Scenario Control". iGs is never Nothing, so this flag alone
                        ' decides that branch.
                        blnConGsTg = True
                    ElseIf curLn.Trim.Length > 0 And curLn.Trim.StartsWith(";") = False Then
                        allLns.Add(";.;" & curLn)
                    Else
                        allLns.Add(curLn)
                    End If
                ElseIf blnConGsTg And iGs IsNot Nothing Then
                    If curLn.Trim.StartsWith(";Plantation Management Scenario Control") Then
                        blnConGsTg = False
                        If cOptReportConstrains.ContainsKey("GrowingStock|OOGSVSPBFBYMU(CRNLICPHP)") = True Then
                            If allLns(allLns.Count - 1).Trim = "" And allLns(allLns.Count - 2).Trim = "" Then allLns.RemoveAt(allLns.Count - 1)
                            allLns.Add("    ;*********************************************************************************************")
                            allLns.Add("    ;Manually Stay at ecodistrict growing stock target levels from higher level model")
                            allLns.Add("      ;CRNLICPHP")
                            allLns.Add(cOptReportConstrains("GrowingStock|OOGSVSPBFBYMU(CRNLICPHP)").Replace("[c1]", "        "))
                            allLns.Add("      ;CRNUNLICE")
                            allLns.Add(cOptReportConstrains("GrowingStock|OOGSVSPBFBYMU(CRNUNLICE)").Replace("[c1]", "        "))
                            allLns.Add("    ;*********************************************************************************************")
                            allLns.Add("")
                            allLns.Add("")
                        End If
                        allLns.Add(curLn)
                    ElseIf curLn.Trim.Length > 0 And curLn.Trim.StartsWith(";") = False Then
                        allLns.Add(";.;" & curLn)
                    Else
                        allLns.Add(curLn)
                    End If

                ElseIf curLn.Trim.StartsWith(";Treatment Levels: Activity Sequential Flow Control") Then
                    ' This section holds several sub-headings; the harvest or silviculture area
                    ' rows for each listed sub-heading are inserted before it, and the section
                    ' closes at the next line starting ";Treatment Levels:".
                    blnConSilvArTg = True
                    allLns.Add(curLn)
                ElseIf blnConSilvArTg = True Then
                    If curLn.Trim.StartsWith(";Treatment Levels:") Then
                        blnConSilvArTg = False
                        allLns.Add(curLn)
                    ElseIf curLn.Trim.StartsWith(";Early Competition Control in Natural Stands") Then
                        If cOptReportConstrains.ContainsKey("HarvArea|OHVACCCHABYMUSF(CRNLICPHP)") = True Then
                            ' Here only one trailing blank line is dropped, so the block takes the
                            ' place of the blank line above the sub-heading.
                            If allLns(allLns.Count - 1).Trim = "" Then allLns.RemoveAt(allLns.Count - 1)
                            allLns.Add("    ;*********************************************************************************************")
                            allLns.Add("    ;Manually Stay at ecodistrict CC Harvest target area levels from higher level model")
                            allLns.Add("      ;CRNLICPHP")
                            allLns.Add(cOptReportConstrains("HarvArea|OHVACCCHABYMUSF(CRNLICPHP)").Replace("[c1]", "        "))
                            allLns.Add("      ;CRNUNLICE")
                            allLns.Add(cOptReportConstrains("HarvArea|OHVACCCHABYMUSF(CRNUNLICE)").Replace("[c1]", "        "))
                            allLns.Add("    ;*********************************************************************************************")
                            allLns.Add("")
                        End If
                        allLns.Add(curLn)
                    ElseIf curLn.Trim.StartsWith(";Planting") Then
                        If cOptReportConstrains.ContainsKey("SilvArea|OHVACECHABYMUSF(CRNLICPHP)") = True Then
                            If allLns(allLns.Count - 1).Trim = "" Then allLns.RemoveAt(allLns.Count - 1)
                            allLns.Add("    ;*********************************************************************************************")
                            allLns.Add("    ;Manually Stay at ecodistrict EC silviculture target area levels from higher level model")
                            allLns.Add("      ;CRNLICPHP")
                            allLns.Add(cOptReportConstrains("SilvArea|OHVACECHABYMUSF(CRNLICPHP)").Replace("[c1]", "        "))
                            allLns.Add("      ;CRNUNLICE")
                            allLns.Add(cOptReportConstrains("SilvArea|OHVACECHABYMUSF(CRNUNLICE)").Replace("[c1]", "        "))
                            allLns.Add("    ;*********************************************************************************************")
                            allLns.Add("")
                        End If
                        allLns.Add(curLn)
                    ElseIf curLn.Trim.StartsWith(";Precommercial Thinning") Then
                        If cOptReportConstrains.ContainsKey("SilvArea|OHVACPLHABYMUSF(CRNLICPHP)") = True Then
                            If allLns(allLns.Count - 1).Trim = "" Then allLns.RemoveAt(allLns.Count - 1)
                            allLns.Add("    ;*********************************************************************************************")
                            allLns.Add("    ;Manually Stay at ecodistrict PL silviculture target area levels from higher level model")
                            allLns.Add("      ;CRNLICPHP")
                            allLns.Add(cOptReportConstrains("SilvArea|OHVACPLHABYMUSF(CRNLICPHP)").Replace("[c1]", "        "))
                            allLns.Add("      ;CRNUNLICE")
                            allLns.Add(cOptReportConstrains("SilvArea|OHVACPLHABYMUSF(CRNUNLICE)").Replace("[c1]", "        "))
                            allLns.Add("    ;*********************************************************************************************")
                            allLns.Add("")
                        End If
                        allLns.Add(curLn)
                    ElseIf curLn.Trim.StartsWith(";Commercial Thinning") Then
                        If cOptReportConstrains.ContainsKey("SilvArea|OHVACPTHABYMUSF(CRNLICPHP)") = True Then
                            If allLns(allLns.Count - 1).Trim = "" Then allLns.RemoveAt(allLns.Count - 1)
                            allLns.Add("    ;*********************************************************************************************")
                            allLns.Add("    ;Manually Stay at ecodistrict PT silviculture target area levels from higher level model")
                            allLns.Add("      ;CRNLICPHP")
                            allLns.Add(cOptReportConstrains("SilvArea|OHVACPTHABYMUSF(CRNLICPHP)").Replace("[c1]", "        "))
                            allLns.Add("      ;CRNUNLICE")
                            allLns.Add(cOptReportConstrains("SilvArea|OHVACPTHABYMUSF(CRNUNLICE)").Replace("[c1]", "        "))
                            allLns.Add("    ;*********************************************************************************************")
                            allLns.Add("")
                        End If
                        allLns.Add(curLn)
                    ElseIf curLn.Trim.StartsWith(";Selection Harvest") Then
                        If cOptReportConstrains.ContainsKey("HarvArea|OHVACCTHABYMUSF(CRNLICPHP)") = True Then
                            If allLns(allLns.Count - 1).Trim = "" Then allLns.RemoveAt(allLns.Count - 1)
                            allLns.Add("    ;*********************************************************************************************")
                            allLns.Add("    ;Manually Stay at ecodistrict CT Harvest target area levels from higher level model")
                            allLns.Add("      ;CRNLICPHP")
                            allLns.Add(cOptReportConstrains("HarvArea|OHVACCTHABYMUSF(CRNLICPHP)").Replace("[c1]", "        "))
                            allLns.Add("      ;CRNUNLICE")
                            allLns.Add(cOptReportConstrains("HarvArea|OHVACCTHABYMUSF(CRNUNLICE)").Replace("[c1]", "        "))
                            allLns.Add("    ;*********************************************************************************************")
                            allLns.Add("")
                        End If
                        allLns.Add(curLn)
                    ElseIf curLn.Trim.StartsWith(";Shelterwood Harvest Initial Entry") Then
                        If cOptReportConstrains.ContainsKey("HarvArea|OHVACSHHABYMUSF(CRNLICPHP)") = True Then
                            If allLns(allLns.Count - 1).Trim = "" Then allLns.RemoveAt(allLns.Count - 1)
                            allLns.Add("    ;*********************************************************************************************")
                            allLns.Add("    ;Manually Stay at ecodistrict SH Harvest target area levels from higher level model")
                            allLns.Add("      ;CRNLICPHP")
                            allLns.Add(cOptReportConstrains("HarvArea|OHVACSHHABYMUSF(CRNLICPHP)").Replace("[c1]", "        "))
                            allLns.Add("      ;CRNUNLICE")
                            allLns.Add(cOptReportConstrains("HarvArea|OHVACSHHABYMUSF(CRNUNLICE)").Replace("[c1]", "        "))
                            allLns.Add("    ;*********************************************************************************************")
                            allLns.Add("")
                        End If
                        allLns.Add(curLn)
                    ElseIf curLn.Trim.StartsWith(";Mixedwood Partial Harvest: Initial Softwood Removal") Then
                        If cOptReportConstrains.ContainsKey("HarvArea|OHVACSLHABYMUSF(CRNLICPHP)") = True Then
                            If allLns(allLns.Count - 1).Trim = "" Then allLns.RemoveAt(allLns.Count - 1)
                            allLns.Add("    ;*********************************************************************************************")
                            allLns.Add("    ;Manually Stay at ecodistrict SL Harvest target area levels from higher level model")
                            allLns.Add("      ;CRNLICPHP")
                            allLns.Add(cOptReportConstrains("HarvArea|OHVACSLHABYMUSF(CRNLICPHP)").Replace("[c1]", "        "))
                            allLns.Add("      ;CRNUNLICE")
                            allLns.Add(cOptReportConstrains("HarvArea|OHVACSLHABYMUSF(CRNUNLICE)").Replace("[c1]", "        "))
                            allLns.Add("    ;*********************************************************************************************")
                            allLns.Add("")
                        End If
                        allLns.Add(curLn)
                    ElseIf curLn.Trim.ToUpper.StartsWith("ENDFOR") Then
                        ' At ENDFOR the SC area block is inserted, and the ENDFOR itself is then
                        ' commented out like the other code lines.
                        If cOptReportConstrains.ContainsKey("HarvArea|OHVACSCHABYMUSF(CRNLICPHP)") = True Then
                            If allLns(allLns.Count - 1).Trim = "" Then allLns.RemoveAt(allLns.Count - 1)
                            allLns.Add("    ;*********************************************************************************************")
                            allLns.Add("    ;Manually Stay at ecodistrict SC Harvest target area levels from higher level model")
                            allLns.Add("      ;CRNLICPHP")
                            allLns.Add(cOptReportConstrains("HarvArea|OHVACSCHABYMUSF(CRNLICPHP)").Replace("[c1]", "        "))
                            allLns.Add("      ;CRNUNLICE")
                            allLns.Add(cOptReportConstrains("HarvArea|OHVACSCHABYMUSF(CRNUNLICE)").Replace("[c1]", "        "))
                            allLns.Add("    ;*********************************************************************************************")
                            allLns.Add("")
                        End If
                        allLns.Add(";.;" & curLn)
                    Else
                        If curLn.Trim.Length > 0 And curLn.Trim.StartsWith(";") = False Then
                            allLns.Add(";.;" & curLn)
                        Else
                            allLns.Add(curLn)
                        End If
                    End If
                ElseIf curLn.Trim.StartsWith(";Fixed Budget") Then
                    ' The silviculture cost section runs from ";Fixed Budget" to ";Fixed Area
                    ' Control".
                    blnConSilvCost = True
                    allLns.Add(curLn)
                ElseIf blnConSilvCost = True Then
                    If curLn.Trim.StartsWith(";Fixed Area Control") Then
                        blnConSilvCost = False
                        If cOptReportConstrains.ContainsKey("SilvCost|OSILVCOSTSFONOPHBYMU(CRNLICPHP)") = True Then
                            If allLns(allLns.Count - 1).Trim = "" And allLns(allLns.Count - 2).Trim = "" Then allLns.RemoveAt(allLns.Count - 1)
                            allLns.Add("    ;*********************************************************************************************")
                            allLns.Add("    ;Manually Stay at ecodistrict silviculture cost target levels from higher level model")
                            allLns.Add("      ;CRNLICPHP")
                            allLns.Add(cOptReportConstrains("SilvCost|OSILVCOSTSFONOPHBYMU(CRNLICPHP)").Replace("[c1]", "        "))
                            allLns.Add("      ;CRNUNLICE")
                            allLns.Add(cOptReportConstrains("SilvCost|OSILVCOSTSFONOPHBYMU(CRNUNLICE)").Replace("[c1]", "        "))
                            allLns.Add("    ;*********************************************************************************************")
                            allLns.Add("")
                            allLns.Add("")
                        End If
                        allLns.Add(curLn)
                    ElseIf curLn.Trim.Length > 0 And curLn.Trim.StartsWith(";") = False Then
                        allLns.Add(";.;" & curLn)
                    Else
                        allLns.Add(curLn)
                    End If
                Else
                    ' Lines outside every section pass through unchanged.
                    allLns.Add(curLn)
                End If
            Next
        End If
        Return allLns.ToArray
    End Function

    ''' <summary>
    ''' Copies the sub-model's .opt and .seq into scenario i000_OrigRegionResult in scenario (._)
    ''' form, before later steps change them. File.Copy does not overwrite, so an existing copy
    ''' makes it throw; a freshly built sub-model folder has none.
    ''' </summary>
    Private Function edCreateScenarioOrigionalBaseResults(ByVal sEdDir As String) As Boolean
        Dim sModelScenDir As String = sEdDir & "\Scenarios\i000_OrigRegionResult"
        Directory.CreateDirectory(sModelScenDir)
        If File.Exists(sEdDir & "\" & pModelName & ".opt") Then File.Copy(sEdDir & "\" & pModelName & ".opt", sModelScenDir & "\" & pModelName & "._opt")
        If File.Exists(sEdDir & "\" & pModelName & ".seq") Then File.Copy(sEdDir & "\" & pModelName & ".seq", sModelScenDir & "\" & pModelName & "._seq")
    End Function

    ''' <summary>
    ''' Returns fixed settings sections for the sub-model's .cfg; only the last-scenario path
    ''' varies, and it is built from sEdDirSpatial.
    ''' </summary>
    Private Function edCfgCreate(ByVal sEdDirSpatial As String) As String()
        Dim loadFile As New List(Of String)
        'Create model specific CFG file
        loadFile.Add("")
        'Default Valuse
        loadFile.Add("[DefaultPolygon]")
        loadFile.Add("Color=223,223,223")
        loadFile.Add("LineColor=126,126,126")
        loadFile.Add("DetailLevel=50")
        loadFile.Add("HideOutlineIf=25")
        loadFile.Add("LineWidth=0")
        loadFile.Add("PointWidth=5")
        loadFile.Add("")
        'Default Hidden Reference Layers (hide all reference layers)
        loadFile.Add("[HiddenReferenceLayers]")
        loadFile.Add("xprvnpl")
        loadFile.Add("xprvwgn")
        loadFile.Add("xnsroads_ls2")
        loadFile.Add("xnsroads_ls1")
        loadFile.Add("TFM_Roads")
        loadFile.Add("xecod_line")
        loadFile.Add("php_districts")
        loadFile.Add("xMoosePatchs")
        loadFile.Add("xMartenPatchs")
        loadFile.Add("xDWAs")
        loadFile.Add("")
        'Default LQ History 
        loadFile.Add("[ShapefileQueryBuilderform1History]")
        loadFile.Add("Cut_period >= 1")
        loadFile.Add("T2_flb = 'Y'")
        loadFile.Add("T2_flb = 'Y' and Theme11 = 'NOEXCL' and Theme12 = 'NOEXCL'")
        loadFile.Add("")
        loadFile.Add("[ShapefileViewform1]")
        loadFile.Add("ShowUserToolbar=NO")
        loadFile.Add("ShowRasterEditToolbar=NO")
        loadFile.Add("ShowQuickLegends=YES")
        loadFile.Add("")
        'Default Shapefile Tools Location:
        loadFile.Add("[ShapefilesToolsForm]")
        loadFile.Add("DockParentName=ShapefileViewform1")
        loadFile.Add("DockSiteName=Panel3")
        loadFile.Add("")
        'Default STANLEY Return results..
        loadFile.Add("[StanleyMainForm1]")
        loadFile.Add("MultipleSolutions=NO")
        loadFile.Add("DisableStanleyRedraw=NO")
        loadFile.Add("KeepInoperableInSOlution=NO")
        loadFile.Add("MultiplePercent=0.9")
        loadFile.Add("MultipleDecimals=0")
        loadFile.Add("ReportsInWordFormat=NO")
        loadFile.Add("CreateGpatfile=NO")
        ' Points at a scenario file in the Settings scenario folder that edSpatialFileTransfer
        ' copies into the sub-model.
        loadFile.Add("LastScenario=" & sEdDirSpatial & "\Settings\Scenarios\Stanley\BASE_P1234D1_SPBF3HW2OS1_A40P40_MIN1MAX200.spf5")
        loadFile.Add("StopCount=60")
        loadFile.Add("DontStop=YES")
        loadFile.Add("StopAfterTime=NO")
        loadFile.Add("StopAfterCount=NO")
        loadFile.Add("ShapefileIntegrityCheck=NO")
        loadFile.Add("StopWhenthisClose=0")
        loadFile.Add("StopWhenClose=NO")
        loadFile.Add("CheckBox1=NO")
        loadFile.Add("")
        Return loadFile.ToArray
    End Function

    ''' <summary>
    ''' Turns graphics off in the sub-model's .run, runs the model executable on the .pri and blocks
    ''' until it exits, then turns graphics back on. Returns False when starting or waiting throws,
    ''' and the .run then keeps graphics off.
    ''' </summary>
    Private Function edRunWoodstockModel(ByVal sEdModelDir As String) As Boolean
        'Disable graphics in the run file for the model run....
        Dim pRunStr As String = File.ReadAllText(sEdModelDir & "\" & pModelName & ".run")
        If pRunStr.Contains("*GRAPHICS ON") = True Then
            pRunStr = pRunStr.Replace("*GRAPHICS ON", "*GRAPHICS OFF")
        End If
        File.WriteAllText(sEdModelDir & "\" & pModelName & ".run", pRunStr)

        'RUN Ecodistrict Model
        '-------------------------------------------------------------------------
        Dim pWkPath As String = "C:\Remsoft\Ver2017.01\WK64.exe"
        ' The executable path is fixed here rather than taken from the installs listed at load.
        Dim Info As New ProcessStartInfo(pWkPath)
        Info.WorkingDirectory = sEdModelDir
        ' The working folder and the quoted .pri path both point at the sub-model, so the run
        ' writes its outputs, including the CSV that edOptReformat reads, into that folder.
        Info.Arguments = """" & sEdModelDir & "\" & pModelName & ".pri"" "
        Dim Program As New Process
        Program.StartInfo = Info
        Try
            Program.Start()
            Program.WaitForExit()

            'Re-enable graphics....
            pRunStr = File.ReadAllText(sEdModelDir & "\" & pModelName & ".run")
            If pRunStr.Contains("*GRAPHICS OFF") = True Then
                pRunStr = pRunStr.Replace("*GRAPHICS OFF", "*GRAPHICS ON")
            End If
            File.WriteAllText(sEdModelDir & "\" & pModelName & ".run", pRunStr)

        Catch ex As Exception
            Try
                ' Kill may itself throw when the process never started, and that error is ignored.
                Program.Kill()
            Catch
            End Try
            MsgBox("RunFail[" & ex.Message & "]")
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Runs the _ed_ theme-15 script from the sub-model's spatial folder with a fixed-path
    ''' executable, waits for it, then deletes the .fxp file left beside the script. Returns False
    ''' and shows a message box when either file is missing or the run throws.
    ''' </summary>
    Private Function edCreateStandAdjustedYieldFormulation_ShpUpdT15(ByVal sEd As String, ByVal sEdDir As String) As Boolean
        'ACCESSORY FUNCTION FOR edCreateStandAdjustedYieldFormulation: runs the VFP script updating shapefile theme 15

        Dim iVFP8execPath As String = "C:\Program Files (x86)\Microsoft Visual FoxPro 8\VFP8.exe"
        ' The script is in this folder because edSpatialFileTransfer copies every _ed_ .prg.
        Dim iVFPsctPath As String = sEdDir & "\spatial\_ed_updateth15withstandadjcodes.prg"

        If File.Exists(iVFP8execPath) = True AndAlso File.Exists(iVFPsctPath) = True Then
            Try
                Dim Program As New Process
                Program.StartInfo.FileName = iVFP8execPath
                Program.StartInfo.Arguments = iVFPsctPath
                Program.StartInfo.WindowStyle = ProcessWindowStyle.Normal 'here you can set your own parameters
                Program.StartInfo.RedirectStandardOutput = False
                Program.Start()
                Program.WaitForExit()
                If File.Exists(iVFPsctPath.ToLower.Replace(".prg", ".fxp")) = True Then File.Delete(iVFPsctPath.Replace(".prg", ".fxp"))
                Return True
            Catch ex As Exception
                MessageBox.Show("Unable to run VFP script process...Shapefile Theme15 was unable to be updated!")
                Return False
            End Try
        Else
            MessageBox.Show("Unable to find VFP prg\exe file...Shapefile Theme15 was unable to be updated!")
            Return False
        End If
    End Function

    ''' <summary>
    ''' File order matters: the .are pass collects the codes that the .lan and .yld passes need, and
    ''' each file is backed up before it is rewritten.
    ''' </summary>
    Private Function edCreateStandAdjustedYieldFormulation(ByVal sEd As String, ByVal sEdDir As String) As Boolean
        'REQUIRED FUNCTIONS: edCreateStandAdjustedYieldFormulation_ShpUpdT15
        '----------------------------------------------------------------------------------------------------------
        'Saves the original ED model files into scenario directories, then rewrites the .are, .lan, .yld and .seq
        'files so the ecodistrict model uses stand adjusted yields.
        '----------------------------------------------------------------------------------------------------------

        'VARIABLE INITIALIZATION FOR THIS PROCESS-------------------------------------
        Dim iEdScenDir As String = sEdDir & "\Scenarios\i000_OrigRegionResult"
        ' j000_NoStandAdjYields receives the pre-change copies of all four files;
        ' i000_OrigRegionResult receives the .are, .lan and .yld.
        Dim jEdScenNewDir As String = sEdDir & "\Scenarios\j000_NoStandAdjYields"
        Directory.CreateDirectory(jEdScenNewDir)

        'List of unique stand adjusted yield codes collected from the .are file
        '-------------------------------------------------------------------------------------
        Dim iStandAdjYldProcCodes As New List(Of String)
        '-------------------------------------------------------------------------------------

        'This loop will go through and process the files and rewrite them
        For Each sFleExt As String In {"are", "lan", "yld", "seq"}
            '-------------------------------------------------------
            Dim sEdFle As String = sEdDir & "\" & pModelName & "." & sFleExt
            Dim arEdFle As String = iEdScenDir & "\" & pModelName & "._" & sFleExt
            Dim jEdFle As String = jEdScenNewDir & "\" & pModelName & "._" & sFleExt
            '-------------------------------------------------------
            If System.IO.File.Exists(sEdFle) = True Then
                System.IO.File.Copy(sEdFle, jEdFle)
                ' The .seq is not copied to i000 because edCreateScenarioOrigionalBaseResults
                ' already put a ._seq there, and File.Copy without overwrite would throw.
                If sFleExt <> "opt" And sFleExt <> "seq" Then System.IO.File.Copy(sEdFle, arEdFle)

                If sFleExt = "are" Then
                    'Replace theme 15 of area records with their stand adjusted yield code and collect the unique codes
                    Dim allLnsAre As New List(Of String)

                    For Each iFleLn As String In System.IO.File.ReadAllLines(sEdFle)
                        ' Qualifying records start with *A, carry an AAUnit note that is not X,
                        ' and are not marked CutPeriod=1.
                        If iFleLn.Trim.StartsWith("*A") AndAlso iFleLn.Contains(";AAUnit=") AndAlso iFleLn.Trim.EndsWith(";AAUnit=X") = False AndAlso iFleLn.Contains(";CutPeriod=1") = False Then
                            Dim ariFleLn() As String = iFleLn.Split(" ")
                            ' The code is the text after the last ";", minus "AAUnit=", with dots
                            ' turned into x; e.g. "BS60BF40........120030045" becomes
                            ' "BS60BF40xxxxxxxx120030045".
                            Dim tmpaverstandadjacode As String = iFleLn.Split(";").Last.Replace("AAUnit=", "").Trim.Replace(".", "x")
                            ' Only 25-character codes are used; the code replaces space-separated
                            ' token 15 of the record, counting *A as token 0.
                            If tmpaverstandadjacode.Length = 25 Then
                                ariFleLn(15) = tmpaverstandadjacode
                                iFleLn = String.Join(" ", ariFleLn)
                                ' Each code is collected once, in first-seen order, for the .lan
                                ' and shapefile steps.
                                If Not iStandAdjYldProcCodes.Contains(tmpaverstandadjacode) Then
                                    iStandAdjYldProcCodes.Add(tmpaverstandadjacode)
                                End If
                            End If
                        End If

                        allLnsAre.Add(iFleLn)
                    Next
                    System.IO.File.WriteAllLines(sEdFle, allLnsAre.ToArray)
                End If

                If sFleExt = "lan" Then
                    'Re-Write theme 15 in the Ecodistrict LAN File with the stand adjusted yield codes
                    If iStandAdjYldProcCodes IsNot Nothing AndAlso iStandAdjYldProcCodes.Count > 0 Then
                        Dim allLnsLan As String() = System.IO.File.ReadAllLines(sEdFle)

                        Dim allNewStandAdjCodeRules As New List(Of String)

                        ' Maps the two-letter species codes in a stand code to two-digit numbers;
                        ' xx, from blank slots, maps to 00. A code that is not in this table makes
                        ' the lookup throw.
                        Dim dict_lcSP As New Dictionary(Of String, String)
                        dict_lcSP.Add("xx", "00")
                        dict_lcSP.Add("RS", "01")
                        dict_lcSP.Add("BS", "02")
                        dict_lcSP.Add("WS", "03")
                        dict_lcSP.Add("BF", "04")
                        dict_lcSP.Add("WP", "05")
                        dict_lcSP.Add("RP", "06")
                        dict_lcSP.Add("EH", "07")
                        dict_lcSP.Add("TL", "08")
                        dict_lcSP.Add("RM", "09")
                        dict_lcSP.Add("WB", "10")
                        dict_lcSP.Add("XA", "11")
                        dict_lcSP.Add("SM", "12")
                        dict_lcSP.Add("BE", "13")
                        dict_lcSP.Add("YB", "14")
                        dict_lcSP.Add("RO", "15")

                        For lnno As Integer = 0 To allLnsLan.Length - 1
                            '   xxxx                           _INDEX(sp1=00,sp1p=00, sp2=00,sp2p=00, sp3=00,sp3p=00, sp4=00,sp4p=00,   swvol=000,hwvol=000,  age=00)
                            'The X attribute four lines below the theme 15 header is replaced by the list of stand adjusted yield codes
                            '---------------------------------------------------------------------------------------------------------------
                            If lnno > 3 AndAlso allLnsLan(lnno - 4).Trim.StartsWith("*THEME {15") = True AndAlso allLnsLan(lnno).Trim.StartsWith("X") = True Then
                                '-----------------------------------------------------------------------------------------------------------
                                allNewStandAdjCodeRules.Add("  X                           _INDEX(sp1=00,sp1p=00, sp2=00,sp2p=00, sp3=00,sp3p=00, sp4=00,sp4p=00,   swvol=000,hwvol=000,  age=00)")
                                ' The original X line is replaced by a template X line and a count
                                ' note, followed by one line per code.
                                allNewStandAdjCodeRules.Add("  ;-------Added " & iStandAdjYldProcCodes.Count.ToString.Trim & " Unique Stand Adjustment Codes")
                                For Each iStandAdjYldCodeItem As String In iStandAdjYldProcCodes
                                    ' Each code is cut by position: four species/percent pairs at
                                    ' 0 to 15, then swvol, hwvol and age as three digits each.
                                    ' E.g. BS60BF40xxxxxxxx120030045 gives sp1=02, sp1p=60,
                                    ' sp2=04, sp2p=40, sp3=00, sp3p=00, sp4=00, sp4p=00,
                                    ' swvol=120, hwvol=030, age=045.
                                    Dim iln As String = "  " & iStandAdjYldCodeItem _
                                                        & "   _INDEX(sp1=" & dict_lcSP(iStandAdjYldCodeItem.Substring(0, 2)) & "," _
                                                        & "sp1p=" & iStandAdjYldCodeItem.Substring(2, 2).Replace("xx", "00") & ", " _
                                                        & "sp2=" & dict_lcSP(iStandAdjYldCodeItem.Substring(4, 2)) & "," _
                                                        & "sp2p=" & iStandAdjYldCodeItem.Substring(6, 2).Replace("xx", "00") & ", " _
                                                        & "sp3=" & dict_lcSP(iStandAdjYldCodeItem.Substring(8, 2)) & "," _
                                                        & "sp3p=" & iStandAdjYldCodeItem.Substring(10, 2).Replace("xx", "00") & ", " _
                                                        & "sp4=" & dict_lcSP(iStandAdjYldCodeItem.Substring(12, 2)) & "," _
                                                        & "sp4p=" & iStandAdjYldCodeItem.Substring(14, 2).Replace("xx", "00") & ",   " _
                                                        & "swvol=" & iStandAdjYldCodeItem.Substring(16, 3) & "," _
                                                        & "hwvol=" & iStandAdjYldCodeItem.Substring(19, 3) & ",  " _
                                                        & "age=" & iStandAdjYldCodeItem.Substring(22, 3) & ")"
                                    allNewStandAdjCodeRules.Add(iln)
                                Next
                            Else
                                allNewStandAdjCodeRules.Add(allLnsLan(lnno))
                            End If
                        Next
                        'Before writing update theme 15 of shapefile....
                        If iStandAdjYldProcCodes.count > 0 Then edCreateStandAdjustedYieldFormulation_ShpUpdT15(sEd, sEdDir)
                        ' The shapefile theme update runs before the .lan is written; if it fails
                        ' it only shows a message, and the .lan is still written.
                        System.IO.File.WriteAllLines(sEdFle, allNewStandAdjCodeRules.ToArray)
                    End If
                End If

                If sFleExt = "yld" Then

                    If iStandAdjYldProcCodes IsNot Nothing AndAlso iStandAdjYldProcCodes.Count > 0 Then
                        Dim allLns() As String = System.IO.File.ReadAllLines(sEdFle)
                        Dim allNewLns As New List(Of String)
                        For lnno As Integer = 0 To allLns.Length - 1
                            ' Each yield call through the DLL gets the eleven stand fields added
                            ' before its last ")" and is switched to getyldstandadj; e.g. "...
                            ' getyld(a,b)" becomes "... getyldstandadj(a,b,sp1,sp1p,...,age)".
                            If allLns(lnno).Contains("_DLL(_VARIANT) #CLFMDLL getyld") Then
                                allNewLns.Add(allLns(lnno).Insert(allLns(lnno).LastIndexOf(")") _
                                                          , ",sp1,sp1p,sp2,sp2p,sp3,sp3p,sp4,sp4p,swvol,hwvol,age" _
                                                          ).Replace("getyld", "getyldstandadj"))
                            Else
                                allNewLns.Add(allLns(lnno))
                            End If
                        Next
                        System.IO.File.WriteAllLines(sEdFle, allNewLns.ToArray)

                    End If
                End If

                ' The sub-model's sequence is emptied last; the original remains as ._seq in the
                ' scenario folders that received it.
                If sFleExt = "seq" Then
                    'Replace the seq file with an empty one
                    System.IO.File.WriteAllLines(sEdFle, {";Empty Seq File"})
                End If

                '-------------------------------------------------------
            End If
        Next

        Return True
    End Function

End Class
