' Helpers for the batch-run form that launch the executable at pWkPath, read solver settings and
' result files, and maintain the grids. lfRunMultipleGraphicSection runs the model once per
' section file, rewriting the .pri and .run files around each run and watching CPU time to stop an
' idle process. Appended outputs flow from dgvAppOuts through fLoadAppOutsDictionary into the
' shared gdAppOuts dictionary; sReloadAppendedOutputs adds one dgv column per entry and stores its
' name in the entry, which sLoadOutputs needs when parsing each row's CSV. Other helpers list
' models and scenarios, locate wk32.exe, clean generated files and build parameter lines.
Imports System.IO
Imports FastDBF
Partial Public Class WoodstockBatchRuns
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns Nothing when the graphics_sections folder is missing, holds no .gra files, or every
    ''' section ran. Otherwise it returns the first exception caught while starting or watching a
    ''' run, after that section's files are restored, and later sections are not run. The p and s1
    ''' arguments are reassigned for each section before use, so the values passed in are not read.
    ''' </summary>
    Private Function lfRunMultipleGraphicSection(iModelDir As String, iModelName As String, iScenarioName As String, p As Process, s1 As ProcessStartInfo) As Exception

        Dim lsGraDirName As String = "graphics_sections"
        Dim lsGraDirPath As String = iModelDir & "\" & lsGraDirName

        If Directory.Exists(lsGraDirPath) = True Then
            Dim lsGraPaths As String() = Directory.GetFiles(lsGraDirPath, "*.gra")

            If lsGraPaths.Length > 0 Then
                Dim lsPriFile As String = iModelDir & "\" & iModelName & ".pri"
                Dim lsRunFile As String = iModelDir & "\" & iModelName & ".run"
                Dim lsGraFileTemp As String = iModelName & ".gra"
                Dim lsPriFileTxt As String
                Dim lsRunFileTxt As String
                ' Sections are handled one at a time in the order Directory.GetFiles returns them;
                ' each is copied beside the .pri, run, and removed again before the next one.
                For Each lsGraPath In lsGraPaths
                    Dim lsGraFile As String = System.IO.Path.GetFileName(lsGraPath)
                    Dim lsCopyTo As String = iModelDir & "\" & lsGraFile

                    ' File.Copy does not overwrite, so a leftover copy with the same name is
                    ' deleted first.
                    If File.Exists(lsCopyTo) = True Then
                        File.Delete(lsCopyTo)
                    End If
                    File.Copy(lsGraPath, lsCopyTo)

                    'Modify the Pri File to Point to ThIs gra file
                    lsPriFileTxt = File.ReadAllText(lsPriFile)
                    ' Every occurrence of "<model>.gra" in the .pri is pointed at this section's
                    ' file. The .pri and .run texts read here are written back after the run, so
                    ' both end as they began.
                    File.WriteAllText(lsPriFile, lsPriFileTxt.Replace(lsGraFileTemp, lsGraFile))

                    'Modify the Run File to turn off -Reports On
                    lsRunFileTxt = File.ReadAllText(lsRunFile)
                    ' Only the exact upper-case text "*REPORTS ON" is switched; other spellings
                    ' stay as they are.
                    File.WriteAllText(lsRunFile, lsRunFileTxt.Replace("*REPORTS ON", "*REPORTS OFF"))

                    'building/compiling Build the model
                    s1 = New ProcessStartInfo(pWkPath)
                    s1.WorkingDirectory = iModelDir
                    ' Example: dir C:\m, model forest, scenario s1 gives "C:\m\forest.pri"  /s
                    ' "s1" /buildcompiled . The scenario part is dropped when the name is Nothing
                    ' or empty, since a VB string comparison treats both as equal to Nothing.
                    s1.Arguments = """" & iModelDir & "\" & iModelName & ".pri"" " & IIf(iScenarioName = Nothing, "", " /s """ & iScenarioName & """") & " /buildcompiled "
                    p = New Process
                    p.StartInfo = s1
                    ' A run that fails still has the files restored below before it is returned.
                    Dim lexRunFail As Exception = Nothing
                    Try
                        p.Start()
                        ' The process is added to gaProcessPool once started, and only the failure
                        ' branch below removes it.
                        gaProcessPool.Add(p)
                        If pCpuBelowNormal = True Then p.PriorityClass = ProcessPriorityClass.BelowNormal                  ' Set the Process to use Below Normal Clock Cycle

                        Dim lbGraphSectionFileWait As Boolean = True
                        Dim lndTotalProcessorTimeTemp As Double = 0.0
                        ' Idle watchdog: each pass samples total CPU time, sleeps 5 s and, if the
                        ' time is unchanged, sleeps 15 s more; CPU time still unchanged after
                        ' about 20 s ends the wait and kills the process if alive. Example: CPU at
                        ' 42.0 s at the sample and after both sleeps leads to a kill. A process
                        ' that exits ends the loop at the next pass.
                        While lbGraphSectionFileWait = True

                            If p.HasExited = True Then Exit While

                            lndTotalProcessorTimeTemp = p.TotalProcessorTime.TotalSeconds
                            Threading.Thread.Sleep(5000)

                            If lndTotalProcessorTimeTemp = p.TotalProcessorTime.TotalSeconds Then
                                Threading.Thread.Sleep(15000)

                                If lndTotalProcessorTimeTemp = p.TotalProcessorTime.TotalSeconds Then
                                    If p.HasExited = False Then p.Kill()
                                    lbGraphSectionFileWait = False
                                End If
                            End If
                        End While 'lbGraphSectionFileWait = True
                    Catch ex As Exception
                        ' Kill is wrapped so that a process that never started or has already
                        ' ended does not raise a second exception from inside the handler.
                        Try
                            p.Kill()
                        Catch
                        End Try
                        gaProcessPool.Remove(p)
                        lexRunFail = ex
                    End Try

                    'Modify the Run File to turn -Reports On again
                    File.WriteAllText(lsRunFile, lsRunFileTxt)

                    'Modify the Pri File to Point back to the original gra file
                    File.WriteAllText(lsPriFile, lsPriFileTxt)

                    If File.Exists(lsCopyTo) = True Then
                        File.Delete(lsCopyTo)
                    End If
                    ' The .run and .pri are rewritten with the text read before the run and the
                    ' copy is deleted before any failure is returned, so the next section starts
                    ' from the same files.
                    If lexRunFail IsNot Nothing Then Return lexRunFail
                Next ' lsGraFilePath in lsGraFilePaths
            End If 'lsGraFilePaths.Length > 0
        End If   'Directory.Exists(lsGraDirPath) = True

        Return Nothing
    End Function

    ''' <summary>
    ''' Scans lines in order; the first line containing mosek.exe (any case) that also has -max or
    ''' -min decides. -max is tested first, so a line with both gives "max". A missing file, or no
    ''' such line, gives "max".
    ''' </summary>
    Private Function lfGetMosekObjectiveSenseFromWkBatFile(iBatFile As String) As String
        ' Check the Bat File to Set if the Mosek is MAX or MIN
        If File.Exists(iBatFile) = True Then
            For Each line In File.ReadAllLines(iBatFile)
                If line.ToLower.Contains("mosek.exe") = True Then
                    If line.ToLower.Contains("-max") = True Then
                        Return "max"
                    ElseIf line.ToLower.Contains("-min") = True Then
                        Return "min"
                    End If  ' line.ToLower.Contains("-max or -min") = True
                End If  ' line.ToLower.Contains("mosek.exe") = True
            Next
        End If
        Return "max"    'Default value 
    End Function


    ''' <summary>
    ''' Loops once a second, writing elapsed time as hh:mm:ss, the first eight characters of the
    ''' TimeSpan text (00:01:05.3 gives "00:01:05"), to row rowIdx's status cell for "wkRun" or to
    ''' the main status label for "MainStatusBar"; any other rType only sleeps. Application.DoEvents
    ''' lets the form handle pending messages between ticks. It never returns on its own.
    ''' </summary>
    Private Sub processTimer(rowIdx As Integer, rType As String)
        Dim ldtStartTime = DateTime.Now
        While 1
            Threading.Thread.Sleep(1000)
            Select Case rType
                Case "wkRun"
                    dgv.Rows.Item(rowIdx).Cells("status").Value = "Processing...|" & DateTime.Now.Subtract(ldtStartTime).ToString.Substring(0, 8)
                Case "MainStatusBar"
                    ssMainLabel.Text = "Processing...(Elapsed Time > " & DateTime.Now.Subtract(ldtStartTime).ToString.Substring(0, 8) & ")"
            End Select
            Application.DoEvents()
        End While
    End Sub


    ''' <summary>
    ''' Rebuilds gdAppOuts from the checked rows of dgvAppOuts, replaces the output columns of dgv
    ''' with one column per entry, and refills them from the result files. It must run before
    ''' sLoadOutputs, which looks cells up by the colName set here.
    ''' </summary>
    Private Sub sReloadAppendedOutputs()
        ' Load The Appended Outputs from the PPK File
        gdAppOuts = fLoadAppOutsDictionary()

        Dim laDgvColumnsToRemove As New List(Of DataGridViewColumn)
        For Each c As DataGridViewColumn In dgv.Columns
            ' Every column whose name begins with a lower-case "o" is treated as an output column
            ' and removed, so other dgv columns must not use that prefix.
            If c.Name.Substring(0, 1) = "o" Then laDgvColumnsToRemove.Add(c)
        Next
        For Each c In laDgvColumnsToRemove
            dgv.Columns.Remove(c)
        Next

        ' Add COlumns to DATAGRID VIEW
        For Each k In gdAppOuts.Keys
            ' Names come from the live column count, so they do not collide: with 6 columns left
            ' after removal the first output gets "o6" and the next "o7". The header is the
            ' dictionary key, such as "areasum(1..10)".
            Dim lsColName As String = "o" & dgv.Columns.Count.ToString

            gdAppOuts(k).colName = lsColName 'Save the Col Name in the Dictionary for later reference.
            dgv.Columns.Add(lsColName, k)

            With dgv.Columns(lsColName)
                .HeaderText = k
                .ReadOnly = True
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                .Width = 100
            End With

        Next

        'Load the Output
        sLoadOutputs(dgv.Rows)


    End Sub

    ''' <summary>
    ''' For each given row, builds the result CSV path from the path, model and scenario cells,
    ''' blanks every output cell, then, if the file exists, fills each output from every line
    ''' containing its upper-cased name in double quotes. A later matching line overwrites an
    ''' earlier one.
    ''' </summary>
    Private Sub sLoadOutputs(iRows)
        Dim lsWsSuffix As String = "wscsv"

        For Each dgvRow As DataGridViewRow In iRows
            Dim lsWsCSVPath As String
            Dim lsPath = dgvRow.Cells("path").Value.ToString.Trim
            Dim lsModel = dgvRow.Cells("model").Value.ToString.Trim
            Dim lsScenario = dgvRow.Cells("scenario").Value.ToString.Trim


            If pOutputFileName = lsWsSuffix Then
                ' With a scenario the path becomes "<path>\Scenarios\<scen>\<model>._wscsv", and
                ' without one "<path>\<model>.wscsv". The "." and "_" join to form "._" before the
                ' suffix.
                lsWsCSVPath = lsPath & "\" & IIf(lsScenario = "", "", "Scenarios\" & lsScenario & "\") & lsModel & "." & IIf(lsScenario = "", "", "_") & lsWsSuffix
            Else
                ' Example: path C:\m, scenario s1 and pOutputFileName "out" give
                ' C:\m\Scenarios\s1\out._csv; with no scenario, C:\m\out.csv.
                lsWsCSVPath = lsPath & "\" & IIf(lsScenario = "", "", "Scenarios\" & lsScenario & "\") & pOutputFileName & "." & IIf(lsScenario = "", "", "_") & "csv"
            End If

            ' Clearing all the Outputs from the Rows
            For Each k In gdAppOuts.Keys
                dgvRow.Cells(gdAppOuts.Item(k).colName).Value = ""
            Next


            ' A missing file leaves the row's output cells blank from the clearing above.
            If File.Exists(lsWsCSVPath) = True Then
                For Each lsLine In File.ReadAllLines(lsWsCSVPath)
                    For Each k In gdAppOuts.Keys
                        If lsLine.Contains("""" & gdAppOuts(k).name.ToUpper & """") = True Then     'Get the appropriate
                            Dim ldValue As Double = -1.0
                            Dim laQuto As New List(Of Integer)
                            Dim lsCar As String = ""
                            ' Each double quote resets lsCar, so afterwards it holds only the text
                            ' after the last quote, while laQuto collects every quote position.
                            ' Example: "AREA","Total",5,7,9 leaves lsCar as ",5,7,9".
                            For i = 0 To lsLine.Length - 1
                                If lsLine.Substring(i, 1) = """" Then
                                    laQuto.Add(i)
                                    lsCar = ""
                                Else
                                    lsCar += lsLine.Substring(i, 1)
                                End If
                            Next

                            ' As lsCar begins with the comma after the last quoted field, element
                            ' 0 of the split is empty; lsCarBase of 1 skips it, so period n reads
                            ' element n+1. For ",5,7,9", period 0 is 5 and period 2 is 9.
                            Dim lsaSplit As String() = lsCar.Split(",")
                            ' Quotes 2 and 3 (zero-based) bound the second quoted field, so the
                            ' tooltip is the key and, on a new line, that field with its quotes,
                            ' e.g. "Total"; fewer than four quotes give an empty tooltip. The
                            ' tooltip belongs to the column, so the last row processed sets it.
                            dgv.Columns(gdAppOuts(k).colName).ToolTipText = If(laQuto.Count < 4, "", k & vbCrLf & lsLine.Substring(laQuto.Item(2), laQuto.Item(3) - laQuto.Item(2) + 1))


                            Dim lsCarBase = 1

                            Select Case gdAppOuts(k).stat

                                Case "sum"
                                    Dim liLower As Integer = gdAppOuts(k).perLower
                                    Dim liUpper As Integer = gdAppOuts(k).perUpper
                                    Dim ldSum As Double = 0.0

                                    For i = liLower + lsCarBase To liUpper + lsCarBase
                                        ldSum += Val(lsaSplit(i))
                                    Next

                                    ' Val reads a leading number and gives 0 for text it cannot
                                    ' parse. Example: periods 1..2 of ",5,7,9" with scale 1 sum
                                    ' 7+9 = 16, shown as "16.0".
                                    dgvRow.Cells(gdAppOuts(k).colName).Value = Format((ldSum * gdAppOuts(k).scale), "#,###,##0.0")

                                Case "first"
                                    Dim liLower As Integer = gdAppOuts(k).perLower
                                    Dim ldSum As Double = 0.0

                                    ldSum += Val(lsaSplit(liLower + lsCarBase))

                                    dgvRow.Cells(gdAppOuts(k).colName).Value = Format((ldSum * gdAppOuts(k).scale), "#,###,##0.0")

                                Case "avg"
                                    Dim liLower As Integer = gdAppOuts(k).perLower
                                    Dim liUpper As Integer = gdAppOuts(k).perUpper
                                    Dim ldSum As Double = 0.0

                                    For i = liLower + lsCarBase To liUpper + lsCarBase
                                        ldSum += Val(lsaSplit(i))
                                    Next
                                    ' The sum is divided by the number of periods: for 0..2 of
                                    ' ",5,7,9", (5+7+9)/3 = 7, shown as "7.0".
                                    ldSum /= (liUpper - liLower + 1)

                                    dgvRow.Cells(gdAppOuts(k).colName).Value = Format((ldSum * gdAppOuts(k).scale), "#,###,##0.0")

                                Case "all[]"
                                    Dim liLower As Integer = gdAppOuts(k).perLower
                                    Dim liUpper As Integer = gdAppOuts(k).perUpper
                                    Const lsColSep = ","

                                    Dim lsColumnVal As String = ""

                                    For i = liLower + lsCarBase To liUpper + lsCarBase
                                        ' Each scaled value is kept unformatted and joined by
                                        ' commas: scale 2 over periods 0..1 of ",5,7,9" gives
                                        ' "10,14".
                                        lsColumnVal += IIf(lsColumnVal = "", "", lsColSep) & (Val(lsaSplit(i)) * gdAppOuts(k).scale).ToString.Trim
                                    Next

                                    dgvRow.Cells(gdAppOuts(k).colName).Value = lsColumnVal

                                ' Any stat other than the four exact strings above is averaged
                                ' like avg.
                                Case Else
                                    Dim liLower As Integer = gdAppOuts(k).perLower
                                    Dim liUpper As Integer = gdAppOuts(k).perUpper
                                    Dim ldSum As Double = 0.0

                                    For i = liLower + lsCarBase To liUpper + lsCarBase
                                        ldSum += Val(lsaSplit(i))
                                    Next
                                    ldSum /= (liUpper - liLower + 1)

                                    dgvRow.Cells(gdAppOuts(k).colName).Value = Format((ldSum * gdAppOuts(k).scale), "#,###,##0.0")

                            End Select
                        End If ' If lsLine.Contains(k) = True 
                    Next
                Next

            End If

        Next

    End Sub

    ''' <summary>
    ''' Writes one checked row per gdAppOuts entry into dgvAppOuts in dictionary order, with the
    ''' stat upper-cased; an empty dictionary leaves the grid as it is rather than clearing it.
    ''' </summary>
    Private Sub sLoadAppendedOutputsToDgv()

        If gdAppOuts.Count > 0 Then
            dgvAppOuts.Rows.Clear()

            For Each k As String In gdAppOuts.Keys
                Dim v As psOuts
                v = gdAppOuts(k)

                dgvAppOuts.Rows.Add(New Object() {True, v.name, v.stat.ToUpper.Trim, v.perLower.ToString.Trim, v.perUpper.ToString.Trim, v.scale.ToString.Trim})
            Next
        End If
    End Sub

    ''' <summary>
    ''' Compares the outputs now described by dgvAppOuts with gdAppOuts: a difference in count or
    ''' keys, or in name, stat or period bounds under a shared key, returns True. Scale is neither
    ''' compared nor part of the key, so an edit that changes only the scale returns False.
    ''' </summary>
    Private Function fHasAppOutsChanged() As Boolean

        Dim leTempAppOuts As Dictionary(Of String, psOuts) = fLoadAppOutsDictionary()

        If leTempAppOuts.Count <> gdAppOuts.Count Then Return True    ' Not the Same number of Output

        For Each k In leTempAppOuts.Keys
            If gdAppOuts.ContainsKey(k) = True Then
                If gdAppOuts(k).name <> leTempAppOuts(k).name Then Return True
                If gdAppOuts(k).stat <> leTempAppOuts(k).stat Then Return True
                If gdAppOuts(k).perLower <> leTempAppOuts(k).perLower Then Return True
                If gdAppOuts(k).perUpper <> leTempAppOuts(k).perUpper Then Return True
            Else
                Return True
            End If
        Next
        For Each k In gdAppOuts.Keys
            If leTempAppOuts.ContainsKey(k) = True Then
                If gdAppOuts(k).name <> leTempAppOuts(k).name Then Return True
                If gdAppOuts(k).stat <> leTempAppOuts(k).stat Then Return True
                If gdAppOuts(k).perLower <> leTempAppOuts(k).perLower Then Return True
                If gdAppOuts(k).perUpper <> leTempAppOuts(k).perUpper Then Return True
            Else
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Reads only checked rows. The key joins the lower-cased name, the stat as typed and both
    ''' bounds: name Area, stat sum, bounds 1 and 10 give "areasum(1..10)". Two rows producing the
    ''' same key make Dictionary.Add throw.
    ''' </summary>
    Private Function fLoadAppOutsDictionary() As Dictionary(Of String, psOuts)
        Dim leAppOuts As New Dictionary(Of String, psOuts)
        For Each row As DataGridViewRow In dgvAppOuts.Rows
            If row.Cells("oChk").Value = True Then
                Dim lsOName As String = row.Cells("oName").Value.ToString.ToLower
                Dim lsOMpStat As String = row.Cells("oMpStat").Value.ToString
                Dim lsMpLower As String = row.Cells("oMpLower").Value.ToString.Trim
                Dim lsMpUpper As String = row.Cells("oMpUpper").Value.ToString.Trim
                Dim lsMpScale As String = row.Cells("oMpScale").Value.ToString.Trim

                ' The scale text is compared as a number, so "0" or a negative value becomes 1
                ' before Val converts it.
                If lsMpScale <= 0 Then lsMpScale = 1

                leAppOuts.Add(lsOName & lsOMpStat & "(" & lsMpLower & ".." & lsMpUpper & ")", New psOuts(lsOName, lsOMpStat, Val(lsMpLower), Val(lsMpUpper), Val(lsMpScale)))
            End If
        Next

        Return leAppOuts
    End Function

    ''' <summary>
    ''' Finds every .pri file at any depth under Tools.ppModelDir and appends rows to dgv, walking
    ''' the found list from last to first: one row with an empty scenario per model, then one row
    ''' per direct subfolder of its Scenarios folder. Existing rows are kept.
    ''' </summary>
    Private Sub sLoadModelsScenarios(Optional lbAppOuts As Boolean = False)
        Dim laWKPriPath As New List(Of String) 'Stores the .pri file paths
        Dim liRow As Integer


        'Get list of all the Model and its scenarios
        For Each modelPath In Directory.GetFiles(Tools.ppModelDir, "*.*", SearchOption.AllDirectories)
            If IO.Path.GetExtension(modelPath).ToLower = ".pri" Then laWKPriPath.Add(modelPath)
        Next

        liRow = 0
        For i = laWKPriPath.Count - 1 To 0 Step -1

            Dim lsModelPriPath As String = laWKPriPath.Item(i)
            Dim lsModelDir As String = IO.Path.GetDirectoryName(lsModelPriPath)
            Dim lsModelName As String = IO.Path.GetFileNameWithoutExtension(lsModelPriPath)

            'Add each Row to the dgv
            dgv.Rows.Add(New Object() {liRow.ToString.Trim.PadLeft(4, " "), True,
                                       lsModelDir,
                                       lsModelName,
                                       "",
                                       "Not Started"
                                       })
            liRow += 1

            'Check for availability of Scenario Folder
            If Directory.Exists(lsModelDir & "\Scenarios") = True Then
                For Each lsScenPath In Directory.GetDirectories(lsModelDir & "\Scenarios", "*", SearchOption.TopDirectoryOnly)
                    Dim lsScenItem As String = IO.Path.GetFileName(lsScenPath)

                    'Add each Rows to the DGV
                    dgv.Rows.Add(New Object() {liRow.ToString.Trim.PadLeft(4, " "), True,
                                               lsModelDir,
                                               lsModelName,
                                               lsScenItem,
                                               "Not Strated"
                                               })
                    liRow += 1

                Next
            End If
        Next
        dgv.ClearSelection()
    End Sub

    ''' <summary>
    ''' Searches C:, D: and E: under three folder names for subfolders holding wk32.exe, adding each
    ''' found path to pWKPathList. Within the first drive and folder that has any, the path whose
    ''' folder name yields the largest number is returned and later locations are not searched.
    ''' Failing that, a path saved in a file in the temp folder is used, and last the user is asked.
    ''' </summary>
    Private Function fGetPathToWoodstock() As String
        Dim lsWKTempPath As String = ""
        pWKPathList = New List(Of String)
        For Each drive In {"C:\", "D:\", "E:\"}
            For Each remsoftFolder In {"remsoft", "program files\remsoft", "program files (x86)\remsoft"}
                If Directory.Exists(drive & remsoftFolder) Then
                    Dim lsWKFilePath As String = ""
                    For Each wkPath In Directory.GetDirectories(drive & remsoftFolder)
                        If File.Exists(wkPath & "\wk32.exe") = True Then
                            If lsWKFilePath = "" Then
                                lsWKFilePath = wkPath & "\wk32.exe"

                                pWKPathList.Add(lsWKFilePath)
                            Else
                                ' The number is Val of the six characters after the first three of
                                ' the last folder name, so those names must have at least nine
                                ' characters; a later folder replaces the current choice only when
                                ' its number is strictly larger.
                                Dim lndVerTemp As Double = Val(lsWKFilePath.Trim.Replace("\wk32.exe", "").Split("\")(wkPath.Trim.Split("\").Length - 1).Substring(3, 6))
                                Dim lndVerWk32 As Double = Val(wkPath.Trim.Split("\")(wkPath.Trim.Split("\").Length - 1).Substring(3, 6))

                                If lndVerWk32 > lndVerTemp Then
                                    lsWKFilePath = wkPath & "\wk32.exe"
                                    pWKPathList.Add(lsWKFilePath)
                                Else
                                    pWKPathList.Add(wkPath & "\wk32.exe")
                                End If
                            End If

                        End If
                    Next 'For each wkPath
                    If lsWKFilePath <> "" Then Return lsWKFilePath
                End If ' If Directory.Exists(drive & remsoftFolder)
            Next ' For Each remsoftFolder
        Next ' for each drive
        'The Path to Woodstock was not Found, get input from the user
        Dim lsWKToolsInfoFile = System.IO.Path.GetTempPath & "GarreDex.wkpath"
        ' The saved file holds lines of the form WKPath|<path>; the first such line naming an
        ' existing file is used.
        If File.Exists(lsWKToolsInfoFile) = True Then
            For Each s As String In File.ReadAllLines(lsWKToolsInfoFile)
                If s.Split("|")(0) = "WKPath" Then
                    lsWKTempPath = s.Split("|")(1)
                    If File.Exists(lsWKTempPath) Then
                        pWKPathList.Add(lsWKTempPath)
                        Return lsWKTempPath
                    End If
                End If
            Next
        End If

        Dim lbTest As Boolean = False
        ' The prompt repeats until an existing file is entered; an empty reply or Cancel only
        ' shows it again. A valid entry is saved to the temp file so later calls find it there.
        While lbTest = False
            Dim lsTemp As String = InputBox("Enter The Path to Woodstock Executable [Wk32.exe]:", "Get Path To Woodstock...")
            If File.Exists(lsTemp) Then
                File.WriteAllText(System.IO.Path.GetTempPath & "GarreDex.wkpath", "WKPath|" & lsTemp)
                lbTest = True
                pWKPathList.Add(lsTemp)
                Return lsTemp
            End If
        End While
        Return Nothing
    End Function


    ''' <summary>
    ''' Deletes, from the top level of iDir only, files named &lt;model&gt;.&lt;ext&gt; or
    ''' &lt;model&gt;._&lt;ext&gt; for each listed extension, plus &lt;model&gt;_2.bat and the start
    ''' and stop time files, then the &lt;model&gt;.Prescription, __history and Temp folders with
    ''' their contents. Names are compared lower-cased, so Forest.MPS matches for model Forest.
    ''' </summary>
    Private Sub sCleanMpsFiles(iDir As String, iModelName As String)
        Dim laExtension As New List(Of String)

        With laExtension
            .Clear()
            Dim lsAllExtention As String = "mps,mp1,mp2,mp3,sol,chk,prt,dbf,dbf.info,sdw,bat"
            For Each Item As String In lsAllExtention.Split(",")
                .Add(iModelName.ToLower & "." & Item)
                .Add(iModelName.ToLower & "._" & Item)
            Next
            .Add(iModelName.ToLower & "_2.bat")
            .Add("starttime.txt")
            .Add("stoptime.txt")
            .Add("starttime._txt")
            .Add("stoptime._txt")
        End With

        For Each lsFile As String In Directory.GetFiles(iDir, "*.*", SearchOption.TopDirectoryOnly)
            For Each Item As String In laExtension
                ' Matching is by whole name, so a file of another model whose name contains this
                ' one, such as "xmodel.mps" for model "model", is kept.
                If IO.Path.GetFileName(lsFile).ToLower = Item Then File.Delete(lsFile)
            Next
        Next


        For Each k In New List(Of String) From {(iModelName & ".Prescription"), "__history", "Temp"} 'Items to be deleted
            If Directory.Exists(iDir & "\" & k) = True Then
                Directory.Delete(iDir & "\" & k, True)
            End If
        Next
    End Sub

    Private Sub sControlLock(iState As Boolean)
        ckBuild.Enabled = iState
        ckSolve.Enabled = iState
        ckRun.Enabled = iState
        ckGraphicsOff.Enabled = iState
        ckWK64bitOn.Enabled = iState
        ckSolveTimeLimit.Enabled = iState
        ' Both limit boxes follow iState, but enabling keeps them off while ckSolveTimeLimit is
        ' unchecked: True with it checked gives True, True unchecked gives False, and False gives
        ' False.
        cbSolveTimeLimit.Enabled = IIf(iState = True And ckSolveTimeLimit.Checked = False, False, iState)
        cbSolveTimeLimitTermination.Enabled = IIf(iState = True And ckSolveTimeLimit.Checked = False, False, iState)
        ckCleanMPS.Enabled = iState
        cbThreadCnt.Enabled = iState
        lbThreadCnt.Enabled = iState

    End Sub

    ''' <summary>
    ''' Does nothing when the file is missing; otherwise every case-sensitive occurrence is replaced
    ''' and the whole file rewritten.
    ''' </summary>
    Private Sub sFindReplaceTextfile(iPath As String, iFind As String, iReplace As String)
        If File.Exists(iPath) = False Then Exit Sub
        Dim lsFileContent As String = File.ReadAllText(iPath)
        lsFileContent = lsFileContent.Replace(iFind, iReplace)
        File.WriteAllText(iPath, lsFileContent)
    End Sub

    ''' <summary>
    ''' Returns the first space-separated token, in its original case, containing iSearch on the
    ''' first matching line. File text is lower-cased before matching but iSearch is not, so only a
    ''' lower-case iSearch can match. Example: "mosek.exe" on the line "C:\t\mosek.exe" -max returns
    ''' "C:\t\mosek.exe" with its quotes. Gives Nothing when the file or text is absent.
    ''' </summary>
    Private Function fGetParentStringFromBatFile(iPath As String, iSearch As String) As String
        If File.Exists(iPath) Then
            If File.ReadAllText(iPath).ToLower.Contains(iSearch) Then
                For Each line In File.ReadAllLines(iPath)
                    If line.ToLower.Contains(iSearch) Then
                        For Each p In line.Split(" ")
                            If p.ToLower.Contains(iSearch) Then Return p
                        Next
                    End If
                Next
            End If
        End If
        Return Nothing
    End Function


    ''' <summary>
    ''' Returns the trimmed value of the first checked dgvMsk row whose trimmed code equals
    ''' iParaCode exactly, or Nothing when no row does.
    ''' </summary>
    Private Function fGetParaVal(iParaCode As String) As String
        For Each row As DataGridViewRow In dgvMsk.Rows
            If row.Cells("mChk").Value = True And row.Cells("mParaCode").Value.ToString.Trim = iParaCode Then
                Return row.Cells("mParaVal").Value.ToString.Trim
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' A BEGIN line and a timestamp comment are added when the first qualifying row is met, each
    ''' qualifying row adds an indented "code value" line, and END is added only when that header
    ''' was written. With no qualifying row the list passed on is empty.
    ''' </summary>
    Private Function fGetMskParameterFileLines() As String()
        Dim laPfContent As New List(Of String)
        For Each row As DataGridViewRow In dgvMsk.Rows
            ' Only checked codes starting with "MSK_" are written, in that exact case.
            If row.Cells("mChk").Value = True AndAlso row.Cells("mParaCode").Value.ToString.Trim.StartsWith("MSK_") Then
                If laPfContent.Count = 0 Then
                    laPfContent.Add("BEGIN MOSEK")
                    laPfContent.Add("    %Created by " & Now.ToShortDateString & " - " & Now.ToShortTimeString)
                End If
                laPfContent.Add("    " & row.Cells("mParaCode").Value.ToString.Trim & " " & row.Cells("mParaVal").Value.ToString.Trim)
            End If
        Next
        If laPfContent.Count > 1 Then laPfContent.Add("END MOSEK")
        Return fConvertListOfStrToSrtArr(laPfContent)
    End Function
End Class
