' Part of the SQL Server stand-in: one client connection, its TDS messages and their answers.
Imports System.Globalization
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Public Class Session

    Private ReadOnly pClient As TcpClient
    Private ReadOnly pStream As NetworkStream
    Private ReadOnly pOut As New MemoryStream
    Private pPacketSize As Integer = 4096
    Private pDb As SqliteConnection

    Public Sub New(ByVal client As TcpClient)
        pClient = client
        pStream = client.GetStream
    End Sub

    Public Sub Run()
        Try
            Do
                Dim type As Byte
                Dim data() As Byte = ReadMessage(type)
                If data Is Nothing Then Exit Do
                Select Case type
                    Case 18 : PreLogin()
                    Case 16
                        If Not Login(data) Then
                            Send()
                            Exit Do
                        End If
                    Case 1 : Execute(Encoding.Unicode.GetString(data, HeadersLength(data), data.Length - HeadersLength(data)), Nothing)
                    Case 3 : Rpc(New BinaryReader(New MemoryStream(data, HeadersLength(data), data.Length - HeadersLength(data))))
                    Case 6 : Done(&H20, 0)
                End Select
                ' Other message types, such as transaction-manager requests, get only an empty
                ' final packet, because Send writes one bodiless packet when nothing is queued.
                ' SQL Server answers those requests with tokens of its own.
                Send()
            Loop
        Catch ex As IOException
        Finally
            If pDb IsNot Nothing Then pDb.Close()
            pClient.Close()
        End Try
    End Sub

#Region "Messages"

    ''' <summary>Reads the packets of one message; Nothing when the client has gone.</summary>
    Private Function ReadMessage(ByRef type As Byte) As Byte()
        Dim message As New MemoryStream
        Do
            Dim header() As Byte = ReadBytes(8)
            If header Is Nothing Then Return Nothing
            type = header(0)
            Dim body() As Byte = ReadBytes(header(2) * 256 + header(3) - 8)
            If body Is Nothing Then Return Nothing
            message.Write(body, 0, body.Length)
            If (header(1) And 1) = 1 Then Return message.ToArray
        Loop
    End Function

    Private Function ReadBytes(ByVal count As Integer) As Byte()
        Dim buffer(count - 1) As Byte
        Dim read As Integer = 0
        Do While read < count
            Dim n As Integer = pStream.Read(buffer, read, count - read)
            If n = 0 Then Return Nothing
            read += n
        Loop
        Return buffer
    End Function

    ''' <summary>Sends what was written as tabular-result packets of the negotiated size.</summary>
    Private Sub Send()
        Dim data() As Byte = pOut.ToArray
        pOut.SetLength(0)
        Dim packet As Integer = 1
        For offset As Integer = 0 To Math.Max(data.Length - 1, 0) Step pPacketSize - 8
            Dim size As Integer = Math.Min(pPacketSize - 8, data.Length - offset)
            Dim last As Boolean = offset + size >= data.Length
            pStream.Write({4, If(last, 1, 0), CByte((size + 8) >> 8), CByte((size + 8) And 255), 0, 51, CByte(packet And 255), 0}, 0, 8)
            pStream.Write(data, offset, size)
            packet += 1
        Next
    End Sub

    ''' <summary>The length of a request's ALL_HEADERS, which comes first in batches and RPC calls.</summary>
    Private Shared Function HeadersLength(ByVal data() As Byte) As Integer
        Return If(data.Length >= 4, BitConverter.ToInt32(data, 0), 0)
    End Function

#End Region

#Region "Tokens"

    Private Sub Bytes(ParamArray values() As Byte)
        pOut.Write(values, 0, values.Length)
    End Sub

    Private Sub UShort16(ByVal value As Integer)
        Bytes(CByte(value And 255), CByte((value >> 8) And 255))
    End Sub

    Private Sub Int32(ByVal value As Integer)
        Bytes(BitConverter.GetBytes(value))
    End Sub

    ''' <summary>A B_VARCHAR: its length in characters, then UCS-2.</summary>
    Private Sub BVarChar(ByVal text As String)
        Bytes(CByte(text.Length))
        Bytes(Encoding.Unicode.GetBytes(text))
    End Sub

    Private Sub Done(ByVal status As Integer, ByVal count As Long)
        Bytes(&HFD)
        UShort16(status)
        UShort16(0)
        Bytes(BitConverter.GetBytes(count))
    End Sub

    Private Sub [Error](ByVal number As Integer, ByVal severity As Byte, ByVal message As String)
        Dim body As New MemoryStream
        Dim w As New BinaryWriter(body, Encoding.Unicode)
        w.Write(number) : w.Write(CByte(1)) : w.Write(severity)
        w.Write(CShort(message.Length)) : w.Write(Encoding.Unicode.GetBytes(message))
        w.Write(CByte(0)) : w.Write(CByte(0)) : w.Write(1)
        Bytes(&HAA)
        UShort16(CInt(body.Length))
        Bytes(body.ToArray)
        Done(2, 0)
    End Sub

    Private Sub EnvChange(ByVal type As Byte, ByVal newValue As String, ByVal oldValue As String)
        Bytes(&HE3)
        UShort16(3 + 2 * (newValue.Length + oldValue.Length))
        Bytes(type)
        BVarChar(newValue)
        BVarChar(oldValue)
    End Sub

