' Stand-in for Microsoft SQL Server: a console program that speaks enough TDS 7.4 on 127.0.0.1 for Mono's
' System.Data.SqlClient. SQL logins are checked against the --login pairs; integrated (SSPI) logins are
' taken as the machine's user. SQL batches and sp_executesql calls run on SQLite through Mono.Data.Sqlite,
' one file per database (<data folder>/<name>.db); errors go back to the client as SQL errors.
'   mono SqlServer.exe <data folder> [--port 1433] [--login user:password]... [--database name]...
Imports System.Net
Imports System.Net.Sockets
Imports Mono.Data.Sqlite

Module Program

    Public DataFolder As String
    Public ReadOnly Logins As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>The databases: master, then one per .db file of the data folder.</summary>
    Public Function Databases() As List(Of String)
        Return {"master"}.Concat(Directory.GetFiles(DataFolder, "*.db").Select(Function(f) Path.GetFileNameWithoutExtension(f)).OrderBy(Function(n) n)).ToList
    End Function

    Public Function Open(ByVal database As String) As SqliteConnection
        Dim conn As New SqliteConnection("Data Source=" & If(database.ToLower = "master", ":memory:", Path.Combine(DataFolder, database & ".db")) & ";Version=3")
        conn.Open()
        Return conn
    End Function

    Sub Main(ByVal args() As String)
        DataFolder = Path.GetFullPath(args(0))
        Directory.CreateDirectory(DataFolder)
        Dim port As Integer = 1433
        For i As Integer = 1 To args.Length - 2
            Select Case args(i)
                Case "--port" : port = CInt(args(i + 1))
                Case "--login" : Logins(args(i + 1).Split(":"c)(0)) = args(i + 1).Substring(args(i + 1).IndexOf(":"c) + 1)
                Case "--database" : Open(args(i + 1)).Close()
            End Select
        Next
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("SQL Server stand-in on 127.0.0.1:" & port & ", databases in " & DataFolder)
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim session As New Session(client)
            Dim t As New Threading.Thread(AddressOf session.Run) With {.IsBackground = True}
            t.Start()
        Loop
    End Sub

End Module
