' Stand-in for the FastDBF library (not served by any package registry): a small dBASE III reader
' with only the members GarreDex calls (myUtilities_SQL.fnFastDbf2Datatable, diExportWk2Mssql).
Imports System
Imports System.IO
Imports System.Text
Imports System.Globalization
Imports System.Collections.Generic

Namespace FastDBF

    Public Class DbfColumn
        Public Property Name As String
        ''' <summary>The dBASE field type: C, N, F, D or L.</summary>
        Public Property ColumnType As Char
        Friend Property Offset As Integer
        Friend Property Length As Integer
    End Class

    Public Class DbfHeader
        Private ReadOnly pColumns As New List(Of DbfColumn)
        Public Property RecordCount As Integer
        Friend Property HeaderLength As Integer
        Friend Property RecordLength As Integer

        Public ReadOnly Property ColumnCount As Integer
            Get
                Return pColumns.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As DbfColumn
            Get
                Return pColumns(index)
            End Get
        End Property

        Friend Sub AddColumn(ByVal column As DbfColumn)
            pColumns.Add(column)
        End Sub
    End Class

    Public Class DbfRecord
        Private ReadOnly pHeader As DbfHeader
        Private ReadOnly pValues As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Public Sub New(ByVal header As DbfHeader)
            pHeader = header
        End Sub

        ''' <summary>The field's value: String, Double, Date or Boolean, DBNull when blank.</summary>
        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                ' Load parses values into Double, Date or Boolean here, and a name not loaded
                ' throws KeyNotFoundException. The FastDBF library's record indexer instead
                ' returns the field's text as a string, so code that reads this stub gets typed
                ' values where the library gives strings.
                Return pValues(name)
            End Get
        End Property

        Friend Sub Load(ByVal data() As Byte, ByVal encoding As Encoding)
            pValues.Clear()
            For i As Integer = 0 To pHeader.ColumnCount - 1
                Dim col As DbfColumn = pHeader(i)
                Dim text As String = encoding.GetString(data, col.Offset, col.Length)
                Dim value As Object = DBNull.Value
                If text.Trim.Length > 0 Then
                    Select Case Char.ToUpper(col.ColumnType)
                        Case "N"c, "F"c
                            value = Double.Parse(text.Trim, CultureInfo.InvariantCulture)
                        Case "D"c
                            value = DateTime.ParseExact(text.Trim, "yyyyMMdd", CultureInfo.InvariantCulture)
                        Case "L"c
                            If "TtYy".Contains(text.Trim) Then value = True Else If "FfNn".Contains(text.Trim) Then value = False
                        Case Else
                            value = text.TrimEnd
                    End Select
                End If
                pValues(col.Name) = value
            Next
        End Sub
    End Class

    Public Class DbfFile
        Private ReadOnly pEncoding As Encoding
        Private pStream As FileStream
        Public ReadOnly Property Header As New DbfHeader

        Public Sub New(ByVal encoding As Encoding)
            pEncoding = encoding
        End Sub

        Public Sub Open(ByVal path As String, ByVal mode As FileMode)
            pStream = New FileStream(path, mode, FileAccess.Read)
            Dim head(31) As Byte
            pStream.Read(head, 0, 32)
            Header.RecordCount = BitConverter.ToInt32(head, 4)
            Header.HeaderLength = BitConverter.ToInt16(head, 8)
            Header.RecordLength = BitConverter.ToInt16(head, 10)
            Dim offset As Integer = 1 'the deletion flag comes first in every record
            Dim field(31) As Byte
            Do While pStream.Read(field, 0, 1) = 1 AndAlso field(0) <> &HD
                pStream.Read(field, 1, 31)
                Dim col As New DbfColumn With {.Name = pEncoding.GetString(field, 0, 11).Split(ChrW(0))(0).Trim,
                                               .ColumnType = ChrW(field(11)), .Offset = offset, .Length = field(16)}
                Header.AddColumn(col)
                offset += col.Length
            Loop
        End Sub

        ''' <summary>Reads record index into record; False past the end or for a deleted record.</summary>
        Public Function Read(ByVal index As Integer, ByVal record As DbfRecord) As Boolean
            If index < 0 OrElse index >= Header.RecordCount Then Return False
            Dim data(Header.RecordLength - 1) As Byte
            pStream.Position = Header.HeaderLength + CLng(index) * Header.RecordLength
            If pStream.Read(data, 0, data.Length) < data.Length OrElse data(0) = AscW("*"c) Then Return False
            record.Load(data, pEncoding)
            Return True
        End Function

        Public Sub Close()
            If pStream IsNot Nothing Then pStream.Close()
        End Sub
    End Class

End Namespace
