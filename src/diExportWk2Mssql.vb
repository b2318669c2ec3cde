Imports System.Data.SqlClient
Imports FastDBF

Public Class diExportWk2Mssql

    Private pMsg As New diMessageBox
    Private pSqlUtil As New myUtilities_SQL
    Private pConnStr As String = Nothing
    ''' <summary>
    ''' The batch grid of runs. diCopyWkRpt2CommonDir.fCheckedRuns turns its checked rows into
    ''' string arrays, and the code below uses item 0 as the run folder, item 1 as the model and
    ''' item 2 as the scenario.
    ''' </summary>
    Private pDgv As DataGridView

    ''' <summary>
    ''' The batch grid; setting it lists the .dbf reports of the checked runs, leaving out each
    ''' model's own &lt;model&gt;.dbf (the matrix file).
    ''' </summary>
    Public Property dgv As DataGridView
        Get
            Return pDgv
        End Get
        Set(value As DataGridView)
            pDgv = value
            ' The list is rebuilt on every assignment. A report found in several runs is added
            ' once, checked by default.
            clbReports.Items.Clear()
            For Each lRun In diCopyWkRpt2CommonDir.fCheckedRuns(pDgv)
                For Each lsName In fRunReports(lRun)
                    If Not clbReports.Items.Contains(lsName) Then clbReports.Items.Add(lsName, True)
                Next
            Next
        End Set
    End Property

    Private Function fRunReports(ByVal iRun() As String) As List(Of String)
        Dim lsNames As New List(Of String)
        For Each lsFile In IO.Directory.GetFiles(iRun(0), "*.dbf")
            ' The comparison ignores case, so for model "Ab" both AB.dbf and ab.dbf are left out
            ' while rep_harv.dbf is kept. Only the file name is stored, so it matches the
            ' clbReports items.
            If IO.Path.GetFileNameWithoutExtension(lsFile).ToLower <> iRun(1).ToLower Then lsNames.Add(IO.Path.GetFileName(lsFile))
        Next
        Return lsNames
    End Function

    Private Sub bnConnect_Click(sender As System.Object, e As System.EventArgs) Handles bnConnect.Click
        ' A new browser each press: its Load shrinks the window once.
        Dim lSql As New diSqlserverDatabaseBrowser
        If lSql.ShowDialog = Windows.Forms.DialogResult.OK Then
            pConnStr = lSql.sbDatabaseConnectionString
            lbConnection.Text = lSql.sbServerName & " / " & lSql.sbDatabaseName
        End If
    End Sub

    Private Sub bnExport_Click(sender As System.Object, e As System.EventArgs) Handles bnExport.Click
        ' Stays Nothing until a browser returns OK. In Visual Basic this test is also true for an
        ' empty string.
        If pConnStr = Nothing Then
            pMsg.Show("Select A SQL Server Database First.", "Export WK Reports To MSSQL", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Dim lRuns As List(Of String()) = diCopyWkRpt2CommonDir.fCheckedRuns(pDgv)
        ' Each run's report list has the same index as its run in lRuns, so the check below can
        ' skip a run whose folder lacks the checked report.
        Dim lRunReports As List(Of List(Of String)) = lRuns.Select(Function(r) fRunReports(r)).ToList
        Dim liRows As Integer = 0
        Dim liTables As Integer = 0
        For Each lsReport As String In clbReports.CheckedItems
            ' One table per report, named after the file, e.g. rep_harv.dbf goes to [rep_harv].
            Dim lsTable As String = "[" & IO.Path.GetFileNameWithoutExtension(lsReport) & "]"
            ' Only the first run holding this report drops and recreates the table, taking the
            ' columns from that run's file. Later runs append rows to the same table.
            Dim lbCreated As Boolean = False
            For i As Integer = 0 To lRuns.Count - 1
                Dim lRun() As String = lRuns(i)
                Dim lsDbf As String = lRun(0) & "\" & lsReport
                If Not lRunReports(i).Contains(lsReport) Then Continue For
                Try
                    If Not lbCreated Then
                        ' A non-Nothing result from the drop ends the whole export without the
                        ' summary message. Tables already filled stay as they are.
                        If pSqlUtil.ssSQLDropTable(lsTable, pConnStr) IsNot Nothing Then Exit Sub
                        sExecSql("CREATE TABLE " & lsTable & " (" & fDbfColumnsSql(lsDbf) & ")", Nothing)
                        lbCreated = True
                        liTables += 1
                    End If
                    ' WHERE 1=0 returns no rows but gives the table's columns in their created
                    ' order, model and scenario first, which the positional INSERT relies on.
                    Dim ldt As DataTable = pSqlUtil.fnExecSqlAsDatatable("SELECT * FROM " & lsTable & " WHERE 1=0", pConnStr)
                    pSqlUtil.fnFastDbf2Datatable(lsDbf, ldt)
                    For Each ldr As DataRow In ldt.Rows
                        ldr("model") = lRun(1)
                        ldr("scenario") = lRun(2)
                        ' No column list is named, so values go by position. With three dBASE
                        ' fields the statement ends VALUES (@p0,@p1,@p2,@p3,@p4), matching the
                        ' parameter names sExecSql adds.
                        sExecSql("INSERT INTO " & lsTable & " VALUES (" & String.Join(",", ldt.Columns.Cast(Of DataColumn).Select(Function(c) "@p" & c.Ordinal)) & ")", ldr)
                        liRows += 1
                    Next
                Catch ex As Exception
                    ' Any error ends the export here. Earlier tables and rows are not rolled back.
                    pMsg.Show("Export of [" & lsDbf & "] Failed" & vbCrLf & ex.Message, "Export WK Reports To MSSQL", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try
            Next
        Next
        pMsg.Show(liRows.ToString.Trim & " Rows Exported Into " & liTables.ToString.Trim & " Table(s) of [" & lbConnection.Text & "]", "Export WK Reports To MSSQL", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' The column list of the report's table: model and scenario, then one column per dBASE field.
    ''' </summary>
    Private Function fDbfColumnsSql(ByVal iDbf As String) As String
        Dim lDbf As New DbfFile(System.Text.Encoding.GetEncoding(1252))
        lDbf.Open(iDbf, IO.FileMode.Open)
        Dim lsCols As New List(Of String) From {"[model] NVARCHAR(255)", "[scenario] NVARCHAR(255)"}
        ' N or F becomes FLOAT, D becomes DATETIME, L becomes BIT, and anything else, C included,
        ' becomes NVARCHAR(255). For example, a field COUNT of type N becomes [COUNT] FLOAT.
        For j As Integer = 0 To lDbf.Header.ColumnCount - 1
            Select Case lDbf.Header(j).ColumnType
                Case "N"c, "F"c : lsCols.Add("[" & lDbf.Header(j).Name & "] FLOAT")
                Case "D"c : lsCols.Add("[" & lDbf.Header(j).Name & "] DATETIME")
                Case "L"c : lsCols.Add("[" & lDbf.Header(j).Name & "] BIT")
                Case Else : lsCols.Add("[" & lDbf.Header(j).Name & "] NVARCHAR(255)")
            End Select
        Next
        lDbf.Close()
        Return String.Join(", ", lsCols)
    End Function

    ''' <summary>Runs a statement, the row's values (if any) passed as @p0, @p1, ...</summary>
    Private Sub sExecSql(ByVal iSql As String, ByVal iRow As DataRow)
        ' Each call opens its own connection, so every inserted row runs through a separate
        ' SqlConnection.
        Using lConn As New SqlConnection(pConnStr), lCmd As New SqlCommand(iSql, lConn)
            If iRow IsNot Nothing Then
                For Each c As DataColumn In iRow.Table.Columns
                    ' Parameters are named by column ordinal, matching the @p list built in
                    ' bnExport_Click. AddWithValue takes the SQL type from each value.
                    lCmd.Parameters.AddWithValue("@p" & c.Ordinal, iRow(c))
                Next
            End If
            lConn.Open()
            lCmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Sub bnClose_Click(sender As System.Object, e As System.EventArgs) Handles bnClose.Click
        Me.Close()
    End Sub

End Class
