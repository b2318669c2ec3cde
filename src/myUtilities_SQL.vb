Imports System.Data.SqlClient
Imports System.IO
Imports System.Data
Imports FastDBF
Imports System.Text 'DBFfile
Imports System.Data.OleDb

Public Class myUtilities_SQL

    Public Function fnExecSqlAsDatatable(ByVal iSQL As String, ByVal iConnStr As String) As DataTable
        Dim conn As New SqlConnection(iConnStr)
        Dim ViewCommand As New SqlCommand(iSQL, conn)
        ViewCommand.CommandType = CommandType.Text
        Dim DS As New DataSet
        Try
            conn.Open()
            Dim DA As New SqlDataAdapter(ViewCommand)
            DA.Fill(DS)
            conn.Close()
            ' Any failure returns Nothing. This includes a statement with no result set, because
            ' Tables(0) then throws.
            Return DS.Tables(0)
        Catch ex As Exception
            conn.Close()
            Return Nothing
        End Try

    End Function

    Public Function fnExecSqlAsListOfString(ByVal iSQL As String, ByVal iConnStr As String) As List(Of String)
        Dim llReturn As List(Of String) = Nothing
        Dim ldtTemp As DataTable = fnExecSqlAsDatatable(iSQL, iConnStr)
        If Not ldtTemp Is Nothing Then
            llReturn = New List(Of String)
            For Each ldrTemp As DataRow In ldtTemp.Rows
                ' Only the first column is kept. Nothing means the query failed, and zero rows
                ' give an empty list.
                llReturn.Add(ldrTemp(0).ToString)
            Next
        End If
        Return llReturn
    End Function

    ''' <summary>
    ''' Returns Nothing on success. On failure it shows a message box and returns the exception.
    ''' </summary>
    Public Function ssSQLDropTable(ByVal iTableName As String, ByVal iConnectionString As String) As Exception
        ' No "Asynchronous Processing" keyword: since .NET 4.5 the Begin methods work without it, and
        ' Mono's SqlClient refuses it.
        Dim lcnRH As New SqlConnection(iConnectionString)
        Dim lcmRH As New SqlCommand
        Try
            lcmRH.Connection = lcnRH
            ' iTableName goes into the statement as written, so names that need brackets must
            ' include them.
            lcmRH.CommandText = "DROP TABLE " & iTableName
            If Not (lcnRH.State = ConnectionState.Open) Then
                lcnRH.Open()
            End If
            ''We can also call others Begin functions that return IAsyncResult like BeginExecuteXmlReader

            Dim lars As IAsyncResult = lcmRH.BeginExecuteNonQuery()
            ' EndExecuteNonQuery is never called, so an error raised by the DROP itself, such as a
            ' missing table, is not thrown here and Nothing is still returned.
            Do While Not lars.IsCompleted
                System.Threading.Thread.Sleep(100)
            Loop
            lcnRH.Close()
            Return Nothing
        Catch ex As Exception
            ''If something goes wrong during the Open() operation (i.e wrong user credentials)
            ''The exception will be thrown in this block regardless. In this case, BeginExecuteNonQuery 
            ''never ran and that is why we handle Closing the Connection here.
            If lcnRH.State = ConnectionState.Open Then
                lcnRH.Close()
            End If
            MsgBox("Error: Unable to connect to the database: '" & ex.Message & "'")
            Return ex
        End Try
    End Function

    'Copy Table Structure Only-No data into New Table
    Public Function ssSQLCopyTableStructure(ByVal iSourceTableName As String, ByVal iDestinationTableName As String,
                                            ByVal iConnectionString As String
                                            ) As Exception
        Dim lcnRH As New SqlConnection(iConnectionString)
        Dim lcmRH As New SqlCommand

        ' SELECT INTO fails when the destination already exists, so it is dropped first; the
        ' result of the drop is ignored.
        Call ssSQLDropTable(iDestinationTableName, iConnectionString)
        Try
            lcmRH.Connection = lcnRH
            ' WHERE 1=0 matches no rows, so only the columns are created in the new table.
            lcmRH.CommandText = "SELECT * " & "INTO " & iDestinationTableName &
                                " FROM " & iSourceTableName &
                                " WHERE 1=0 "
            If Not (lcnRH.State = ConnectionState.Open) Then
                lcnRH.Open()
            End If
            ''We can also call others Begin functions that return IAsyncResult like BeginExecuteNonQuery
            Dim lars As IAsyncResult = lcmRH.BeginExecuteNonQuery()
            Do While Not lars.IsCompleted
                System.Threading.Thread.Sleep(100)
            Loop
            ' End raises an error of the statement itself, such as a missing source table.
            lcmRH.EndExecuteNonQuery(lars)
            lcnRH.Close()
            Return Nothing
        Catch ex As Exception
            ''If something goes wrong during the Open() operation (i.e wrong user credentials)
            ''The exception will be thrown in this block regardless. In this case, BeginExecuteNonQuery 
            ''never ran and that is why we handle Closing the Connection here.
            If lcnRH.State = ConnectionState.Open Then
                lcnRH.Close()
            End If
            MsgBox("Error: Unable to connect to the database: '" & ex.Message & "'")
            Return ex
        End Try
    End Function

    Public Function fnFastDbf2Datatable(iDbf As String, ByRef idt As DataTable) As DataTable
        'ssSQLCopyTableStructure -> FastDbf2Datatable -> ssSQLBulkCopy Datatables To SQltable
        'Less Memory and 10 to 15 times faster then using ssDbf2Datatable then
        'Sql bulkcopy of Datatable to Sql Table
        'General idea from --> https://www.codeproject.com/Questions/877339/importing-dbf-to-SQL-database

        ''Open .dbf to be imported
        Dim lDbf As New DbfFile(Encoding.GetEncoding(1252))
        lDbf.Open(iDbf, FileMode.Open)

        ''Read .dbf Records into DataRows
        Dim lRec As New DbfRecord(lDbf.Header)
        Dim idr As DataRow
        Try
            For i As Integer = 0 To lDbf.Header.RecordCount - 1
                ''Create DataRow 
                idr = idt.NewRow

                ''Read next line from dBase database
                If lDbf.Read(i, lRec) Then
                    ''Put all columns and their values into the DataRow
                    For j As Integer = 0 To lDbf.Header.ColumnCount - 1

                        Dim lsTableColumnName As String = lDbf.Header(j).Name
                        ' idt must already have a column for every dBase field name, or this
                        ' assignment throws.
                        idr(lsTableColumnName) = lRec(lsTableColumnName)
                    Next
                End If
                ' A record that Read cannot return is still added, as a row with no values set.
                idt.Rows.Add(idr)
            Next
        Finally
            ' The dBase file is closed even when a row fails.
            lDbf.Close()
        End Try

        ' The rows are added to the caller's table, which is also the one returned.
        Return idt
    End Function

    Public Function ssSQLVfpSelectAllAsDatatable(iDbfPath As String, Optional iConstFieldsSql As String = Nothing) As DataTable
        'Exports VFP Table to DataTable

        Dim lconOLEDB As New OleDbConnection

        ' The folder is the data source, and the file name without its extension is used as the
        ' table name.
        Try
            'create an OLE connection
            lconOLEDB = New OleDbConnection("Provider=vfpoledb.1;Data Source=" & Path.GetDirectoryName(iDbfPath) & ";")

            'open the connection to DB
            lconOLEDB.Open()

            'use SQL and OLE to select all from the DB
            Dim lsSql As String = "SELECT * FROM " & Path.GetFileNameWithoutExtension(iDbfPath)
            ' VB compares Nothing and "" as equal, so an empty iConstFieldsSql is skipped too. For
            ' example, "'A' AS src" gives "SELECT 'A' AS src,* FROM plan".
            If iConstFieldsSql <> Nothing Then lsSql = "SELECT " & iConstFieldsSql & ",* FROM " & Path.GetFileNameWithoutExtension(iDbfPath)
            Dim ldbcmdSelect As New OleDbCommand(lsSql, lconOLEDB)


            'transfer to a datatable so you are not limited by file size, if that means anything
            Dim ldtSrc As New DataTable("VpfDbf")
            ldtSrc.Load(ldbcmdSelect.ExecuteReader)

            'cleanup & close
            ldbcmdSelect.Dispose()
            lconOLEDB.Close()
            lconOLEDB.Dispose()

            Return ldtSrc
        Catch ex As Exception
            If lconOLEDB.State = ConnectionState.Open Then
                lconOLEDB.Close()
            End If
            MsgBox("Error: Unable to connect to the database: '" & ex.Message & "'")
            Return Nothing
        End Try
    End Function

End Class
