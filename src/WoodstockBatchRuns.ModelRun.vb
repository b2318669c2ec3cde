' Carries one batch row through a fixed series of steps and reports the result in that row of dgv.
' A background timer thread is started for the row. Paired b_ and c_ scenarios then get flagged
' ._opt lines updated from the previous scenario's MINIMUMHARVESTLEVELSTARGETS.csv, and model
' files are prepared. Build, solve, Lp2Wk conversion and run are then launched as external
' processes, each only while no earlier step has failed. Post-processing restores the changed
' files, the timer thread is aborted, and the row is coloured and labelled; bReportFailure and
' sMsg carry the outcome from step to step.
Partial Public Class WoodstockBatchRuns
    Inherits System.Windows.Forms.Form

    Private Sub sStartWkRun(ByVal iModelDir As String, ByVal iModelName As String, ByVal iScenarioName As String, ByVal iRowIdx As Integer)

        ' One Process variable is reused: each step assigns a new Process to it, so the catch
        ' blocks and the graphic section call act on the process of the step that was running.
        Dim oProc As New Process
        Dim oTimerClass As processTimerClass = Nothing
        Dim oTimerThread As System.Threading.Thread
        Dim mskParFile As String
        Dim bModelMskParKept As Boolean
        ' Set by the first step that fails. Every later step checks it before running, so sMsg
        ' usually describes the earliest failure, and the flag decides the final red or orange
        ' status.
        Dim bReportFailure As Boolean = False
        Dim sMsg As String = ""
        ' True only after a timed-out solve was restarted with the basis option off and finished
        ' within the limit. It triggers the small-area pass on the schedule file and the
        ' CompletedOnSolverRetry status.
        Dim bSolveTimedOutRetry As Boolean = False

        ' The string-length test is always true, so this block always runs and the literal only
        ' names the section. The thread runs oTimerClass.StartProcessTimer for this row with
        ' processTimer as its callback. It is a background thread, so it cannot keep the
        ' application alive, and it is stopped with Abort once the row ends.
        If "StartTimerThread".Length > 0 Then
            oTimerClass = New processTimerClass
            oTimerClass.rowIdx = iRowIdx
            oTimerClass.rType = "wkRun"
            oTimerClass.StartDelegate = AddressOf processTimer
            oTimerThread = New System.Threading.Thread(AddressOf oTimerClass.StartProcessTimer)
            oTimerThread.Name = "wkTimer_" & System.DateTime.Now.ToString
            oTimerThread.IsBackground = True
            oTimerThread.Start()
            ' Registered in the shared gaThreadPool alongside the timer threads of other rows.
            gaThreadPool.Add(oTimerThread)
        End If

        Try
            ' Always true, like the other named blocks. The ._opt edits happen only when ckBuild
            ' is checked and the scenario name holds b_ or c_; any other row goes straight on to
            ' pre-processing.
            If "InputRequiredFromPreviousPairedRun".Length > 0 Then
                'If the scenario name has "b_", update the "b_" ._opt file with the values found in the
                'MINIMUMHARVESTLEVELSTARGETS.csv file of the matching "a_" scenario.
                'Only lines flagged with [CLFMWFMT_UpdateFlag] or [CUF] are updated; commented out lines are skipped.

                If iScenarioName.Contains("b_") And ckBuild.Checked Then
                    'Get info from "a_" file for checking
                    Dim iAScenarioName As String = iScenarioName.Replace("b_", "a_")
                    ' The a_ name comes from replacing every b_ in the scenario name. Both folders
                    ' sit under the model's Scenarios folder and hold files named after the model.
                    Dim iAModelDir As String = iModelDir & "\\Scenarios\" & iAScenarioName
                    Dim iBModelDir As String = iModelDir & "\\Scenarios\" & iScenarioName
                    Dim iAOptFile As String = iAModelDir & "\" & iModelName & "._opt"
                    Dim iBOptFile As String = iBModelDir & "\" & iModelName & "._opt"
                    ' Only the a_ scenario's csv is read. If it is missing or empty, or the b_
                    ' ._opt file is missing, nothing is written.
                    Dim iAMinHarvLwrInCsvFile As String = iAModelDir & "\MINIMUMHARVESTLEVELSTARGETS.csv"

                    If System.IO.File.Exists(iAMinHarvLwrInCsvFile) Then
                        Dim aMinHarvLwrInCsvFileLines() As String = System.IO.File.ReadAllLines(iAMinHarvLwrInCsvFile)
                        If Not aMinHarvLwrInCsvFileLines Is Nothing Then
                            If aMinHarvLwrInCsvFileLines.Length > 0 Then
                                'update the "b_" cut ages to take into account the results of the "a_" run.
                                If System.IO.File.Exists(iBOptFile) Then
                                    ' The whole b_ ._opt file is held in memory, edited line by
                                    ' line and written back once after the loop.
                                    Dim iBOptFileLines() As String = System.IO.File.ReadAllLines(iBOptFile)
                                    If Not iBOptFileLines Is Nothing And iBOptFileLines.Length > 0 Then
                                        Dim bLineCnt1 As Integer = iBOptFileLines.Length - 1
                                        For bLineItmOdx1 As Integer = 0 To bLineCnt1
                                            Dim bOptLine As String = iBOptFileLines(bLineItmOdx1).TrimEnd()
                                            ' Only flagged lines change. A flagged line holds at
                                            ' least one '|', so after Trim it is never empty and
                                            ' the first-character test below always has a
                                            ' character to read.
                                            If bOptLine.Contains("|[CLFMWFMT_UpdateFlag]") Or bOptLine.Contains("|[CUF]") Then
                                                If bOptLine.Trim().Substring(0, 1) <> ";" Then       'do not process commented out lines
                                                    ' The line is read as '|'-separated fields, so a
                                                    ' flagged line needs at least three of them. Field 1
                                                    ' names the csv row to use; field 2 is the current
                                                    ' value, or *list (in any case) when the IN(...)
                                                    ' list is to be replaced.
                                                    Dim bVaribleName As String = bOptLine.Split("|")(1)
                                                    Dim bVaribleValue As String = bOptLine.Split("|")(2)
                                                    Dim bListFlg As Boolean = IIf(bVaribleValue.ToLower() = "*list", True, False)

                                                    'find the line of the "a_" csv file named by the variable and copy its values to the "b_" ._opt file line.
                                                    Dim aOptPeriod1List() As String
                                                    ' The first csv line whose text contains the
                                                    ' variable name, ignoring case, is used, and the
                                                    ' search stops there. If no line matches, the ._opt
                                                    ' line is left exactly as read.
                                                    For Each aLineItem As String In aMinHarvLwrInCsvFileLines
                                                        If aLineItem.ToUpper.Contains(bVaribleName.ToUpper) Then
                                                            ' The csv line is split on commas, with a double
                                                            ' quote passed as the text qualifier.
                                                            aOptPeriod1List = pCSV.SplitWithQualifiers(aLineItem, ",", """", False)
                                                            Dim cutLowerAgeLimit1 As String = ""
                                                            If bListFlg Then     'If value type is "*List", then take more than one value from the line, create a list
                                                                ' Columns 2 to Length-2 are used, skipping the first
                                                                ' two fields and the last. Each is read with Val and
                                                                ' rounded to a whole number, so a row
                                                                ' a,b,55.4,70,81.6,x gives 55,70,82.
                                                                For prodIdx1 As Integer = 2 To aOptPeriod1List.Length - 2
                                                                    cutLowerAgeLimit1 += IIf(cutLowerAgeLimit1 = "", "", ",") + Format(Val(aOptPeriod1List(prodIdx1)), "#0")
                                                                Next
                                                                ' Every IN(...) group on the line has its contents
                                                                ' replaced by the new list, e.g. IN(60,70,80)
                                                                ' becomes IN(55,70,82). A line without IN( is
                                                                ' unchanged by this step.
                                                                bOptLine = System.Text.RegularExpressions.Regex.Replace(bOptLine, "IN\(([^)]+)\)", "IN(" & cutLowerAgeLimit1 & ")")
                                                            Else
                                                                'pick one value for the variable
                                                                cutLowerAgeLimit1 = Format(Val(aOptPeriod1List(2)), "#,000,000")
                                                                ' Every occurrence of the old value text on the line
                                                                ' is replaced, which puts the new number in field 2.
                                                                bOptLine = bOptLine.Replace(bVaribleValue, cutLowerAgeLimit1)
                                                            End If
                                                            ' The line is rebuilt from its first three fields.
                                                            ' The flag is written as [CUF] even when it was
                                                            ' [CLFMWFMT_UpdateFlag], and a time stamp is
                                                            ' appended. Any fields after the third, such as an
                                                            ' earlier stamp, are dropped.
                                                            iBOptFileLines(bLineItmOdx1) = bOptLine.Split("|")(0)
                                                            iBOptFileLines(bLineItmOdx1) &= "|" & bOptLine.Split("|")(1)
                                                            iBOptFileLines(bLineItmOdx1) &= "|" & bOptLine.Split("|")(2)
                                                            iBOptFileLines(bLineItmOdx1) &= "|[CUF]"
                                                            ' The stamp pattern is a two-digit year, month, day
                                                            ' and hour, followed by a colon and the minutes.
                                                            iBOptFileLines(bLineItmOdx1) &= "|" & Now.ToString("yyMMddHH:mm")
                                                            ' Lines longer than 256 characters are cut to 256,
                                                            ' which can remove the end of the stamp.
                                                            If iBOptFileLines(bLineItmOdx1).Length > 256 Then iBOptFileLines(bLineItmOdx1) = iBOptFileLines(bLineItmOdx1).Substring(0, 256)
                                                            Exit For
                                                        End If
                                                    Next
                                                End If  'not a comment line
                                            End If  'contains [CLFMWFMT_UpdateFlag]
                                        Next
                                        ' The file is written back whenever it was read, even if
                                        ' no line matched.
                                        System.IO.File.WriteAllLines(iBOptFile, iBOptFileLines)
                                    End If  'optFile length > 0
                                End If  'end Opt File exist
                            End If  'minHarvLwrInFileLines length
                        End If  'minHarvLwrInFileLines is Nothing
                    End If  'system.io.file.exists(minHarvLwrInFile)
                End If  'b_scenario and build

                'if the Scenario is "c_" and ckBuild is enabled, then update the "c_" ._opt file based on the results of the "b_" run.
                If iScenarioName.Contains("c_") And ckBuild.Checked Then
                    'Get the "b_" scenario directory path and the file path of the "c_" ._opt file.
                    Dim iCModelDir As String = iModelDir & "\\Scenarios\" & iScenarioName
                    ' String.Replace changes every "c_" in the name, not just the prefix. A name that
                    ' contains both "b_" and "c_" goes through both update blocks.
                    Dim iBScenarioName As String = iScenarioName.Replace("c_", "b_")
                    ' The b_ results are read from the b_ scenario folder, while the ._opt file
                    ' being edited is the c_ scenario's own.
                    Dim iBModelDir As String = iModelDir & "\\Scenarios\" & iBScenarioName
                    Dim iCOptFile As String = iCModelDir & "\" & iModelName & "._opt"
                    Dim iBMinHarvLwrInCsvFile As String = iBModelDir & "\MINIMUMHARVESTLEVELSTARGETS.csv"

                    'There are two types of updates:
                    '1: "MosAdjV2" lines: the cut ages are adjusted by the average ratio of the two named lines of the "b_" csv file.
                    '2: Other lines: the values of the line named by the variable are copied from the "b_" csv file.

                    If System.IO.File.Exists(iBMinHarvLwrInCsvFile) Then
                        ' If the b_ csv is missing or empty, or the c_ ._opt file is missing, the
                        ' c_ file is left untouched.
                        Dim bMinHarvLwrInCsvFileLines() As String = System.IO.File.ReadAllLines(iBMinHarvLwrInCsvFile)
                        If Not bMinHarvLwrInCsvFileLines Is Nothing AndAlso bMinHarvLwrInCsvFileLines.Length > 0 Then
                            If System.IO.File.Exists(iCOptFile) Then
                                Dim iCOptFileLines() As String = System.IO.File.ReadAllLines(iCOptFile)
                                ' The lines are edited in memory and written back once after the
                                ' loop.
                                If Not iCOptFileLines Is Nothing And iCOptFileLines.Length > 0 Then
                                    Dim cLineCnt1 As Integer = iCOptFileLines.Length - 1
                                    For cLineItmOdx1 As Integer = 0 To cLineCnt1
                                        Dim cOptLine As String = iCOptFileLines(cLineItmOdx1).TrimEnd()
                                        ' The same flag and comment rules apply as in the b_
                                        ' update. Here field 1 may instead begin with MosAdjV2 to
                                        ' ask for the ratio adjustment.
                                        If cOptLine.Contains("|[CLFMWFMT_UpdateFlag]") Or cOptLine.Contains("|[CUF]") Then
                                            If cOptLine.Trim().Substring(0, 1) <> ";" Then       'do not process commented out lines
                                                Dim cVaribleName As String = cOptLine.Split("|")(1)
                                                Dim cVaribleValue As String = cOptLine.Split("|")(2)
                                                Dim cListFlg As Boolean = IIf(cVaribleValue.ToLower() = "*list", True, False)

                                                'updating "c_" cut ages using "b_" run cut and removal info.
                                                If cVaribleName.Split(",")(0) = "MosAdjV2" Then
                                                    ' A MosAdjV2 variable is a comma list: MosAdjV2, the
                                                    ' text of one csv row (spcStrValue), the text of
                                                    ' another (unitStrValue), and a number read with Val
                                                    ' (maxAgeValue). maxRemovalvalues below has twenty
                                                    ' slots, one per csv column from index 2 onwards.
                                                    Dim spcStrValue As String = cVaribleName.Split(",")(1)
                                                    Dim unitStrValue As String = cVaribleName.Split(",")(2)
                                                    Dim maxAgeValue As Single = Val(cVaribleName.Split(",")(3))
                                                    Dim bListOfSpcNamvalues() As String = Nothing
                                                    Dim bListOfUnitValues() As String = Nothing

                                                    'find the lines in the "b_ run" MINIMUMHARVESTLEVELSTARGETS.csv file that hold the values.
                                                    Dim maxRemovalvalues(19) As Single
                                                    Dim avgMaxRatio As Single = 0.0
                                                    ' Every csv line is checked, and the last match wins
                                                    ' for each row. Because of the ElseIf, a line
                                                    ' containing both texts is taken as the spcStrValue
                                                    ' row only.
                                                    For Each bLineitem In bMinHarvLwrInCsvFileLines
                                                        If bLineitem.ToUpper.Contains(spcStrValue.ToUpper) Then
                                                            bListOfSpcNamvalues = pCSV.SplitWithQualifiers(bLineitem, ",", """", False)
                                                        ElseIf bLineitem.ToUpper.Contains(unitStrValue.ToUpper) Then
                                                            bListOfUnitValues = pCSV.SplitWithQualifiers(bLineitem, ",", """", False)
                                                        End If
                                                    Next

                                                    Dim newCutAgeStr As String = ""
                                                    ' Without both csv rows the cut ages are kept.
                                                    If cListFlg AndAlso bListOfSpcNamvalues IsNot Nothing AndAlso bListOfUnitValues IsNot Nothing Then
                                                        ' The upper bound 2 + Length - 4 equals Length - 2,
                                                        ' the same columns as the plain copy. Each ratio is
                                                        ' maxAge times the unit row's value over the spc
                                                        ' row's value. Example: spc row x,y,100,200,z, unit
                                                        ' row x,y,5,20,z and maxAge 10 give 10*5/100 = 0.5
                                                        ' and 10*20/200 = 1.0.
                                                        For specIdx As Integer = 2 To 2 + bListOfSpcNamvalues.Length - 4
                                                            maxRemovalvalues(specIdx - 2) = maxAgeValue * Val(bListOfUnitValues(specIdx)) / Val(bListOfSpcNamvalues(specIdx))
                                                            avgMaxRatio += maxRemovalvalues(specIdx - 2)
                                                        Next
                                                        ' The average is over the columns used above.
                                                        avgMaxRatio = avgMaxRatio / (bListOfSpcNamvalues.Length - 3)
                                                        'find the new cut age values by applying the average ratio to the "b_" run cut age values
                                                        For specIdx As Integer = 2 To 2 + bListOfSpcNamvalues.Length - 4
                                                            ' Each cut age from the spc row is scaled by 1 minus
                                                            ' the average ratio and rounded. In the example the
                                                            ' average is 0.75, so 100 and 200 become 25 and 50,
                                                            ' and the list reads 25,50.
                                                            newCutAgeStr += IIf(newCutAgeStr = "", "", ",") + Format(Val(bListOfSpcNamvalues(specIdx)) * (1 - avgMaxRatio), "#0")
                                                        Next
                                                        'update the OPT file value with the new cut age value
                                                        cOptLine = System.Text.RegularExpressions.Regex.Replace(cOptLine, "IN\(([^)]+)\)", "IN(" & newCutAgeStr & ")")
                                                    End If  'listFlag
                                                    ' The MosAdjV2 line is rebuilt and stamped even when
                                                    ' a row was missing or the value was not *list. The
                                                    ' average ratio is appended as a sixth field with
                                                    ' two decimals, e.g. 0.75 in the example above, or
                                                    ' 0.00 when nothing was computed.
                                                    iCOptFileLines(cLineItmOdx1) = cOptLine.Split("|")(0)
                                                    iCOptFileLines(cLineItmOdx1) &= "|" & cOptLine.Split("|")(1)
                                                    iCOptFileLines(cLineItmOdx1) &= "|" & cOptLine.Split("|")(2)
                                                    iCOptFileLines(cLineItmOdx1) &= "|[CUF]"
                                                    iCOptFileLines(cLineItmOdx1) &= "|" & Now.ToString("yyMMddHH:mm")
                                                    iCOptFileLines(cLineItmOdx1) &= "|" & Format(avgMaxRatio, "#0.00")
                                                    If iCOptFileLines(cLineItmOdx1).Length > 256 Then iCOptFileLines(cLineItmOdx1) = iCOptFileLines(cLineItmOdx1).Substring(0, 256)
                                                Else
                                                    'copy the values of the line named by the variable from the "b_" csv file
                                                    For Each bLineitem In bMinHarvLwrInCsvFileLines
                                                        ' The copy works as in the b_ update. The first csv
                                                        ' line containing the variable name wins, and either
                                                        ' columns 2 to Length-2 become the IN(...) list or
                                                        ' column 2 alone becomes the value.
                                                        If bLineitem.ToUpper.Contains(cVaribleName.ToUpper) Then
                                                            Dim bListOfSpcNamvalues() As String = pCSV.SplitWithQualifiers(bLineitem, ",", """", False)
                                                            Dim newCutAgeStr As String = ""
                                                            If cListFlg Then
                                                                For specIdx As Integer = 2 To bListOfSpcNamvalues.Length - 2
                                                                    newCutAgeStr += IIf(newCutAgeStr = "", "", ",") + Format(Val(bListOfSpcNamvalues(specIdx)), "#0")
                                                                Next
                                                                cOptLine = System.Text.RegularExpressions.Regex.Replace(cOptLine, "IN\(([^)]+)\)", "IN(" & newCutAgeStr & ")")
                                                            Else
                                                                'pick the third value for age if it is not a list
                                                                newCutAgeStr = Format(Val(bListOfSpcNamvalues(2)), "#,000,000")
                                                                cOptLine = cOptLine.Replace(cVaribleValue, newCutAgeStr)
                                                            End If  'listFlag
                                                            ' The line is rebuilt with the same three fields,
                                                            ' the [CUF] flag and a time stamp, as in the b_
                                                            ' update, then cut to 256 characters.
                                                            iCOptFileLines(cLineItmOdx1) = cOptLine.Split("|")(0)
                                                            iCOptFileLines(cLineItmOdx1) &= "|" & cOptLine.Split("|")(1)
                                                            iCOptFileLines(cLineItmOdx1) &= "|" & cOptLine.Split("|")(2)
                                                            iCOptFileLines(cLineItmOdx1) &= "|[CUF]"
                                                            iCOptFileLines(cLineItmOdx1) &= "|" & Now.ToString("yyMMddHH:mm")
                                                            If iCOptFileLines(cLineItmOdx1).Length > 256 Then iCOptFileLines(cLineItmOdx1) = iCOptFileLines(cLineItmOdx1).Substring(0, 256)
                                                            Exit For
                                                        End If
                                                    Next
                                                End If  'ifMosAdj
                                            End If  'Not a comment line
                                        End If  'end contains cufFlag
                                    Next
                                    ' The file is written back once, whether or not any line
                                    ' changed.
                                    System.IO.File.WriteAllLines(iCOptFile, iCOptFileLines)
                                End If  'option File is empty
                            End If  'c_Option file exist
                        End If  'b_ csv file is empty
                    End If  'b_ csv file exist
                End If  'c_ then build
            End If  'CheckInputRequiredFromPreviousPairedRun

            ' Pre-processing always runs. mskParFile is set here and is reused by the solve step
            ' and by post-processing, so this block must come before both. Post-processing puts
            ' mosek.par and the .run graphics switch back, but the .con edit is left in place.
            If "PreProcessing".Length > 0 Then 'preprocessing
                'mos file modifications
                mskParFile = iModelDir & "\mosek.par"
                bModelMskParKept = False
                ' When the grid yields parameter lines, the model's own mosek.par is moved to
                ' mosek.par_tmp and the generated lines take its place. Any older _tmp copy is
                ' deleted first, because a move onto an existing file throws. bModelMskParKept
                ' tells post-processing to move the file back.
                If Not (fGetMskParameterFileLines() Is Nothing) Then
                    If System.IO.File.Exists(mskParFile) Then  'keep the model's own mosek.par file to restore it afterwards
                        bModelMskParKept = True
                        If System.IO.File.Exists(mskParFile & "_tmp") Then System.IO.File.Delete(mskParFile & "_tmp")
                        System.IO.File.Move(mskParFile, mskParFile & "_tmp")
                    End If
                    System.IO.File.WriteAllLines(mskParFile, fGetMskParameterFileLines())
                End If

                '.run file modifications
                If ckGraphicsOff.Checked Then
                    ' *GRAPHICS followed by one, two or three spaces and ON is switched to
                    ' *GRAPHICS OFF. Post-processing later turns every *GRAPHICS OFF back to ON.
                    If System.IO.File.Exists(iModelDir & "\" & iModelName & ".run") Then
                        Dim runFileText As String = System.IO.File.ReadAllText(iModelDir & "\" & iModelName & ".run")
                        runFileText = runFileText.Replace("*GRAPHICS ON", "*GRAPHICS OFF")
                        runFileText = runFileText.Replace("*GRAPHICS  ON", "*GRAPHICS OFF")
                        runFileText = runFileText.Replace("*GRAPHICS   ON", "*GRAPHICS OFF")
                        System.IO.File.WriteAllText(iModelDir & "\" & iModelName & ".run", runFileText)
                    End If
                End If

                '.con file modifications
                If System.IO.File.Exists(iModelDir & "\" & iModelName & ".con") Then
                    ' Looks for a line that, once trimmed, starts with CLFMdll and a space. The
                    ' second space-separated token, cut at any ';', is the library name.
                    Dim conFileLines() As String = System.IO.File.ReadAllLines(iModelDir & "\" & iModelName & ".con")
                    Dim lineCnt As Integer = conFileLines.Length - 1
                    For lineIdx As Integer = 0 To lineCnt
                        Dim conFileLine As String = conFileLines(lineIdx).Trim
                        If conFileLine.Length >= 8 Then
                            If conFileLine.Substring(0, 8) = "CLFMdll " Then
                                Dim daldevelDllName As String = conFileLine.Split(" ")(1).Trim
                                If daldevelDllName.Contains(";") Then daldevelDllName = daldevelDllName.Split(";")(0).Trim
                                ' With ckWK64bitOn checked, any other name becomes DALDEVEL64.dll;
                                ' unchecked, DALDEVEL64.dll becomes DALDEVEL32.dll. The file is
                                ' written and the search stops at the first line changed. A line
                                ' that already matches the setting is left alone, and the search
                                ' goes on.
                                If ckWK64bitOn.Checked And daldevelDllName <> "DALDEVEL64.dll" Then
                                    conFileLines(lineIdx) = conFileLines(lineIdx).Replace(daldevelDllName, "DALDEVEL64.dll")
                                    System.IO.File.WriteAllLines(iModelDir & "\" & iModelName & ".con", conFileLines)
                                    Exit For
                                ElseIf Not ckWK64bitOn.Checked And daldevelDllName = "DALDEVEL64.dll" Then
                                    conFileLines(lineIdx) = conFileLines(lineIdx).Replace(daldevelDllName, "DALDEVEL32.dll")
                                    System.IO.File.WriteAllLines(iModelDir & "\" & iModelName & ".con", conFileLines)
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                End If
            End If


            If "Processing".Length > 0 Then 'processing
                If ckBuild.Checked Then
                    'delete Woodstock MPS files before the build
                    sCleanMpsFiles(iModelDir, iModelName)

                    'build
                    Dim oProcInfo As New System.Diagnostics.ProcessStartInfo(pWkPath)
                    oProcInfo.WorkingDirectory = iModelDir
                    ' The arguments are the quoted .pri path, /o, and /s with the quoted scenario
                    ' when there is one. In VB, = Nothing on a string is also true for an empty
                    ' string, so an empty scenario name adds no /s.
                    oProcInfo.Arguments = """" & iModelDir & "\" & iModelName & ".pri"" /o" & IIf(iScenarioName = Nothing, "", " /s """ & iScenarioName & """")
                    oProc = New Process
                    oProc.StartInfo = oProcInfo

                    Try
                        oProc.Start()
                        gaProcessPool.Add(oProc)
                        If pCpuBelowNormal Then oProc.PriorityClass = ProcessPriorityClass.BelowNormal

                        ' This thread is blocked until the build process ends. Only exit code 99
                        ' counts as a build failure; other codes let the solve go ahead.
                        oProc.WaitForExit()
                        If Not bReportFailure And oProc.ExitCode = 99 Then
                            bReportFailure = True
                            sMsg = "BuildFail[process Exit Code: " & oProc.ExitCode.ToString() & "]"
                        End If
                    Catch ex As Exception
                        ' On any exception the process is killed if that is still possible, errors
                        ' from Kill are ignored, and the process is taken out of gaProcessPool
                        ' before the failure is recorded.
                        Try
                            oProc.Kill()
                        Catch
                        End Try
                        gaProcessPool.Remove(oProc)
                        bReportFailure = True
                        sMsg = "BuildFail[" & ex.Message & "]"
                    End Try
                End If

                ' The solve runs only if the build, when requested, did not fail.
                If ckSolve.Checked And Not bReportFailure Then

                    '--------------------------------------------------------------------------------
                    'solve
                    '--------------------------------------------------------------------------------
                    Dim oProcInfo As New System.Diagnostics.ProcessStartInfo(_iniSettings.ppGetMosekPath)
                    oProcInfo.WorkingDirectory = iModelDir
                    ' The arguments are -q mosek.log, a dash with the sense returned by
                    ' lfGetMosekObjectiveSenseFromWkBatFile for the model's .bat file, the model's
                    ' .mps file, and -p with the bare name of mskParFile. The bare name resolves
                    ' because the working directory is the model folder.
                    oProcInfo.Arguments = "-q mosek.log"
                    oProcInfo.Arguments &= " -" & lfGetMosekObjectiveSenseFromWkBatFile(iModelDir & "\" & iModelName & ".bat")
                    oProcInfo.Arguments &= " " & iModelName & ".mps"
                    oProcInfo.Arguments &= " -p " & System.IO.Path.GetFileName(mskParFile)
                    oProc = New Process
                    oProc.StartInfo = oProcInfo
                    ' The parameter file is rewritten from the current grid values right before each
                    ' solve, when any is checked.
                    If fGetMskParameterFileLines() IsNot Nothing Then System.IO.File.WriteAllLines(mskParFile, fGetMskParameterFileLines())

                    Try
                        ' Old .bas and .sol files are deleted so that, after the solve, their
                        ' presence comes from this solve. The missing-output check and the rename
                        ' to .prt rely on that.
                        If System.IO.File.Exists(iModelDir & "\" & iModelName & ".bas") Then System.IO.File.Delete(iModelDir & "\" & iModelName & ".bas")
                        If System.IO.File.Exists(iModelDir & "\" & iModelName & ".sol") Then System.IO.File.Delete(iModelDir & "\" & iModelName & ".sol")

                        ' StartTime.txt holds the short date, a line feed and the short time.
                        ' StopTime.txt is written the same way after the solve.
                        System.IO.File.WriteAllText(iModelDir & "\StartTime.txt", Now.ToShortDateString & ControlChars.Lf & Now.ToShortTimeString)
                        oProc.Start()
                        gaProcessPool.Add(oProc)
                        If pCpuBelowNormal Then oProc.PriorityClass = ProcessPriorityClass.BelowNormal

                        ' Without a time limit, the thread simply waits for the solver to end.
                        If Not ckSolveTimeLimit.Checked Then
                            oProc.WaitForExit()
                        Else
                            '-----------------------------------------------------------------------------------------------
                            Dim bSolverTimedOut As Boolean = True
                            ' The limit is read in hours from cbSolveTimeLimit. Text that does not
                            ' parse makes Double.Parse throw, and the catch below records a
                            ' SolveFail.
                            Dim solveTimeLimit As Double = Double.Parse(cbSolveTimeLimit.Text)
                            Dim cpUsedTime As TimeSpan

                            ' Polls every five seconds, measuring elapsed time from the process
                            ' start. With a limit of 1.5, the solver is killed once more than 90
                            ' minutes have passed, noticed up to five seconds late. The loop ends
                            ' when the process exits or bSolverTimedOut is cleared.
                            While bSolverTimedOut
                                If oProc.HasExited Then Exit While
                                Threading.Thread.Sleep(5000)    'check the time every 5 seconds.
                                cpUsedTime = Now - oProc.StartTime
                                If cpUsedTime.TotalHours > solveTimeLimit Then      'TotalHours is a double
                                    If Not oProc.HasExited Then oProc.Kill()
                                    Threading.Thread.Sleep(5000)        'allow time for the solver process to close
                                    ' After the kill, this ends the other processes named "mosek" on
                                    ' the machine, sparing those the batch started for other rows.
                                    For Each proc As Process In Process.GetProcessesByName("mosek")
                                        If Not gaProcessPool.ToArray.Any(Function(pp) DirectCast(pp, Process).Id = proc.Id) Then proc.Kill()
                                    Next
                                    ' Exit gives up at once with a SolveFail message naming the
                                    ' limit.
                                    If cbSolveTimeLimitTermination.Text = "Exit" Then
                                        bSolverTimedOut = False
                                        bReportFailure = True
                                        sMsg = "SolveFail[Solve time exceeded specified time limit of " & Format(solveTimeLimit, "#0.0") & " hours]"
                                    ElseIf cbSolveTimeLimitTermination.Text = "RetryBasisOff" Then
                                        ' If the grid already sets the basis option to
                                        ' MSK_BI_NEVER, a retry would change nothing, so the row
                                        ' fails as with Exit.
                                        If fGetParaVal("MSK_IPAR_INTPNT_BASIS") = "MSK_BI_NEVER" Then
                                            bSolverTimedOut = False
                                            bReportFailure = True
                                            sMsg = "SolveFail[Solve time exceeded specified time limit of " & Format(solveTimeLimit, "#0.0") & " hours]"
                                        Else
                                            ' set the basis option to "MSK_BI_NEVER" in the Mosek parameter grid and retry the solve.
                                            Dim lBasisChk As Object = Nothing
                                            Dim lBasisVal As Object = Nothing
                                            ' The grid row's check and value are saved, then the
                                            ' row is forced on with MSK_BI_NEVER. The saved values
                                            ' are put back after the retry.
                                            For Each Rw1 As DataGridViewRow In dgvMsk.Rows
                                                If Rw1.Cells("mParaCode").Value.ToString.Trim = "MSK_IPAR_INTPNT_BASIS" Then
                                                    lBasisChk = Rw1.Cells("mChk").Value
                                                    lBasisVal = Rw1.Cells("mParaVal").Value
                                                    Rw1.Cells("mChk").Value = True
                                                    Rw1.Cells("mParaVal").Value = "MSK_BI_NEVER"
                                                    Exit For
                                                End If
                                            Next

                                            ' rewrite the par file
                                            System.IO.File.WriteAllLines(mskParFile, fGetMskParameterFileLines())
                                            ' Marks the retry; it is cleared again if the retry
                                            ' also runs out of time.
                                            bSolveTimedOutRetry = True

                                            System.IO.File.WriteAllText(iModelDir & "\StartTime.txt", Now.ToShortDateString & ControlChars.Lf & Now.ToShortTimeString)
                                            ' The same Process object is started again with the
                                            ' same arguments, and the inner loop applies the same
                                            ' limit counted from the new start time.
                                            oProc.Start()
                                            ' On a second timeout, clearing bSolverTimedOut also
                                            ' ends the outer loop. If the retry finishes in time
                                            ' the flag stays True, and the outer loop ends on its
                                            ' HasExited check instead.
                                            While bSolverTimedOut
                                                If oProc.HasExited Then Exit While
                                                Threading.Thread.Sleep(5000)    'check the time every 5 seconds.
                                                cpUsedTime = Now - oProc.StartTime
                                                If cpUsedTime.TotalHours > solveTimeLimit Then      'TotalHours is a double
                                                    If Not oProc.HasExited Then oProc.Kill()
                                                    bSolverTimedOut = False         'exit while loop
                                                    bReportFailure = True
                                                    bSolveTimedOutRetry = False
                                                    sMsg = "SolveFail[Retry With Basis Off Failed: Solve time exceeded specified time limit of " & Format(solveTimeLimit, "#0.0") & " hours]"
                                                End If  'hours > solveTimeLimit
                                            End While
                                            ' set the basis option back to the user's setting.
                                            For Each Rw1 As DataGridViewRow In dgvMsk.Rows
                                                If Rw1.Cells("mParaCode").Value.ToString.Trim = "MSK_IPAR_INTPNT_BASIS" Then
                                                    Rw1.Cells("mChk").Value = lBasisChk
                                                    Rw1.Cells("mParaVal").Value = lBasisVal
                                                    Exit For
                                                End If
                                            Next
                                            ' The par file is rewritten from the restored grid
                                            ' when any parameter lines remain.
                                            If fGetMskParameterFileLines() IsNot Nothing Then System.IO.File.WriteAllLines(mskParFile, fGetMskParameterFileLines())
                                        End If      'MSK_BI_NEVER
                                    End If      'Exit / RetryBasisOff
                                End If  'hours > solveLimit
                            End While
                        End If      'tst solveTimeLimit
                        System.IO.File.WriteAllText(iModelDir & "\StopTime.txt", Now.ToShortDateString & ControlChars.Lf & Now.ToShortTimeString)
                        '--------------------------------------------------------------------------------
                        If Not bReportFailure And oProc.ExitCode > 0 Then
                            ' Any positive exit code counts as a solve failure, whereas the build,
                            ' conversion and run steps look only for 99.
                            bReportFailure = True
                            sMsg = "SolveFail[process Exit Code: " & oProc.ExitCode.ToString() & "]"
                        End If
                        If Not bReportFailure Then
                            'double check for errors from solver - exit code might not catch all errors
                            If Not System.IO.File.Exists(iModelDir & "\" & iModelName & ".sol") AndAlso Not System.IO.File.Exists(iModelDir & "\" & iModelName & ".prt") Then
                                ' Having neither .sol nor .prt means no solution was produced.
                                ' Every line of mosek.log containing MOSEK Error is appended to
                                ' the message, giving Solver Failed: first line: second line, and
                                ' so on.
                                bReportFailure = True
                                Dim solverError As String = "Solver Failed"
                                If System.IO.File.Exists(iModelDir & "\mosek.log") Then
                                    Dim msklogFileLines() As String = System.IO.File.ReadAllLines(iModelDir & "\mosek.log")
                                    For Each msklogFileLine As String In msklogFileLines
                                        If msklogFileLine.Contains("MOSEK Error") Then
                                            solverError &= ": " & msklogFileLine.Trim
                                        End If
                                    Next
                                End If
                                sMsg = "SolveFail[" & solverError & "]"
                            End If
                        End If
                        If Not bReportFailure Then
                            'rename basis file to prt file
                            If System.IO.File.Exists(iModelDir & "\" & iModelName & ".prt") Then System.IO.File.Delete(iModelDir & "\" & iModelName & ".prt")
                            ' The .bas file is preferred over .sol as the source of the .prt. An
                            ' existing .prt is deleted first, because File.Move throws when the
                            ' destination exists.
                            If System.IO.File.Exists(iModelDir & "\" & iModelName & ".bas") Then
                                System.IO.File.Move(iModelDir & "\" & iModelName & ".bas", iModelDir & "\" & iModelName & ".prt")
                            ElseIf System.IO.File.Exists(iModelDir & "\" & iModelName & ".sol") Then
                                System.IO.File.Move(iModelDir & "\" & iModelName & ".sol", iModelDir & "\" & iModelName & ".prt")
                            End If
                        End If

                    Catch ex As Exception
                        Try
                            oProc.Kill()
                        Catch
                        End Try
                        gaProcessPool.Remove(oProc)
                        bReportFailure = True
                        sMsg = "SolveFail[" & ex.Message & "]"
                    End Try
                End If
                '****************************************************************************************************************
                If ckSolve.Checked And Not bReportFailure Then
                    'solve2WkmodeSol
                    Dim oProcInfo As New System.Diagnostics.ProcessStartInfo(ppLp2WkPath)
                    oProcInfo.WorkingDirectory = iModelDir
                    ' The arguments are the quoted .pri path, /F Mosek, and /S with the quoted
                    ' scenario. In VB, <> "" is also False for Nothing, so a missing scenario adds
                    ' no switch.
                    oProcInfo.Arguments = """" & iModelDir & "\" & iModelName & ".pri"" /F Mosek"
                    oProcInfo.Arguments &= IIf(iScenarioName <> "", " /S """ & iScenarioName & """", "")
                    oProc = New Process
                    oProc.StartInfo = oProcInfo
                    ' Here the process is added to gaProcessPool before Start, so the catch
                    ' removes it even when Start itself throws.
                    gaProcessPool.Add(oProc)
                    Try
                        oProc.Start()
                        If pCpuBelowNormal Then oProc.PriorityClass = ProcessPriorityClass.BelowNormal
                        oProc.WaitForExit()
                        ' Exit code 99 marks a conversion failure.
                        If Not bReportFailure And oProc.ExitCode = 99 Then
                            bReportFailure = True
                            sMsg = "SolveLp2WkFail[process Exit Code: " & oProc.ExitCode.ToString() & "]"
                        End If
                        If Not bReportFailure Then
                            Dim sSeqFile As String = iModelDir & "\" & iModelName & ".seq"
                            ' The schedule file is model.seq in the model folder, or model._seq in
                            ' the scenario's folder. The text INFEASIBLE anywhere in it fails the
                            ' row, which is later coloured orange.
                            If iScenarioName <> Nothing Then sSeqFile = iModelDir & "\Scenarios\" & iScenarioName & "\" & iModelName & "._seq"
                            Try
                                Dim seqFileText As String = System.IO.File.ReadAllText(sSeqFile)
                                If seqFileText.Contains("INFEASIBLE") Then
                                    bReportFailure = True
                                    sMsg = "SolveFail[INFEASIBLE]"
                                End If
                            Catch ex As Exception
                                ' A schedule file that cannot be read also fails the row.
                                bReportFailure = True
                                sMsg = "SolveLp2WkFail[Failed [SEQ] Feasibility Testing (""" & sSeqFile & """)]"
                            End Try
                        End If

                        '-------------------------------------------------------------------------
                        'turn off small areas in the seq file after a solve with basis option "MSK_BI_NEVER'
                        'or after a retry of a timed out solve with the basis option turned off
                        '-------------------------------------------------------------------------
                        If Not bReportFailure Then
                            ' Runs when the grid's basis option is MSK_BI_NEVER, read after any
                            ' retry has restored the user's setting, or when a timed-out solve
                            ' succeeded on retry. The file, chosen as above, goes to
                            ' WoodstockFileTools.fSeqFileCommentOutSmallAreas, and any exception
                            ' from it fails the row.
                            If fGetParaVal("MSK_IPAR_INTPNT_BASIS") = "MSK_BI_NEVER" Or bSolveTimedOutRetry Then
                                Dim seqFile As String = iModelDir & "\"
                                Try
                                    If iScenarioName.Length > 0 Then
                                        seqFile &= "Scenarios\" & iScenarioName & "\" & iModelName & "._seq"
                                    Else
                                        seqFile &= iModelName & ".seq"
                                    End If
                                    WoodstockFileTools.fSeqFileCommentOutSmallAreas(seqFile, 0.00001, True, True)
                                Catch ex As Exception
                                    bReportFailure = True
                                    sMsg = "SolveLp2WkFail[Failed [SEQ] small area removal cleaning (""" & seqFile & """)]"
                                End Try
                            End If
                        End If
                    Catch ex As Exception
                        Try
                            oProc.Kill()
                        Catch
                        End Try
                        gaProcessPool.Remove(oProc)
                        bReportFailure = True
                        sMsg = "SolveLp2WkFail[" & ex.Message & "]"
                    End Try
                End If      'solve2WkmodeSol

                ' The run executes only when every requested earlier step succeeded.
                If ckRun.Checked And Not bReportFailure Then
                    'run
                    Dim oProcInfo As New System.Diagnostics.ProcessStartInfo(pWkPath)
                    oProcInfo.WorkingDirectory = iModelDir
                    ' The arguments are the quoted .pri path, /s with the quoted scenario when it
                    ' is non-empty, and /buildcompiled. The extra spaces only separate them.
                    oProcInfo.Arguments = """" & iModelDir & "\" & iModelName & ".pri""   " & IIf(iScenarioName = Nothing, "", " /s """ & iScenarioName & """") & " " & "/buildcompiled " & " "
                    oProc = New Process
                    oProc.StartInfo = oProcInfo
                    Try
                        oProc.Start()
                        gaProcessPool.Add(oProc)
                        If pCpuBelowNormal Then oProc.PriorityClass = ProcessPriorityClass.BelowNormal

                        'Need to check for success of run or not, so when run fails, kill the loop waiting for Run CPU time to increment
                        Dim bRunRunning As Boolean = True
                        ' Stall check: the CPU time, truncated to whole seconds, is compared after
                        ' 5 seconds and again after 15 more. Example: 42.3 s then 42.9 s reads 42
                        ' both times, so the 15-second wait follows. If it then reads 43 the loop
                        ' goes on; if it still reads 42, the run is killed.
                        Dim iCpuSeconds As Integer = 0
                        While bRunRunning
                            If oProc.HasExited Then Exit While
                            iCpuSeconds = Int(oProc.TotalProcessorTime.TotalSeconds)
                            System.Threading.Thread.Sleep(5000)
                            If iCpuSeconds = Int(oProc.TotalProcessorTime.TotalSeconds) Then
                                System.Threading.Thread.Sleep(15000)
                                If iCpuSeconds = Int(oProc.TotalProcessorTime.TotalSeconds) Then
                                    ' A run that stalls is killed, and the row fails.
                                    If Not oProc.HasExited Then
                                        oProc.Kill()
                                        bReportFailure = True
                                        sMsg = "RunFail[No CPU time used for 20 seconds: the run was stopped]"
                                    End If
                                    ' The loop also ends when the process has exited by the second
                                    ' sample; that case is not treated as a failure.
                                    bRunRunning = False
                                End If
                            End If
                        End While

                        ' Exit code 99 marks the run as failed.
                        If Not bReportFailure AndAlso oProc.ExitCode = 99 Then
                            bReportFailure = True
                            sMsg = "RunFail[process Exit Code: " & oProc.ExitCode.ToString() & "]"
                        End If

                    Catch ex As Exception
                        Try
                            oProc.Kill()
                        Catch
                        End Try
                        gaProcessPool.Remove(oProc)
                        bReportFailure = True
                        sMsg = "RunFail[" & ex.Message & "]"
                    End Try

                    ' When graphic-section looping is on, lfRunMultipleGraphicSection receives the
                    ' finished run's process and start info. An exception it returns fails the
                    ' row; Nothing means success.
                    If ckWkEnableGraphicSectionLooping.Checked And Not bReportFailure Then
                        Dim exGraphicSections As Exception = lfRunMultipleGraphicSection(iModelDir, iModelName, iScenarioName, oProc, oProcInfo)
                        If exGraphicSections IsNot Nothing Then
                            bReportFailure = True
                            sMsg = "RunFail[" & exGraphicSections.Message & "]"
                        End If
                    End If
                End If
            End If


            ' Post-processing always runs, even after a failure, so the model files changed in
            ' pre-processing are put back.
            If "PostProcessing".Length > 0 Then 'postprocessing
                'mos file modifications
                If bModelMskParKept Then
                    ' The model's own mosek.par is moved back from mosek.par_tmp, replacing the
                    ' generated one.
                    If System.IO.File.Exists(mskParFile & "_tmp") Then
                        If System.IO.File.Exists(mskParFile) Then System.IO.File.Delete(mskParFile)
                        System.IO.File.Move(mskParFile & "_tmp", mskParFile)
                    End If
                ElseIf fGetMskParameterFileLines() IsNot Nothing Then       'the par file was written for the run
                    ' No model par file existed before the run, so the generated one is removed.
                    If System.IO.File.Exists(mskParFile) Then System.IO.File.Delete(mskParFile)
                End If

                '.run file modifications
                If ckGraphicsOff.Checked AndAlso System.IO.File.Exists(iModelDir & "\" & iModelName & ".run") Then
                    ' Every *GRAPHICS OFF in the .run file becomes *GRAPHICS ON.
                    Dim runFileText As String = System.IO.File.ReadAllText(iModelDir & "\" & iModelName & ".run")
                    runFileText = runFileText.Replace("*GRAPHICS OFF", "*GRAPHICS ON")
                    System.IO.File.WriteAllText(iModelDir & "\" & iModelName & ".run", runFileText)
                End If

                ' The goal report and the Condition.csv change happen only when no step failed.
                If Not bReportFailure Then
                    If ckWkEnableSeqEbmGoalReport.Checked And Not bReportFailure Then
                        ' ParseSEQFile reads the same schedule file that the feasibility test
                        ' used.
                        Dim seqEbmGoalReport As New ParseSEQFileGoals.ParseSEQFile
                        ' A run without a scenario has its schedule in the model folder.
                        seqEbmGoalReport.ParseFile(IIf(iScenarioName = Nothing, iModelDir & "\" & iModelName & ".seq", iModelDir & "\Scenarios\" & iScenarioName & "\" & iModelName & "._seq"))
                    End If

                    'condition file modifications
                    Dim conditionFile As String = iModelDir & "\Condition.csv"
                    ' Scenario runs keep Condition.csv in the scenario folder. All double quotes
                    ' are stripped from it, and any read or write error is ignored, so this step
                    ' cannot fail the row.
                    If iScenarioName <> Nothing Then conditionFile = iModelDir & "\Scenarios\" & iScenarioName & "\Condition.csv"
                    If System.IO.File.Exists(conditionFile) Then
                        Dim conditionFileText As String = ""
                        Try
                            conditionFileText = System.IO.File.ReadAllText(conditionFile)
                            conditionFileText = conditionFileText.Replace("""", "")
                            System.IO.File.WriteAllText(conditionFile, conditionFileText)
                        Catch ex2 As Exception
                        End Try
                    End If
                End If
            End If
            ' The timer thread is aborted here, before the row's final status is written.
            oTimerThread.Abort()


            If "MainFormStatusUpdate".Length > 0 Then 'mainformstatusupdate
                'populate grid (a row that ends before the timer's first tick still reads "Waiting....", with no "|")
                dgv.Rows(iRowIdx).Cells("status").Value = "Completed....|" & (dgv.Rows(iRowIdx).Cells("status").Value.ToString & "|").Split("|")(1)
                dgv.Rows(iRowIdx).DefaultCellStyle.BackColor = Color.FromArgb(140, 220, 160)
                'keep track of progress of scenario runs
                sLoadOutputs(New DataGridViewRow() {dgv.Rows(iRowIdx)})
                My.Application.DoEvents()

                ' A solve that passed only on retry gets its own label and a darker green.
                If bSolveTimedOutRetry Then
                    dgv.Rows(iRowIdx).Cells("status").Value = dgv.Rows(iRowIdx).Cells("status").Value.ToString.Replace("Completed....", "CompletedOnSolverRetry....")
                    dgv.Rows(iRowIdx).DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(107, 163, 114) 'Green
                End If

                If bReportFailure Then
                    ' The failure label keeps the timer's part of the status and appends sMsg.
                    ' INFEASIBLE rows are orange and others red, and every output column listed in
                    ' gdAppOuts is blanked, so a failed row shows no loaded results.
                    dgv.Rows(iRowIdx).Cells("status").Value = "Failed!!!!|" & dgv.Rows(iRowIdx).Cells("status").Value.ToString.Split("|")(1) & ":  " & sMsg
                    dgv.Rows(iRowIdx).DefaultCellStyle.BackColor = Color.Red
                    If sMsg.Contains("INFEASIBLE") Then dgv.Rows(iRowIdx).DefaultCellStyle.BackColor = Color.Orange

                    'blank out loaded outputs
                    For Each outputName As String In gdAppOuts.Keys
                        dgv.Rows(iRowIdx).Cells(gdAppOuts(outputName).colName).Value = ""
                    Next

                    My.Application.DoEvents()
                End If
            End If

            'clean mps files
            If ckCleanMPS.Checked AndAlso Not bReportFailure Then
                If ckBuild.Checked And Not ckSolve.Checked Then ' do not clean MPS if a model build is conducted without a model solve
                Else
                    ' MPS files are removed only for successful rows, and only when the row either
                    ' solved or did not build.
                    sCleanMpsFiles(iModelDir, iModelName)
                End If
            End If
        Catch ex As Exception When Not TypeOf ex Is Threading.ThreadAbortException
            ' A step that throws ends the row as failed, with its timer stopped, so the batch goes on.
            oTimerThread.Abort()
            ' Uses the same status format as the failure branch above, with the exception message
            ' in place of sMsg.
            dgv.Rows(iRowIdx).Cells("status").Value = "Failed!!!!|" & (dgv.Rows(iRowIdx).Cells("status").Value.ToString & "|").Split("|")(1) & ":  " & ex.Message
            dgv.Rows(iRowIdx).DefaultCellStyle.BackColor = Color.Red
        End Try

        ' Reached both after a normal finish and after a handled exception. gnThreadCnt is lowered
        ' by one but never below zero.
        If gnThreadCnt > 0 Then gnThreadCnt -= 1

    End Sub


End Class
