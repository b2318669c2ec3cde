' Holds the batch-run form's shared state (helper objects, an executable path, thread and process
' lists with counters, selected rows and a keyed output map), plus construction and disposal.
Imports FastDBF
Imports System.Data.SqlClient
Imports System.ComponentModel

Partial Public Class WoodstockBatchRuns
    Inherits System.Windows.Forms.Form

    Private pMsg As New diMessageBox
    Private pSql As New diSqlserverDatabaseBrowser
    Private pWk2Sql As New diExportWk2Mssql
    Private _reportCopier As New diCopyWkRpt2CommonDir
    Private pCSV As New myCSV
    Private pWkPath As String = "C:\Remsoft\Ver2011.3\Wk32.exe"
    ''' <summary>
    ''' Starts at the machine's logical processor count.
    ''' </summary>
    Private pCores As Integer = Environment.ProcessorCount
    Private pRowIdx As Integer = 0
    Private pOutputFileName As String = "wscsv"
    Private pCpuBelowNormal As Boolean = False

    Private gaThreadPool As New ArrayList()
    Private gaProcessPool As New ArrayList()
    Private gbThreadsRunning As Boolean = False
    Private gnThreadCnt As Integer = 0
    ''' <summary>
    ''' Starts at one, so one thread is the limit until changed.
    ''' </summary>
    Private gnThreadMax As Integer = 1
    Private pSelectedRows As New List(Of Integer)

    Private gdAppOuts As New Dictionary(Of String, psOuts)

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The Finally still runs base disposal if this throws.
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
