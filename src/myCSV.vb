Public Class myCSV

    ''' <summary>
    ''' Splits one CSV line on iDelimiter, except inside fields enclosed by iQualifier, and returns the
    ''' fields without their qualifiers. A doubled qualifier inside a qualified field stands for one.
    ''' For example, "HarvVol,""a,b"",12" gives {"HarvVol", "a,b", "12"}. iTrimFields trims each field.
    ''' </summary>
    Public Function SplitWithQualifiers(ByVal iLine As String, ByVal iDelimiter As String, ByVal iQualifier As String, _
                                        ByVal iTrimFields As Boolean) As String()
        Dim lFields As New List(Of String)
        Dim lField As New System.Text.StringBuilder
        Dim lbQualified As Boolean = False
        Dim i As Integer = 0
        Do While i < iLine.Length
            If iLine.Substring(i).StartsWith(iQualifier) Then
                If lbQualified AndAlso iLine.Substring(i + iQualifier.Length).StartsWith(iQualifier) Then
                    lField.Append(iQualifier)
                    i += iQualifier.Length
                Else
                    lbQualified = Not lbQualified
                End If
                i += iQualifier.Length
            ElseIf Not lbQualified AndAlso iLine.Substring(i).StartsWith(iDelimiter) Then
                lFields.Add(lField.ToString)
                lField.Clear()
                i += iDelimiter.Length
            Else
                lField.Append(iLine(i))
                i += 1
            End If
        Loop
        lFields.Add(lField.ToString)
        If iTrimFields Then Return lFields.Select(Function(f) f.Trim).ToArray
        Return lFields.ToArray
    End Function

End Class
