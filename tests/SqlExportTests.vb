Imports System.Data.SqlClient
Imports GarreDex

''' <summary>
''' B9 and the parts it rests on, against the SQL Server stand-in that tests/run.sh starts on 127.0.0.1 with
''' the login gdx and the database WkTest.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class SqlExportTests
    Inherits BatchWindowFixture

    ''' <summary>
    ''' The login and database that tests/run.sh sets up.
    ''' </summary>
    Private Const Db As String = "Data Source=127.0.0.1;Initial Catalog=WkTest;User ID=gdx;Password=GarreDex1"

    Private Shared Function fQuery(ByVal sql As String) As DataTable
        Dim dt As New DataTable
        ' The adapter opens and closes its own connection around Fill.
        Using da As New SqlDataAdapter(sql, Db)
            da.Fill(dt)
        End Using
        Return dt
    End Function

    Private Shared Sub sExec(ByVal sql As String)
        ' Disposing the connection closes it, so each call returns its connection to the pool.
        Using conn As New SqlConnection(Db), cmd As New SqlCommand(sql, conn)
            conn.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Answers the export dialog: pick the database with the given password (presses times, each browser's
    ''' height kept in heights), export, close.
    ''' </summary>
    Private Shared Function fExport(ByVal password As String, Optional ByVal presses As Integer = 1, Optional ByVal heights As List(Of Integer) = Nothing) As Object()
        ' Runs inside the export dialog. Each Connect press opens a database browser, which
        ' DialogAnswers answers with the next browser action in its queue.
        Dim exporter As Action(Of Form) = Sub(dlg)
                                              Dim ex = DirectCast(dlg, diExportWk2Mssql)
                                              For i = 1 To presses : ex.bnConnect.PerformClick() : Next
                                              ex.bnExport.PerformClick()
                                              ex.bnClose.PerformClick()
                                          End Sub
        Dim browser As Action(Of Form) = Sub(dlg)
                                             Dim br = DirectCast(dlg, diSqlserverDatabaseBrowser)
                                             ' Records each browser's height before it is filled
                                             ' in, for the size check in the wrong-login test.
                                             If heights IsNot Nothing Then heights.Add(br.Height)
                                             br.cbDatabases.SelectedItem = "WkTest"
                                             br.rbScecurityUser.Checked = True
                                             br.tbUser.Text = "gdx"
                                             br.tbPassword.Text = password
                                             br.OK_Button.PerformClick()
                                         End Sub
        ' The queue holds the exporter, then one browser action per press: presses = 3 gives
        ' {exporter, browser, browser, browser}.
        Return New Object() {exporter}.Concat(Enumerable.Repeat(Of Object)(browser, presses)).ToArray
    End Function

    ''' <summary>
    ''' NUnit runs the base fixture's SetUp first, so pDir and its models already exist here.
    ''' </summary>
    <SetUp>
    Public Sub Reports()
        Dim fields = {"PERIOD:N:3:0", "HARV:N:12:2", "UNIT:C:8"}
        ' Two rows for red's base run and one for scenario s1. All three files are named
        ' rep_harv.dbf, so their rows share one table.
        DbfWriter.WriteDbf(pDir & "/rep_harv.dbf", fields, {1, 10.5, "A"}, {2, 12.25, "B"})
        DbfWriter.WriteDbf(pDir & "/Scenarios/s1/rep_harv.dbf", fields, {1, 3, "A"})
        ' Named after the model, so the export must leave it out.
        DbfWriter.WriteDbf(pDir & "/red.dbf", {"X:N:3:0"}, {1})
        ' A table with a different column and one row, showing that a good export replaces it and
        ' a failed one leaves it alone.
        sExec("CREATE TABLE [rep_harv] ([old] NVARCHAR(10))")
        sExec("INSERT INTO [rep_harv] VALUES ('old row')")
    End Sub

    <TearDown>
    Public Sub DropReports()
        sExec("DROP TABLE IF EXISTS [rep_harv]")
    End Sub

    <Test>
    Public Sub B9_ExportsTheReportsOfTheCheckedRunsToOneTableEach()
        Dim b = fOpenBatch()
        Using d As New DialogAnswers(fExport("GarreDex1"))
            b.tsExportWkResultsToMssql.PerformClick()
            ' The 3 rows are the two base rows plus the one from s1.
            Assert.That(d.Seen.Last, Does.Contain("3 Rows Exported Into 1 Table(s) of [127.0.0.1 / WkTest]"))
        End Using
        Dim rows = fQuery("SELECT model, scenario, PERIOD, HARV, UNIT FROM [rep_harv] ORDER BY scenario, PERIOD")
        ' The export adds model and scenario columns. The base run's scenario shows as empty
        ' between the bars.
        Assert.AreEqual({"red||1|10.5|A", "red||2|12.25|B", "red|s1|1|3|A"}, rows.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray)
        Assert.AreEqual(0, fQuery("SELECT name FROM sys.tables WHERE name = 'red'").Rows.Count, "the model's matrix .dbf is not a report")
    End Sub

    <Test>
    Public Sub B9_AWrongLoginReachesTheCodesMessage()
        Dim b = fOpenBatch()
        Dim heights As New List(Of Integer)
        ' A wrong password with three Connect presses, each opening a browser.
        Using d As New DialogAnswers(fExport("wrong", 3, heights))
            b.tsExportWkResultsToMssql.PerformClick()
            Assert.That(d.Seen.Last, Does.Contain("Error: Unable to connect to the database: 'Login failed for user 'gdx'."))
        End Using
        Assert.That(heights, Has.Count.EqualTo(3).And.All.EqualTo(heights(0)), "each Select Database shows the browser whole")
        ' The old table and its row are still there.
        Assert.AreEqual("old row", fQuery("SELECT * FROM [rep_harv]").Rows(0)(0), "nothing was exported")
    End Sub

    <Test>
    Public Sub DatabaseBrowserListsDatabasesTablesAndViews()
        ' A view, to show that the object list changes with the chosen object type.
        sExec("CREATE VIEW IF NOT EXISTS [v_harv] AS SELECT 1 AS one")
        Using br As New diSqlserverDatabaseBrowser
            br.Show()
            Assert.That(br.cbDatabases.Items.Cast(Of String), Has.Member("master").And.Member("WkTest"))
            br.cbDatabases.SelectedItem = "WkTest"
            ' Tables are listed by default; views appear only after choosing "View".
            Assert.That(br.cbDboName.Items.Cast(Of String), Has.Member("rep_harv").And.No.Member("v_harv"))
            br.cbDbo.SelectedItem = "View"
            Assert.That(br.cbDboName.Items.Cast(Of String), Has.Member("v_harv"))
        End Using
        Using br As New diSqlserverDatabaseBrowser("127.0.0.1", "WkTest")
            ' Set between the constructor and Show, to check that Show keeps the caller's choice.
            br.sbEnableDatabaseObjectSelection = True
            br.Show()
            Assert.AreEqual("127.0.0.1 / WkTest", br.sbServerName & " / " & br.sbDatabaseName, "the given server and database are kept")
            Assert.IsTrue(br.pnDbo.Visible, "object selection as the caller set it")
        End Using
    End Sub

    <Test>
    Public Sub SqlUtilitiesDropCopyStructureAndQuery()
        Dim util As New myUtilities_SQL
        ' One pooled connection: each call must give its connection back for the next to open.
        Dim onePool As String = Db & ";Max Pool Size=1;Connect Timeout=3"
        Using New DialogAnswers
            ' Nothing means the copy worked. A failure returns a message, and any dialog it shows
            ' is answered.
            Assert.IsNull(util.ssSQLCopyTableStructure("[rep_harv]", "[rep_copy]", onePool))
            Assert.IsNotNull(util.ssSQLCopyTableStructure("[no_such_table]", "[rep_none]", onePool), "a failed copy is reported")
        End Using
        Assert.AreEqual({"old"}, util.fnExecSqlAsDatatable("SELECT * FROM [rep_copy]", Db).Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName).ToArray)
        ' The copy has the old column but not the old row.
        Assert.AreEqual(0, util.fnExecSqlAsDatatable("SELECT * FROM [rep_copy]", Db).Rows.Count, "structure only")
        Assert.That(util.fnExecSqlAsListOfString("SELECT name FROM sys.tables", Db), Has.Member("rep_copy"))
        Assert.IsNull(util.ssSQLDropTable("[rep_copy]", onePool))
        Threading.Thread.Sleep(500)
        Assert.That(util.fnExecSqlAsListOfString("SELECT name FROM sys.tables", Db), Has.No.Member("rep_copy"))
        ' A failed query returns Nothing instead of throwing.
        Assert.IsNull(util.fnExecSqlAsDatatable("SELECT * FROM [no_such_table]", Db), "a failed query gives Nothing")
    End Sub

End Class
