' Helpers for the batch-run form that write a DataTable into a dBASE III file and read one back
' through the Jet OLE DB provider, plus small nested helper classes. The two ini classes look for
' wk32.ini or wke32.ini in the folder of a given path and then in two ApplicationData locations.
' Each reads the first file it finds into memory and then answers lookups from those lines, and
' the wke class writes every line back whenever a setting is changed. The remaining classes hold a
' normalized output spec, or bundle arguments with a delegate so that a parameterless method can
' forward them.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.IO
Imports System.Drawing.Drawing2D
Imports FastDBF
Imports System.Text.RegularExpressions
Imports ParseSEQFileGoals

Partial Public Class WoodstockBatchRuns
    Inherits Form

    ''' <summary>
    ''' Signature that processWkClass.StartProcessWk invokes with its four stored fields.
    ''' </summary>
    Public Delegate Sub processWkDelegate(ByVal iModelDir As String, ByVal iModelName As String, ByVal iScenarioName As String, ByVal iRowIdx As Integer)
    ''' <summary>
    ''' Signature that processTimerClass.StartProcessTimer invokes with its stored row index and
    ''' type text.
    ''' </summary>
    Public Delegate Sub processTimerDelegate(ByVal rowIdx As Integer, ByVal rType As String)

    ''' <summary>
    ''' Does not throw on failure: it returns Nothing on success or the caught exception, so callers
    ''' must check the result. The table name passed to SQL is the file name with its extension and
    ''' the connection's data source is its folder. A column list is built from the DataTable column
    ''' types, a table is created unless Append is set, and then one INSERT per row is sent with
    ''' literal values.
    ''' </summary>
    Public Function DataTable2Dbf(ByVal dt As DataTable, ByVal DbfName As String, Optional ByVal Append As Boolean = False) As Exception
        Dim dbConn As OleDbConnection = Nothing
        Try
            ' Names are tested as ",name", so a name that is the start of any listed word, such as
            ' "dat" or "num", counts as a clash as well as an exact match.
            Dim lReserved1 As String = ",char,numeric,date,logical"
            '   The line below deletes the DBF if it exists, and then recreates it
            dbConn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & IO.Path.GetDirectoryName(DbfName) & ";Extended Properties=DBASE III;")
            dbConn.Open()
            ' With Append the existing file is kept and no Create Table is issued, so its columns
            ' must already line up with the DataTable's column order.
            If File.Exists(DbfName) And Not Append Then File.Delete(DbfName)
            Dim dbV As String = ""
            Dim dbCmd As OleDbCommand 'Create A DBF Table
            ' The type text kept here per column is reused in the insert loop to decide on quoting
            ' and on logical conversion.
            Dim dbF(dt.Columns.Count - 1) As String
            '   Create the Hempath DBF heading if it does not exist (the column types serve appending too)
            For i As Integer = 0 To dt.Columns.Count - 1
                ' A column type outside this chain leaves dbF(i) as Nothing, so the later Contains
                ' calls throw and that exception is what the method returns.
                If dt.Columns(i).DataType Is System.Type.GetType("System.String") Then
                    ' The width is the longest value plus one; for example, a longest value of
                    ' "abcd" gives char(5), and an empty table gives char(1).
                    dbF(i) = "char(" & StringColWidth(dt, dt.Columns(i)).ToString.Trim & ")"
                ElseIf dt.Columns(i).DataType Is System.Type.GetType("System.Int16") Then
                    dbF(i) = "numeric(18,0)"
                ElseIf dt.Columns(i).DataType Is System.Type.GetType("System.Int32") Then
                    dbF(i) = "numeric(18,0)"
                ElseIf dt.Columns(i).DataType Is System.Type.GetType("System.Int64") Then
                    dbF(i) = "numeric(18,0)"
                ElseIf dt.Columns(i).DataType Is System.Type.GetType("System.Single") Then
                    ' Single, Double and Decimal all get six decimals, while the integer types
                    ' above and below get none.
                    dbF(i) = "numeric(18,6)"
                ElseIf dt.Columns(i).DataType Is System.Type.GetType("System.Double") Then
                    dbF(i) = "numeric(18,6)"
                ElseIf dt.Columns(i).DataType Is System.Type.GetType("System.Decimal") Then
                    dbF(i) = "numeric(18,6)"
                ElseIf dt.Columns(i).DataType Is System.Type.GetType("System.Boolean") Then
                    dbF(i) = "logical"
                ElseIf dt.Columns(i).DataType Is System.Type.GetType("System.Byte") Then
                    dbF(i) = "char(1)"
                ElseIf dt.Columns(i).DataType Is System.Type.GetType("System.Char") Then
                    dbF(i) = "char(1)"
                ElseIf dt.Columns(i).DataType Is System.Type.GetType("System.DateTime") Then
                    dbF(i) = "date"
                ElseIf dt.Columns(i).DataType Is System.Type.GetType("System.SByte") Then
                    dbF(i) = "char(1)"
                ElseIf dt.Columns(i).DataType Is System.Type.GetType("System.TimeSpan") Then
                    ' TimeSpan goes to a date column, and its text form is quoted like a date in
                    ' the insert loop.
                    dbF(i) = "date"
                ElseIf dt.Columns(i).DataType Is System.Type.GetType("System.UInt16") Then
                    dbF(i) = "numeric(18,0)"
                ElseIf dt.Columns(i).DataType Is System.Type.GetType("System.UInt32") Then
                    dbF(i) = "numeric(18,0)"
                ElseIf dt.Columns(i).DataType Is System.Type.GetType("System.UInt64") Then
                    dbF(i) = "numeric(18,0)"
                End If
                ' Two columns that share their first ten characters end up with the same field
                ' name, which makes Create Table fail and is returned as the exception.
                Dim dbName As String = dt.Columns(i).ColumnName
                '   Truncate column name for dbf format
                If dbName.Length > 10 Then dbName = dbName.Substring(0, 10)
                '   For column names that clash with a reserved word append a '1', otherwise the first free two digit number
                If lReserved1.Contains("," & dbName) Then dbName &= "1"
                If lReserved1.Contains("," & dbName) Then
                    If dbName.Length > 8 Then dbName = dbName.Substring(0, 8)
                    Dim dbCnt As Integer = 1
                    Do While dbV.Contains(dbName & Format(dbCnt, "00"))
                        dbCnt += 1
                    Loop
                    dbName &= Format(dbCnt, "00")
                End If
                ' Builds the comma-separated "name type" list, such as "amount numeric(18,6)",
                ' that is used by Create Table.
                dbV += IIf(i = 0, "", ",") + dbName + IIf(lReserved1.Contains("," & dbName), "1", "") + " " + dbF(i)
            Next
            If Not Append Then
                dbCmd = New OleDbCommand("Create Table " & IO.Path.GetFileName(DbfName) & " (" & dbV & ")", dbConn)
                dbCmd.ExecuteNonQuery()
            End If

            '   Insert the records
            For dr As Integer = 0 To dt.Rows.Count - 1
                Dim dataRow As DataRow = dt.Rows(dr)
                Dim dbVin As String = ""
                For dc As Integer = 0 To dt.Columns.Count - 1
                    Dim dbV1 As String = dataRow(dc).ToString
                    ' Logical values other than "0" or "1" become "1" only if the lowercase text
                    ' contains a "t". "True" gives 1, while "False" and an empty or null value
                    ' give 0, so logical fields are never NULL.
                    If dbF(dc).Contains("logical") And dbV1 <> "0" And dbV1 <> "1" Then dbV1 = IIf(dbV1.ToLower.Contains("t"), "1", "0")
                    ' Quotes are added before the empty test below, so empty char or date values
                    ' are sent as '' rather than NULL. Embedded quotes are doubled, so O'Hara
                    ' becomes 'O''Hara'.
                    If dbF(dc).Contains("char") Or dbF(dc).Contains("date") Then dbV1 = "'" & dbV1.Replace("'", "''") & "'"
                    ' Only an empty numeric value reaches this unquoted, so only those columns
                    ' receive NULL.
                    If dbV1 = "" Then dbV1 = "NULL"
                    dbVin += IIf(dc = 0, "", ",") + dbV1
                Next
                '   Insert the data into the dbf file (database/table)
                dbCmd = New OleDbCommand("Insert Into " & IO.Path.GetFileName(DbfName) & " Values (" & dbVin & ")", dbConn)
                dbCmd.ExecuteNonQuery()
            Next
            '   Close the database
            dbConn.Close()
            Return Nothing 'All ok
        Catch ex As System.Exception
            ' Closes the connection when an open or SQL step fails partway, so that partial
            ' inserts already sent are left in the file.
            If dbConn IsNot Nothing Then dbConn.Close()
            Return ex
        End Try
    End Function

    ''' <summary>
    ''' DBNull values convert to "" and count as length 0, so an all-null column still gives width
    ''' 1.
    ''' </summary>
    Private Function StringColWidth(ByVal dt As DataTable, ByVal dc As DataColumn) As Integer
        '   Find the maximum string length for the specified string column in the specified datatable
        Dim iLen As Integer = 0
        For Each dr As DataRow In dt.Rows
            If dr(dc.ColumnName).ToString.Length > iLen Then iLen = dr(dc.ColumnName).ToString.Length
        Next
        Return iLen + 1
    End Function

    ''' <summary>
    ''' Returns Nothing after showing a message box when anything fails, so callers must test for
    ''' Nothing. The file name without extension is used as the table name and its folder as the
    ''' data source.
    ''' </summary>
    Private Function ssSQLSelectAllAsDatatable(ByVal iDbfPath As String, Optional ByVal iLowerRecno As Integer = 0, _
                                               Optional ByVal iUpperRecno As Integer = 0) As DataTable
        '   VPF: Virtual product format
        '   This function reads a Dbf file into a datatable
        Dim dbConn As New OleDbConnection
        Try
            dbConn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & IO.Path.GetDirectoryName(iDbfPath) & ";Extended Properties=DBASE III;")
            dbConn.Open()
            Dim sqlST As String = "SELECT * FROM " & IO.Path.GetFileNameWithoutExtension(iDbfPath)
            ' The record-number filter applies only when both bounds are positive; for example,
            ' (0, 50) reads the whole table.
            If iLowerRecno > 0 And iUpperRecno > 0 Then
                sqlST &= " WHERE BETWEEN(Recno()," & iLowerRecno.ToString.Trim & "," & iUpperRecno.ToString.Trim & ")"
            End If
            Dim dbCmd As New OleDbCommand(sqlST, dbConn)
            Dim VpfDbfTable As New DataTable("VpfDbf")
            ' Load consumes the whole reader before the command and connection are disposed.
            VpfDbfTable.Load(dbCmd.ExecuteReader())
            dbCmd.Dispose()
            dbConn.Close()
            dbConn.Dispose()
            Return VpfDbfTable
        Catch ex As Exception
            If dbConn.State = ConnectionState.Open Then dbConn.Close()
            MsgBox("Error: Unable to connect to the database: '" & ex.Message & "'")
            Return Nothing
        End Try
    End Function

#Region "Woodstock Keyword Optimization -  Classes"
    ''' <summary>
    ''' Reads the Mosek location from the first wk32.ini found; it is read-only and never writes the
    ''' file.
    ''' </summary>
    Private Class WkIniSettings
        Private psWkIniLines() As String
        Private psWkIniPath As String
        Private psWkIniFound As Boolean = False
        ''' <summary>
        ''' Candidate order is the folder of iWkPath first, then
        ''' ApplicationData\roaming\Remsoft\Rsps, then ApplicationData\Remsoft\Rsps. Only the first
        ''' existing file is read, and if none exists the path and lines stay Nothing and the
        ''' lookups return "".
        ''' </summary>
        Sub New(ByVal iWkPath As String)
            '   Find the file wk32.ini based on outer scoping for wk32.ini
            Dim psWkIniPaths As New List(Of String)
            '   first look for the wk32.ini file in the footprint (common directory for each keyword analysis)
            psWkIniPaths.Add(IO.Path.GetDirectoryName(iWkPath) & "\wk32.ini")
            '   Next, Users/<user>/appdata/roaming/Remsoft
            psWkIniPaths.Add(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\roaming\Remsoft\Rsps\wk32.ini")
            '   Next Users/<user>/appdata/Remsoft
            psWkIniPaths.Add(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Remsoft\Rsps\wk32.ini")
            For Each wkIniPth As String In psWkIniPaths
                If File.Exists(wkIniPth) Then
                    psWkIniFound = True
                    psWkIniPath = wkIniPth
                    psWkIniLines = File.ReadAllLines(wkIniPth)
                    Exit For
                End If
            Next
        End Sub
        ''' <summary>
        ''' Nothing when no wk32.ini was found.
        ''' </summary>
        Public ReadOnly Property ppGetWkIniPath As String
            Get
                Return psWkIniPath
            End Get
        End Property
        ''' <summary>
        ''' Expects a [Mosek] line followed directly by a Path line and then a ProgName line. It
        ''' joins the text after the first "=" on each, so Path=C:\m\ and ProgName=mosek.exe give
        ''' C:\m\mosek.exe.
        ''' </summary>
        Public ReadOnly Property ppGetMosekPath As String
            Get
                If psWkIniFound Then
                    For lineIdx As Integer = 0 To psWkIniLines.Length - 1
                        Dim iLine As String = psWkIniLines(lineIdx)
                        If iLine.Contains("[Mosek]") Then
                            ' The bound test keeps the two-line lookahead inside the array before
                            ' indexing.
                            If lineIdx + 2 < psWkIniLines.Length AndAlso psWkIniLines(lineIdx + 1).Contains("Path") And psWkIniLines(lineIdx + 2).Contains("ProgName") Then
                                Return psWkIniLines(lineIdx + 1).Split("=")(1) & psWkIniLines(lineIdx + 2).Split("=")(1)
                            End If
                        End If
                    Next
                    Return ""
                Else
                    Return ""
                End If
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Same lookup order as WkIniSettings, but its setters change the in-memory lines and rewrite
    ''' the whole file.
    ''' </summary>
    Private Class WkeIniSettings
        Private psWkeIniLines() As String
        Private psWkeIniPath As String
        Private psWkeIniFound As Boolean = False
        Public Sub New(ByVal iWkePath As String)
            '   Find the file wke32.ini based on outer scoping for wke32.ini
            Dim psWkeIniPaths As New List(Of String)
            '   first look for the wke32.ini file in the footprint (common directory for each keyword analysis)
            psWkeIniPaths.Add(IO.Path.GetDirectoryName(iWkePath) & "\wke32.ini")
            '   Next, Users/<user>/appdata/roaming/Remsoft
            psWkeIniPaths.Add(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\roaming\Remsoft\Rsps\wke32.ini")
            '   Next Users/<user>/appdata/Remsoft
            psWkeIniPaths.Add(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Remsoft\Rsps\wke32.ini")
            For Each wkeIniPth As String In psWkeIniPaths
                If File.Exists(wkeIniPth) Then
                    psWkeIniFound = True
                    psWkeIniPath = wkeIniPth
                    psWkeIniLines = File.ReadAllLines(wkeIniPth)
                    Exit For
                End If
            Next
        End Sub
        '   Properties
        Public ReadOnly Property ppGetWkeIniPath As String
            Get
                Return psWkeIniPath
            End Get
        End Property
        ''' <summary>
        ''' Scans up to five lines after each [General] line for a case-insensitive
        ''' "pathtowoodstock=". A "pathtowoodstock2015=" line does not match, because "2" follows
        ''' the shared prefix.
        ''' </summary>
        Public Property ppPathToWoodstock As String
            Get
                If psWkeIniFound Then
                    For lineIdx As Integer = 0 To psWkeIniLines.Length - 1
                        Dim iLine As String = psWkeIniLines(lineIdx)
                        If iLine.Contains("[General]") Then
                            ' Math.Min stops the lookahead at the last line when [General] is near
                            ' the end of the file.
                            For m As Integer = 1 To Math.Min(5, psWkeIniLines.Length - 1 - lineIdx)
                                If psWkeIniLines(lineIdx + m).ToLower.Contains("pathtowoodstock=") Then
                                    Return psWkeIniLines(lineIdx + m).Split("=")(1)
                                End If
                            Next
                        End If
                    Next
                    Return ""
                Else
                    Return ""
                End If
            End Get
            Set(ByVal value As String)
                ' Only an existing key line is replaced, with the lowercase key plus the value; if
                ' the file or key is missing, nothing changes and nothing is written.
                If psWkeIniFound Then
                    For lineIdx As Integer = 0 To psWkeIniLines.Length - 1
                        Dim iLine As String = psWkeIniLines(lineIdx)
                        If iLine.Contains("[General]") Then
                            For m As Integer = 1 To Math.Min(5, psWkeIniLines.Length - 1 - lineIdx)
                                If psWkeIniLines(lineIdx + m).ToLower.Contains("pathtowoodstock=") Then
                                    psWkeIniLines(lineIdx + m) = "pathtowoodstock=" & value
                                    psWriteWkeIniToDisk()
                                    Exit Property
                                End If
                            Next
                        End If
                    Next
                End If
            End Set
        End Property
        ''' <summary>
        ''' Same five-line search under [General], keyed on "pathtowoodstock2015=".
        ''' </summary>
        Public Property ppPathToWoodstock2015 As String
            Get
                If psWkeIniFound Then
                    For lineIdx As Integer = 0 To psWkeIniLines.Length - 1
                        Dim iLine As String = psWkeIniLines(lineIdx)
                        If iLine.Contains("[General]") Then
                            For m As Integer = 1 To Math.Min(5, psWkeIniLines.Length - 1 - lineIdx)
                                If psWkeIniLines(lineIdx + m).ToLower.Contains("pathtowoodstock2015=") Then
                                    Return psWkeIniLines(lineIdx + m).Split("=")(1)
                                End If
                            Next
                        End If
                    Next
                    Return ""
                Else
                    Return ""
                End If
            End Get
            Set(ByVal value As String)
                ' The setter follows the same rule as ppPathToWoodstock: it rewrites only a line
                ' that already exists.
                If psWkeIniFound Then
                    For lineIdx As Integer = 0 To psWkeIniLines.Length - 1
                        Dim iLine As String = psWkeIniLines(lineIdx)
                        If iLine.Contains("[General]") Then
                            For m As Integer = 1 To Math.Min(5, psWkeIniLines.Length - 1 - lineIdx)
                                If psWkeIniLines(lineIdx + m).ToLower.Contains("pathtowoodstock2015=") Then
                                    psWkeIniLines(lineIdx + m) = "pathtowoodstock2015=" & value
                                    psWriteWkeIniToDisk()
                                    Exit Property
                                End If
                            Next
                        End If
                    Next
                End If
            End Set
        End Property
        ''' <summary>
        ''' Overwrites the file found at construction with every in-memory line.
        ''' </summary>
        Private Sub psWriteWkeIniToDisk()
            If psWkeIniFound Then
                File.WriteAllLines(psWkeIniPath, psWkeIniLines)
            End If
        End Sub
    End Class

    ''' <summary>
    ''' The constructor trims and lowercases name and stat so that later comparisons ignore case and
    ''' spacing. colName is not set here and stays Nothing until it is assigned.
    ''' </summary>
    Private Class psOuts
        Public name As String
        Public stat As String
        Public perLower As Integer
        Public perUpper As Integer
        Public scale As Double
        Public colName As String
        Public Sub New(ByVal iName As String, ByVal iStat As String, ByVal iPerLower As Integer, ByVal iPerUpper As Integer, ByVal iScale As Double)
            name = iName.Trim.ToLower
            stat = iStat.Trim.ToLower
            perLower = iPerLower
            perUpper = iPerUpper
            scale = iScale
        End Sub
    End Class

    ''' <summary>
    ''' All four fields and StartDelegate must be set before StartProcessWk is called, because it
    ''' passes them on as they stand.
    ''' </summary>
    Private Class processWkClass
        '   We have to run this thing in a class because we have to pass in variable values other than objects
        Public lsModelDir As String
        Public lsModelName As String
        Public lsScenarioName As String
        Public lnRowIdx As Integer
        Public StartDelegate As processWkDelegate
        Public Sub StartProcessWk()
            ' This method’s signature must match the signature of the Delegate.
            StartDelegate.Invoke(lsModelDir, lsModelName, lsScenarioName, lnRowIdx)
        End Sub
    End Class

    Private Class processTimerClass
        '   We have to run this thing in a class because we have to pass in variable values other than objects
        Public rowIdx As Integer
        Public rType As String
        Public StartDelegate As processTimerDelegate
        ''' <summary>
        ''' rowIdx and rType are passed on to the delegate. Both fields and StartDelegate must be
        ''' set before this is called.
        ''' </summary>
        Public Sub StartProcessTimer()
            ' This method’s signature must match the signature of the Delegate.
            StartDelegate.Invoke(rowIdx, rType)
        End Sub
    End Class
#End Region

End Class