#End Region

#Region "Login"

    Private Sub PreLogin()
        ' VERSION, ENCRYPTION (2: not supported), INSTOPT, THREADID, MARS; then the terminator and the values.
        Bytes(0, 0, 26, 0, 6, 1, 0, 32, 0, 1, 2, 0, 33, 0, 1, 3, 0, 34, 0, 4, 4, 0, 38, 0, 1, &HFF,
              15, 0, 7, &HD0, 0, 0, 2, 0, 0, 0, 0, 0, 0)
    End Sub

    ''' <summary>LOGIN7: a SQL login must match a --login pair; an integrated one is the machine's user.</summary>
    Private Function Login(ByVal data() As Byte) As Boolean
        Dim field = Function(at As Integer) Encoding.Unicode.GetString(data, BitConverter.ToUInt16(data, at), 2 * BitConverter.ToUInt16(data, at + 2))
        Dim user As String = field(40)
        Dim password() As Byte = Encoding.Unicode.GetBytes(field(44))
        For i As Integer = 0 To password.Length - 1
            Dim b As Integer = password(i) Xor &HA5
            password(i) = CByte(((b << 4) And &HF0) Or (b >> 4))
        Next
        ' No SSPI exchange takes place: the integrated-security bit alone admits the client,
        ' whereas SQL Server authenticates the Windows account.
        Dim integrated As Boolean = (data(25) And &H80) <> 0
        If Not integrated AndAlso Not (Logins.ContainsKey(user) AndAlso Logins(user) = Encoding.Unicode.GetString(password)) Then
            [Error](18456, 14, "Login failed for user '" & user & "'.")
            Return False
        End If
        Dim database As String = field(68)
        If database = "" Then database = "master"
        If Not Databases.Contains(database, StringComparer.OrdinalIgnoreCase) Then
            [Error](4060, 11, "Cannot open database """ & database & """ requested by the login. The login failed.")
            Return False
        End If
        ' master opens as an in-memory SQLite database, so anything created in it lasts only for
        ' this connection, unlike SQL Server's master.
        pDb = Open(database)
        pPacketSize = Math.Max(512, Math.Min(32767, BitConverter.ToInt32(data, 8)))
        EnvChange(1, database, "master")
        Bytes(&HE3, 8, 0, 7, 5, 9, 4, &HD0, 0, &H34, 0) 'collation Latin1_General_CI_AS
        EnvChange(4, pPacketSize.ToString, "4096")
        Const name As String = "Microsoft SQL Server"
        Bytes(&HAD)
        UShort16(10 + 2 * name.Length)
        Bytes(1, &H74, 0, 0, 4)
        BVarChar(name)
        Bytes(15, 0, 0, 0)
        Done(0, 0)
        Return True
    End Function

#End Region

#Region "Statements"

    ''' <summary>sp_executesql: the statement, its parameter list, then the parameters by name.</summary>
    Private Sub Rpc(ByVal r As BinaryReader)
        Try
            Dim nameLength As Integer = r.ReadUInt16
            If nameLength = &HFFFF Then
                If r.ReadUInt16 <> 10 Then Throw New NotSupportedException("Only sp_executesql is supported.")
            ElseIf Encoding.Unicode.GetString(r.ReadBytes(2 * nameLength)).ToLower <> "sp_executesql" Then
                Throw New NotSupportedException("Only sp_executesql is supported.")
            End If
            r.ReadUInt16()
            Dim values As New List(Of KeyValuePair(Of String, Object))
            Do While r.BaseStream.Position < r.BaseStream.Length
                Dim name As String = Encoding.Unicode.GetString(r.ReadBytes(2 * r.ReadByte))
                r.ReadByte()
                values.Add(New KeyValuePair(Of String, Object)(name, TypedValue(r)))
            Loop
            ' The parameter declaration list in the second value is skipped, so declared types are
            ' not checked the way SQL Server checks them.
            Execute(CStr(values(0).Value), values.Skip(2).ToList)
        Catch ex As Exception When Not TypeOf ex Is IOException
            [Error](8144, 16, ex.Message)
        End Try
    End Sub

    ''' <summary>A parameter's TYPE_INFO and value, for the types SqlClient sends.</summary>
    Private Shared Function TypedValue(ByVal r As BinaryReader) As Object
        Dim type As Byte = r.ReadByte
        Select Case type
            Case &HE7, &HA7, &HEF, &HAF 'NVARCHAR, VARCHAR, NCHAR, CHAR
                Dim maxLength As Integer = r.ReadUInt16
                r.ReadBytes(5)
                Dim data() As Byte
                If maxLength = &HFFFF Then
                    Dim total As ULong = r.ReadUInt64
                    If total = ULong.MaxValue Then Return DBNull.Value
                    Dim plp As New MemoryStream
                    Dim chunk As Integer = r.ReadInt32
                    Do While chunk > 0
                        plp.Write(r.ReadBytes(chunk), 0, chunk)
                        chunk = r.ReadInt32
                    Loop
                    data = plp.ToArray
                Else
                    Dim length As Integer = r.ReadUInt16
                    If length = &HFFFF Then Return DBNull.Value
                    data = r.ReadBytes(length)
                End If
                Return If(type = &HE7 OrElse type = &HEF, Encoding.Unicode.GetString(data), Encoding.GetEncoding(1252).GetString(data))
            Case &H63 'NTEXT
                r.ReadInt32() : r.ReadBytes(5)
                Dim length As Integer = r.ReadInt32
                Return If(length < 0, CObj(DBNull.Value), Encoding.Unicode.GetString(r.ReadBytes(length)))
            Case &H26, &H6D, &H68, &H6F 'INTN, FLTN, BITN, DATETIMN
                r.ReadByte()
                Select Case r.ReadByte
                    Case 0 : Return DBNull.Value
                    Case 1 : Return If(type = &H68, CObj(r.ReadByte <> 0), CObj(CLng(r.ReadByte)))
                    Case 2 : Return CLng(r.ReadInt16)
                    Case 4 : Return If(type = &H6D, CObj(CDbl(r.ReadSingle)), CObj(CLng(r.ReadInt32)))
                    Case Else
                        If type = &H6D Then Return r.ReadDouble
                        If type = &H26 Then Return r.ReadInt64
                        Dim days As Integer = r.ReadInt32
                        Return New DateTime(1900, 1, 1).AddDays(days).AddMilliseconds(r.ReadUInt32 / 0.3)
                End Select
            Case &H6A, &H6C 'DECIMALN, NUMERICN
                r.ReadByte() : r.ReadByte()
                Dim scale As Byte = r.ReadByte
                Dim length As Integer = r.ReadByte
                If length = 0 Then Return DBNull.Value
                Dim positive As Boolean = r.ReadByte = 1
                Dim digits() As Byte = r.ReadBytes(length - 1).Concat(New Byte(16) {}).Take(16).ToArray
                Dim value As New Decimal(BitConverter.ToInt32(digits, 0), BitConverter.ToInt32(digits, 4), BitConverter.ToInt32(digits, 8), Not positive, scale)
                ' DECIMAL and NUMERIC values come back as Double, so digits beyond its precision
                ' are lost, whereas SQL Server keeps the exact value.
                Return CDbl(value)
        End Select
        Throw New NotSupportedException("Parameter type 0x" & type.ToString("X2") & " is not supported.")
    End Function

    ''' <summary>
    ''' The catalog views and SELECT ... INTO in SQLite's words: sys.databases lists the databases,
    ''' sys.tables and sys.views read sqlite_master, and SELECT ... INTO t FROM ... becomes CREATE TABLE t AS.
    ''' </summary>
    Private Shared Function Translate(ByVal sql As String) As String
        sql = Regex.Replace(sql, "\bsys\.databases\b", "(" & String.Join(" UNION ALL ", Databases.Select(Function(n) "SELECT '" & n.Replace("'", "''") & "' AS name")) & ")", RegexOptions.IgnoreCase)
        ' is_ms_shipped is always 0 here, while SQL Server sets it for objects it ships. Only the
        ' tables and views in sqlite_master of the open file are listed.
        sql = Regex.Replace(sql, "\bsys\.(table|view)s\b", "(SELECT name, 0 AS is_ms_shipped FROM sqlite_master WHERE type = '$1')", RegexOptions.IgnoreCase)
        ' Only a SELECT ... INTO at the very start of the text is rewritten. Any other T-SQL that
        ' SQLite cannot run comes back as an error.
        Return Regex.Replace(sql, "^\s*SELECT\s+(.+?)\s+INTO\s+(\S+)\s+FROM\s", "CREATE TABLE $2 AS SELECT $1 FROM ", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
    End Function

    Private Sub Execute(ByVal sql As String, ByVal parameters As List(Of KeyValuePair(Of String, Object)))
        Try
            Using cmd As New SqliteCommand(Translate(sql), pDb)
                If parameters IsNot Nothing Then
                    For Each p In parameters
                        cmd.Parameters.Add(New SqliteParameter(p.Key, p.Value))
                    Next
                End If
                Using reader As SqliteDataReader = cmd.ExecuteReader
                    If reader.FieldCount = 0 Then
                        Done(&H10, Math.Max(reader.RecordsAffected, 0))
                    Else
                        ResultSet(reader)
                    End If
                End Using
            End Using
        Catch ex As Exception When Not TypeOf ex Is IOException
            ' Every execution failure gets number 50000 and SQLite's message, instead of SQL
            ' Server's own error numbers and texts.
            [Error](50000, 16, ex.Message)
        End Try
    End Sub

    ''' <summary>COLMETADATA, ROWs and DONE: text as NVARCHAR, whole numbers as BIGINT, other numbers as FLOAT.</summary>
    Private Sub ResultSet(ByVal reader As SqliteDataReader)
        Dim rows As New List(Of Object())
        Do While reader.Read
            Dim values(reader.FieldCount - 1) As Object
            reader.GetValues(values)
            rows.Add(values)
        Loop
        Dim types(reader.FieldCount - 1) As Byte
        Bytes(&H81)
        UShort16(reader.FieldCount)
        For i As Integer = 0 To reader.FieldCount - 1
            Dim column As Integer = i
            Dim declared As String = reader.GetDataTypeName(i).ToUpper
            Dim sample As Object = rows.Select(Function(row) row(column)).FirstOrDefault(Function(v) Not IsDBNull(v))
            Dim kind As Type = If(sample IsNot Nothing, sample.GetType, reader.GetFieldType(i))
            ' Only five wire types are sent, picked from the SQLite declared type name and the
            ' first non-null value. An INT or SMALLINT column therefore arrives as BIGINT (Int64),
            ' unlike SQL Server, which reports each column's declared type.
            types(i) = If(declared.Contains("BIT") OrElse declared.Contains("BOOL") OrElse kind Is GetType(Boolean), &H68,
                       If(declared.Contains("DATE") OrElse declared.Contains("TIME") OrElse kind Is GetType(DateTime), &H6F,
                       If(declared.Contains("INT") OrElse kind Is GetType(Long) OrElse kind Is GetType(Integer), &H26,
                       If(declared.Contains("FLOAT") OrElse declared.Contains("REAL") OrElse declared.Contains("DOUBLE") OrElse kind Is GetType(Double) OrElse kind Is GetType(Decimal), &H6D, &HE7))))
            Int32(0)
            UShort16(1) 'nullable
            Bytes(types(i))
            Select Case types(i)
                Case &HE7 : UShort16(8000) : Bytes(9, 4, &HD0, 0, &H34)
                Case &H68 : Bytes(1)
                Case Else : Bytes(8)
            End Select
            BVarChar(reader.GetName(i))
        Next
        For Each row In rows
            Bytes(&HD1)
            For i As Integer = 0 To row.Length - 1
                Value(types(i), row(i))
            Next
        Next
        Done(&H10, rows.Count)
    End Sub

    Private Sub Value(ByVal type As Byte, ByVal value As Object)
        Dim data() As Byte = Nothing
        Try
            If Not IsDBNull(value) Then
                Select Case type
                    ' Text is cut to 4000 characters to fit the declared 8000-byte NVARCHAR,
                    ' whereas SQL Server returns a longer value whole from an NVARCHAR(MAX)
                    ' column.
                    Case &HE7 : data = Encoding.Unicode.GetBytes(Left(Convert.ToString(value, CultureInfo.InvariantCulture), 4000))
                    Case &H68 : data = {CByte(If(Convert.ToBoolean(value, CultureInfo.InvariantCulture), 1, 0))}
                    Case &H26 : data = BitConverter.GetBytes(Convert.ToInt64(value, CultureInfo.InvariantCulture))
                    Case &H6D : data = BitConverter.GetBytes(Convert.ToDouble(value, CultureInfo.InvariantCulture))
                    Case Else
                        Dim d As DateTime = Convert.ToDateTime(value, CultureInfo.InvariantCulture)
                        data = BitConverter.GetBytes(CInt((d.Date - New DateTime(1900, 1, 1)).TotalDays)).Concat(BitConverter.GetBytes(CUInt(d.TimeOfDay.TotalMilliseconds * 0.3))).ToArray
                End Select
            End If
        Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is InvalidCastException
            data = Nothing 'a value SQLite holds that the column's type can't take goes as NULL
        End Try
        If type = &HE7 Then
            UShort16(If(data Is Nothing, &HFFFF, data.Length))
        Else
            Bytes(CByte(If(data Is Nothing, 0, data.Length)))
        End If
        If data IsNot Nothing Then Bytes(data)
    End Sub

#End Region

End Class
