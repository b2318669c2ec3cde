' Finds installed engine executables by probing a fixed set of drive and folder combinations, and
' edits model text files in place. Each editor deletes any old backup, copies the file to a backup
' beside it, and reads every line. It then comments out matched lines with a ";la;" prefix or
' drops them, and puts a semicolon summary header above the first line. It writes the file back
' and reports through message boxes. The two sequence-file editors only test lines between the ";*
' Schedule begins" and ";* Strata created but unharvested" markers. All members are shared and
' keep no state between calls.
Imports System.IO
Imports System.Data.OleDb

Public Class WoodstockFileTools

    ''' <summary>
    ''' Each wrapper only fixes the two flags: the editor flag selects the "e" name and the 64-bit
    ''' flag swaps 32 for 64.
    ''' </summary>
    Public Shared Function fGetPathToInstalledVersionsOfWoodstockEditor64bit() As List(Of String)
        Return fGetPathToInstalledVersionsOfWoodstock(True, True)
    End Function
    Public Shared Function fGetPathToInstalledVersionsOfWoodstockEditor32bit() As List(Of String)
        Return fGetPathToInstalledVersionsOfWoodstock(False, True)
    End Function
    Public Shared Function fGetPathToInstalledVersionsOfWoodstock64bit() As List(Of String)
        Return fGetPathToInstalledVersionsOfWoodstock(True, False)
    End Function
    Public Shared Function fGetPathToInstalledVersionsOfWoodstock32bit() As List(Of String)
        Return fGetPathToInstalledVersionsOfWoodstock(False, False)
    End Function
    ''' <summary>
    ''' Returns every matching executable path, ordered by drive, then by folder, then by subfolder
    ''' enumeration; the list is empty, not Nothing, when nothing is found.
    ''' </summary>
    Public Shared Function fGetPathToInstalledVersionsOfWoodstock(lb64bit As Boolean, lbEditor As Boolean) As List(Of String)
        Dim lsResult As String = ""
        Dim lslOutList As New List(Of String)

        Dim lsEng As String = "wk32.exe"
        ' The editor replacement must run before the 64-bit one: editor and 64-bit gives
        ' "wk32.exe" to "wke32.exe" to "wke64.exe", whereas swapping first would leave no "32" for
        ' the editor replacement.
        If lbEditor Then lsEng = lsEng.Replace("32", "e32")
        If lb64bit Then lsEng = lsEng.Replace("32", "64")

        Dim lsPath() As String = {"C:\", "D:\", "E:\"}
        ' Each drive is joined with each folder, so nine parents are probed, for example
        ' "D:\program files\remsoft".
        Dim lsPath2() As String = {"remsoft", "program files\remsoft", "program files (x86)\remsoft"}

        For Each lsP As String In lsPath
            For Each lsP2 As String In lsPath2
                If Directory.Exists(lsP & lsP2) Then
                    ' Reset for each parent, so version numbers are only compared between sibling
                    ' subfolders.
                    lsResult = ""

                    For Each lsD As String In Directory.GetDirectories(lsP & lsP2)
                        If File.Exists(lsD & "\" & lsEng) Then
                            If lsResult = "" Then
                                lsResult = lsD & "\" & lsEng
                                lslOutList.Add(lsResult)
                            Else
                                ' Both branches add the folder, so every match is returned; the
                                ' comparison only changes which path later folders are measured
                                ' against. Val reads up to six characters from index 3 of the
                                ' folder name and stops at the first non-digit; a shorter name
                                ' reads as 0.
                                Dim ldblOld As Double = Val(Mid(lsResult.Trim.Replace("\" & lsEng, "").Split("\")(lsD.Trim.Split("\").Length - 1), 4, 6))
                                ' The index taken from lsD's depth also fits lsResult, because
                                ' both are children of the same parent. For sibling folders
                                ' "wx_150" then "wx_210", Mid gives "150" and "210"; 210 > 150, so
                                ' the second becomes lsResult.
                                Dim ldblNew As Double = Val(Mid(lsD.Trim.Split("\")(lsD.Trim.Split("\").Length - 1), 4, 6))
                                If ldblNew > ldblOld Then
                                    lsResult = lsD & "\" & lsEng
                                    lslOutList.Add(lsResult)
                                Else
                                    lslOutList.Add(lsD & "\" & lsEng)
                                End If
                            End If

                        End If
                    Next
                End If
            Next
        Next

        Return lslOutList
    End Function

    Public Shared Function fSeqFileCommentOutSmallAreas(iFilePath As String, Optional iMinArea As Double = 0.00001, Optional iSupressMsgBox As Boolean = False, Optional iDelete As Boolean = False) As Boolean
        ' The replacement ignores case and hits every "seq" in the path, so "C:\m\model.seq" backs
        ' up to "C:\m\model.bkseq".
        Dim lfBackupFile As String = Strings.Replace(iFilePath, "seq", "bkseq", Compare:=CompareMethod.Text)
        Dim liCnt As Integer = 0
        Dim ldblAreaSum As Double = 0

        ' File.Copy does not overwrite, so an old backup is removed first, even when iFilePath is
        ' missing.
        If File.Exists(lfBackupFile) Then File.Delete(lfBackupFile)
        If File.Exists(iFilePath) Then
            File.Copy(iFilePath, lfBackupFile)
            System.Threading.Thread.Sleep(50)
            ' The file is checked again after the copy and pause; if it is gone, nothing is
            ' written and False is returned.
            If File.Exists(iFilePath) Then
                Dim lsFile() As String = File.ReadAllLines(iFilePath)
                Dim lsList As New List(Of String)
                Dim lbStart As Boolean = False 'Only clear out comments before Strata Created but unharvested
                For i As Integer = 0 To lsFile.Length - 1
                    ' The region flag is updated only after this test, so the marker lines
                    ' themselves are never tested, and the first line tested is the one after ";*
                    ' Schedule begins".
                    If lbStart Then
                        If lsFile(i).Trim.Length > 0 Then
                            If lsFile(i).Trim.Substring(0, 1) <> ";" Then 'If Line is not commented out
                                Try
                                    ' Split on single spaces keeps empty fields, so index 16
                                    ' counts every space. A line with fewer fields throws, which
                                    ' is caught, and the line is left as it is.
                                    If Val(lsFile(i).Split(" ")(16)) < iMinArea Then
                                        lsFile(i) = ";la;" & lsFile(i)
                                        liCnt += 1
                                        ' Field 13 is read from the already prefixed line; ";la;"
                                        ' joins the first field without a space, so field indexes
                                        ' do not shift.
                                        ldblAreaSum += Val(lsFile(i).Split(" ")(13))
                                    End If
                                Catch ex As Exception

                                End Try
                            End If
                        End If
                    End If

                    'Find Part of File to Comment...Or uncomment when searching out of place
                    If Not lbStart And (lsFile(i).Trim = ";* Schedule begins") Then lbStart = True
                    If lbStart And (lsFile(i).Trim = ";* Strata created but unharvested") Then lbStart = False

                    If iDelete Then
                        ' The test is on the untrimmed line, so lines carrying ";la;" from an
                        ' earlier run are dropped too, along with this run's matches.
                        If Not (lsFile(i).StartsWith(";la;")) Then lsList.Add(lsFile(i))
                    End If
                Next

                ' liCnt counts only lines marked in this run, so a file whose small areas were all
                ' marked earlier counts as unchanged.
                If liCnt > 0 Then
                    Dim lsHDR As String = ";DALDEVEL_WoodstockFileManagemenTool: SeqFile Comment out Areas < " & Strings.Format(iMinArea, "#0.00000") & "ha" & vbCrLf &
                                          ";Date: " & Now.ToShortDateString & vbCrLf &
                                          ";Lines " & IIf(iDelete, "Deleted", "Commented") & " = " & Strings.Format(liCnt, "#,##0") & vbCrLf &
                                          ";Area " & IIf(iDelete, "Deleted", "Commented") & " = " & Strings.Format(ldblAreaSum, "#0.0000") & vbCrLf &
                                          ";" & vbCrLf &
                                          ";" & vbCrLf
                    ' The header is joined with vbCrLf into element 0, so WriteAllLines writes it
                    ' as separate lines above the original first line.
                    lsFile(0) = lsHDR + lsFile(0)
                    If iDelete Then lsList(0) = lsHDR + lsList(0)
                    ' IIf evaluates both arguments, so lsList.ToArray is built even when lines are
                    ' only commented.
                    File.WriteAllLines(iFilePath, IIf(iDelete, lsList.ToArray, lsFile))

                    If Not iSupressMsgBox Then MsgBox(
                        Strings.Format(liCnt, "#,##0") & " Seq File Lines Having Area < " & Strings.Format(iMinArea, "#0.00000") & "ha " & IIf(iDelete, "Deleted", "Commented Out") & "" & vbLf &
                        "(area = " & Strings.Format(ldblAreaSum, "#0.0000") & " ha)" & vbLf &
                        "Origional File Backed-Up To: " & vbLf &
                        """" & lfBackupFile & """"
                    )
                Else
                    'Revert to the backup since there were no changes
                    If File.Exists(iFilePath) Then File.Delete(iFilePath)
                    ' With nothing changed, the backup is moved back over the original, so no
                    ' backup file is left.
                    File.Move(lfBackupFile, iFilePath)
                    If Not iSupressMsgBox Then MsgBox("File Left Unchanged as No Areas < " & Strings.Format(iMinArea, "#0.00000") & "ha Found in seq File")
                End If

                ' True means the file existed when checked, whether or not it changed; False means
                ' it was missing.
                Return True
            End If
        End If

        Return False
    End Function

    Public Shared Function fSeqFileCommentOutDeathActions(iFilePath As String) As Boolean
        Dim lfBackupFile As String = Strings.Replace(iFilePath, "seq", "bkseq", Compare:=CompareMethod.Text)
        Dim liCnt As Integer = 0

        If File.Exists(lfBackupFile) Then File.Delete(lfBackupFile)
        If File.Exists(iFilePath) Then
            File.Copy(iFilePath, lfBackupFile)
            System.Threading.Thread.Sleep(50)
            If File.Exists(iFilePath) Then
                Dim lsFile() As String = File.ReadAllLines(iFilePath)
                Dim lbStart As Boolean = False 'Only clear out comments before Strata Created but unharvested
                For i As Integer = 0 To lsFile.Length - 1
                    If lbStart Then
                        If lsFile(i).Trim.Length > 0 Then
                            If lsFile(i).Trim.Substring(0, 1) <> ";" Then 'If Line is not commented out
                                Try
                                    ' The spaces on both sides require " _DEATH " as a separate
                                    ' word, and ToUpper makes the match ignore case.
                                    If lsFile(i).ToUpper.Contains(" _DEATH ") Then
                                        lsFile(i) = ";la;" & lsFile(i)
                                        liCnt += 1
                                    End If
                                Catch ex As Exception
                                End Try
                            End If
                        End If
                    End If

                    'Find Part of File to Comment...Or uncomment when searching out of place
                    If Not lbStart And (lsFile(i).Trim = ";* Schedule begins") Then lbStart = True
                    If lbStart And (lsFile(i).Trim = ";* Strata created but unharvested") Then lbStart = False
                Next

                ' Unlike the small-area editor, the header is added and the file rewritten even
                ' when no line matched.
                lsFile(0) = ";DALDEVEL_WoodstockFileManagemenTool: SeqFile Comment out _Death Actions" & vbCrLf &
                            ";Date: " & Now.ToShortDateString & vbCrLf &
                            ";Lines Commented = " & Strings.Format(liCnt, "#,##0") & vbCrLf &
                            ";" & vbCrLf &
                            ";" & vbCrLf &
                            lsFile(0)
                File.WriteAllLines(iFilePath, lsFile)
                MsgBox(Strings.Format(liCnt, "#,##0") & " Seq File Lines Commented out" & vbLf &
                       "Origional File Backed-Up To: " & vbLf &
                       """" & lfBackupFile & """"
                )
                Return True
            End If
        End If

        Return False
    End Function

    Public Shared Function fWkFileDeleteLinesContaining(iFilePath As String, iFind As String) As Boolean
        'Delete lines in a wk file if they contain any of the '|' separated strings in 'iFind'

        Dim llsFind As New List(Of String)
        ' An empty segment, from an empty iFind or a doubled or trailing "|", would match every
        ' line, because Contains("") is always True, so it is left out.
        For Each lsL As String In iFind.Split("|")
            If lsL <> "" Then llsFind.Add(lsL)
        Next
        Dim lbCommentLine As Boolean = False
        Dim lsExt As String = Path.GetExtension(iFilePath)
        ' The extension is given a "bk" prefix, so "C:\m\model.lan" backs up to
        ' "C:\m\modelbk.lan". An old backup is deleted first because File.Copy does not overwrite.
        Dim lfBackupFile As String = iFilePath.Replace(lsExt, "bk" & lsExt)
        Dim liCnt As Integer = 0

        If File.Exists(lfBackupFile) Then File.Delete(lfBackupFile)
        If File.Exists(iFilePath) Then
            File.Copy(iFilePath, lfBackupFile)
            System.Threading.Thread.Sleep(50)
            If File.Exists(iFilePath) Then
                Dim lsFile() As String = File.ReadAllLines(iFilePath)
                Dim lslList As New List(Of String)
                For i As Integer = 0 To lsFile.Length - 1
                    Try
                        For Each sL As String In llsFind
                            ' Matching ignores case. A line that contains several search strings
                            ' is still counted once.
                            If lsFile(i).ToUpper.Contains(sL.ToUpper) Then lbCommentLine = True
                        Next
                        If lbCommentLine Then
                            liCnt += 1
                            ' The flag is shared across iterations and must be cleared here, or
                            ' every later line would be dropped too.
                            lbCommentLine = False
                            Continue For
                        End If
                    Catch ex As Exception
                    End Try
                    lslList.Add(lsFile(i))
                Next

                ' The header goes onto the first kept line, so it appears even if the original
                ' first line was deleted.
                lslList(0) = ";DALDEVEL_WoodstockFileManagemenTool: WkFile Delete Lines Containing:" & vbCrLf &
                           ";[ " & iFind & " ] " & vbCrLf &
                           ";Date: " & Now.ToShortDateString & vbCrLf &
                           ";Lines Deleted = " & Strings.Format(liCnt, "#,##0") & vbCrLf &
                           ";" & vbCrLf &
                           ";" & vbCrLf &
                           lslList(0)
                ' The backup has already been written before this question, so it stays on disk
                ' even when the user answers No.
                If MsgBox("This will Delete " & Strings.Format(liCnt, "#,##0") & " Lines from " & vbLf &
                          "[" & iFilePath & "]" & vbLf &
                          "Do you want to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    File.WriteAllLines(iFilePath, lslList.ToArray)
                    MsgBox(Strings.Format(liCnt, "#,##0") & " " & lsExt & " File Lines Deleted" & vbLf &
                           "Origional File Backed-Up To: " & vbLf &
                           """" & lfBackupFile & """"
                    )
                Else
                    MsgBox("Deleting of Lines Aborted...Files Left Unchanged")
                End If

                ' True is returned whether or not the user confirmed the deletion.
                Return True
            End If
        End If

        Return False
    End Function

End Class
