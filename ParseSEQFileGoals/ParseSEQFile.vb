Imports System.IO
Imports System.Collections.Generic

''' <summary>
''' The Seq EBM Goal Report: the goal comment lines of a schedule (.seq or ._seq) as a CSV file.
''' </summary>
Public Class ParseSEQFile

    ''' <summary>
    ''' Reads the ";* Constraint" lines of iSeqPath and writes them, with their line numbers, to
    ''' "&lt;seq name&gt;_goals.csv" beside it. A path that does not exist writes nothing.
    ''' For example, red._seq gives red_goals.csv.
    ''' </summary>
    Public Sub ParseFile(ByVal iSeqPath As String)
        If Not File.Exists(iSeqPath) Then Exit Sub
        Dim lsReport As New List(Of String) From {"Line,Constraint"}
        Dim lsLines() As String = File.ReadAllLines(iSeqPath)
        For i As Integer = 0 To lsLines.Length - 1
            If lsLines(i).Trim.StartsWith(";* Constraint") Then
                lsReport.Add((i + 1).ToString & ",""" & lsLines(i).Trim.Substring(13).Trim.Replace("""", """""") & """")
            End If
        Next
        File.WriteAllLines(Path.Combine(Path.GetDirectoryName(iSeqPath), Path.GetFileNameWithoutExtension(iSeqPath) & "_goals.csv"), lsReport)
    End Sub

End Class
