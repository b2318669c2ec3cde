' Stand-in for SQL Server Management Objects (the served SMO package dies under Mono): only the
' members diSqlserverDatabaseBrowser calls. The server's catalog is read through
' System.Data.SqlClient with Windows integrated security, as SMO's Server(name) does by default.
Imports System
Imports System.Collections
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient

Namespace Microsoft.SqlServer.Management.Smo

    Public NotInheritable Class SmoApplication
        ''' <summary>The SQL Server instances the network answers with, one row a server in a Name column.</summary>
        Public Shared Function EnumAvailableSqlServers() As DataTable
            ' Only a Name column is built. SMO's own table also carries Server, Instance,
            ' IsClustered, Version and IsLocal columns.
            Dim lDt As New DataTable
            lDt.Columns.Add("Name", GetType(String))
            For Each lRow As DataRow In System.Data.Sql.SqlDataSourceEnumerator.Instance.GetDataSources.Rows
                Dim lsName As String = lRow("ServerName").ToString
                If lRow("InstanceName").ToString <> "" Then lsName &= "\" & lRow("InstanceName").ToString
                lDt.Rows.Add(lsName)
            Next
            Return lDt
        End Function
    End Class

    Public Class Server
        Public ReadOnly Property Name As String

        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub

        Public ReadOnly Property Databases As DatabaseCollection
            Get
                ' Every read of Databases runs a new catalog query and builds a new collection,
                ' whereas SMO's Server keeps and reuses one collection.
                Return New DatabaseCollection(Me, Query("master", "SELECT name FROM sys.databases ORDER BY name"))
            End Get
        End Property

        ''' <summary>Runs a catalog query in the database and returns the first column of each row.</summary>
        Friend Function Query(ByVal database As String, ByVal sql As String) As DataTable
            Dim lcsb As New SqlConnectionStringBuilder With {.DataSource = Name, .InitialCatalog = database, .IntegratedSecurity = True}
            Dim lDt As New DataTable
            Using lConn As New SqlConnection(lcsb.ConnectionString), lDa As New SqlDataAdapter(sql, lConn)
                lDa.Fill(lDt)
            End Using
            Return lDt
        End Function
    End Class

    Public Class DatabaseCollection
        Implements IEnumerable
        Private ReadOnly pDatabases As New List(Of Database)

        Friend Sub New(ByVal server As Server, ByVal names As DataTable)
            For Each lRow As DataRow In names.Rows
                pDatabases.Add(New Database(server, lRow(0).ToString))
            Next
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return pDatabases.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal name As String) As Database
            Get
                Return pDatabases.Find(Function(d) String.Equals(d.Name, name, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return pDatabases.GetEnumerator
        End Function
    End Class

    Public Class Database
        Private ReadOnly pServer As Server
        Public ReadOnly Property Name As String

        Friend Sub New(ByVal server As Server, ByVal name As String)
            pServer = server
            Me.Name = name
        End Sub

        Public ReadOnly Property Tables As List(Of Table)
            Get
                Return Objects(Of Table)("sys.tables")
            End Get
        End Property

        Public ReadOnly Property Views As List(Of View)
            Get
                Return Objects(Of View)("sys.views")
            End Get
        End Property

        Private Function Objects(Of T As {SchemaObject, New})(ByVal catalogView As String) As List(Of T)
            Dim lObjects As New List(Of T)
            For Each lRow As DataRow In pServer.Query(Name, "SELECT name, is_ms_shipped FROM " & catalogView & " ORDER BY name").Rows
                lObjects.Add(New T With {.Name = lRow("name").ToString, .IsSystemObject = Convert.ToBoolean(lRow("is_ms_shipped"))})
            Next
            Return lObjects
        End Function
    End Class

    Public MustInherit Class SchemaObject
        Public Property Name As String
        Public Property IsSystemObject As Boolean
    End Class

    Public Class Table
        Inherits SchemaObject
    End Class

    Public Class View
        Inherits SchemaObject
    End Class

End Namespace
