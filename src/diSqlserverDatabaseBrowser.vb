' Lets the user pick a SQL Server instance, a database on it and, optionally, a table or view, and
' choose integrated or user/password security, then hands those choices back through read-only
' properties. Load fills the server list, either by searching the network through SMO or from the
' saved setting. Selecting a server lists its databases, and selecting a database or changing the
' object type lists that database's non-system tables or views. Each of these handlers first
' clears the lists below it, so lower choices stay tied to the current server and database.
' Callers set the search and object-selection properties before the form loads, because Load reads
' them there.
Imports System.Data.SqlClient
Imports System.ComponentModel

Public Class diSqlserverDatabaseBrowser

    Private Const pPropertyCategoryDesc As String = "Woodstock File Mangement Tool Database Browser Attribute"

    ''' <summary>
    ''' Read only in Load, so a change made after the form has loaded has no effect on the server
    ''' list.
    ''' </summary>
    Private pServerListSearch As Boolean = False
    ''' <summary>
    ''' Backing field for sbEnableDatabaseObjectSelection; Load also uses it to decide whether to
    ''' shrink the form.
    ''' </summary>
    Private pDboSelection As Boolean = False

    Public Sub New()
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Setting SelectedIndex to 0 raises cbServers_SelectedIndexChanged, which queries that server
    ''' and fills cbDatabases. Only after that can SelectedItem match iDatabaseName. When it
    ''' matches, the database handler lists that database's objects; when it does not, SelectedItem
    ''' leaves the selection empty.
    ''' </summary>
    Public Sub New(ByVal iServerName As String, ByVal iDatabaseName As String)

        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.cbServers.Enabled = True
        Me.cbServers.Items.Add(iServerName)
        Me.cbServers.SelectedIndex = 0
        Me.cbDatabases.SelectedItem = iDatabaseName

    End Sub

    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' A dialog made with a server and database keeps them.
        If Me.cbServers.Items.Count = 0 Then
            Me.sClearDialog()
            If Me.pServerListSearch Then
                ' Enumerates instances visible on the network; each row's "Name" column becomes
                ' one entry. No entry is selected, so databases load only once the user picks a
                ' server.
                Dim lDbt As DataTable = Microsoft.SqlServer.Management.Smo.SmoApplication.EnumAvailableSqlServers
                If lDbt.Rows.Count > 0 Then
                    Me.cbServers.Enabled = True
                    For Each ldbr As DataRow In lDbt.Rows
                        Me.cbServers.Items.Add(ldbr("Name").ToString)
                    Next
                Else
                    ' The placeholder stays unselected, but choosing it still raises the server
                    ' handler, which tries to connect to a server of that name and shows the error
                    ' in a message box.
                    Me.cbServers.Items.Add("No Servers Detected")
                End If
            Else
                'Add Preset Servers Here
                Me.cbServers.Enabled = True
                ' Selecting index 0 here raises the server handler at once, so the database list
                ' for the saved server is filled before the form appears.
                Me.cbServers.Items.Add(My.Settings.SqlServerName)
                Me.cbServers.SelectedIndex = 0
            End If
        End If

        'Set Default Dialog Setup: object selection as the caller set it, off by default
        Me.sbEnableDatabaseObjectSelection = Me.pDboSelection
        ' Takes off 24 pixels, the height of the hidden pnDbo; the bottom-anchored pnSecurity
        ' and buttons move up with the edge.
        If Not Me.pDboSelection Then Me.Height = Me.Size.Height - 24

    End Sub

#Region " Properties "

    <Category(pPropertyCategoryDesc), _
     Description("Sets Wether Network Is Searched For Available Servers.")> _
    Public Property sbServerNameSetSearch() As Boolean
        Get
            Return Me.pServerListSearch
        End Get
        Set(ByVal Value As Boolean)
            Me.pServerListSearch = Value
        End Set
    End Property
    <Category(pPropertyCategoryDesc), _
     Description("Gets The Server Name.")> _
    Public ReadOnly Property sbServerName() As String
        Get
            Return Me.cbServers.Text
        End Get
    End Property

    <Category(pPropertyCategoryDesc), _
     Description("Gets The Database Name.")> _
    Public ReadOnly Property sbDatabaseName() As String
        Get
            Return Me.cbDatabases.Text
        End Get
    End Property

    <Category(pPropertyCategoryDesc), _
     Description("Enables Database Object (Table/DataView) Selection.")> _
    Public Property sbEnableDatabaseObjectSelection() As Boolean
        Get
            Return Me.pDboSelection
        End Get
        Set(ByVal Value As Boolean)
            ' The backing field is set before the panel changes, so Load sees the caller's choice
            ' when it decides whether to shrink the form.
            Me.pDboSelection = Value
            Me.pnDbo.Visible = Value
            Me.pnDbo.Enabled = Value
        End Set
    End Property

    <Category(pPropertyCategoryDesc), _
     Description("Gets The Database Object (Table/DataView) Name.")> _
    Public ReadOnly Property sbDboName() As String
        Get
            Return Me.cbDboName.Text
        End Get
    End Property

    <Category(pPropertyCategoryDesc), _
     Description("Gets List of All Database Objects by Name.")> _
    Public ReadOnly Property sbDboNameList() As List(Of String)
        Get
            ' Copies the current items, so changing the returned list leaves the combo box
            ' unchanged. When nothing was found, the list holds just the "No ... Detected"
            ' placeholder.
            Dim lldl As New List(Of String)
            For Each ldob As String In Me.cbDboName.Items
                lldl.Add(ldob)
            Next
            Return lldl
        End Get
    End Property


    <Category(pPropertyCategoryDesc), _
     Description("Gets The Database Sedcurity Credentials.")> _
    Public ReadOnly Property sbDbSecurity() As String
        Get
            ' Returns only the credential part of a connection string; the values are joined as
            ' typed, not escaped.
            If Me.rbSecurityIntegrated.Checked Then
                Return "Integrated Security=True"
            Else
                Return "User ID=" & Me.tbUser.Text.Trim & ";" & _
                       "Password=" & Me.tbPassword.Text.Trim
            End If
        End Get
    End Property

    <Category(pPropertyCategoryDesc), _
     Description("Gets Database Connection String.")> _
    Public ReadOnly Property sbDatabaseConnectionString() As String
        Get
            ' SqlConnectionStringBuilder quotes values that contain separators, so a password
            ' containing ";" stays intact. The result is built from the combo box text, so it
            ' reflects whatever the user typed, not only listed items.
            Dim lcsb As New SqlConnectionStringBuilder()
            lcsb.DataSource = Me.sbServerName
            lcsb.InitialCatalog = Me.sbDatabaseName
            If Me.rbSecurityIntegrated.Checked Then
                lcsb.IntegratedSecurity = True
            Else
                lcsb.UserID = Me.tbUser.Text.Trim
                lcsb.Password = Me.tbPassword.Text.Trim
            End If
            ' Seconds to wait while opening a connection before giving up.
            lcsb.ConnectTimeout = 30
            Return lcsb.ConnectionString
        End Get
    End Property

#End Region

#Region " Private Methods and Subs "

    ''' <summary>
    ''' Resets every list and disables the controls; each is enabled again only when something is
    ''' found for it.
    ''' </summary>
    Private Sub sClearDialog()

        Me.cbServers.Items.Clear()
        Me.cbServers.Text = ""
        Me.cbServers.Enabled = False

        Me.cbDatabases.Items.Clear()
        Me.cbDatabases.Text = ""
        Me.cbDatabases.Enabled = False

        ' If this changes the index, it raises cbDbos_SelectedIndexChanged, which clears the
        ' object names and stops, because cbDatabases was just cleared and has no selection.
        Me.cbDbo.SelectedIndex = 0
        Me.cbDbo.Enabled = False

        Me.cbDboName.Items.Clear()
        Me.cbDboName.Text = ""
        Me.cbDboName.Enabled = False

    End Sub

    ''' <summary>
    ''' Setting DialogResult before closing lets ShowDialog return OK, and the caller can then read
    ''' the properties.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Clears the database and object lists first, so a failed query leaves no entries from a
    ''' previous server.
    ''' </summary>
    Private Sub cbServers_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbServers.SelectedIndexChanged

        Me.cbDatabases.Items.Clear()
        Me.cbDatabases.Text = ""

        Me.cbDbo.Enabled = False

        Me.cbDboName.Items.Clear()
        Me.cbDboName.Text = ""
        Me.cbDboName.Enabled = False

        ' Clearing or re-filling the list can raise this handler with no selection; in that case
        ' there is nothing to query.
        If Me.cbServers.SelectedIndex = -1 Then Exit Sub

        Dim lsServerName As String = Me.cbServers.SelectedItem.ToString

        ' Creating the Server object does not connect; the connection is made on the first access
        ' to Databases, inside the Try, so a server that cannot be reached shows its message
        ' instead of throwing.
        Dim lSRV As New Microsoft.SqlServer.Management.Smo.Server(lsServerName)

        Try
            If lSRV.Databases.Count > 0 Then
                Me.cbDatabases.Enabled = True
                For Each ldb As Microsoft.SqlServer.Management.Smo.Database In lSRV.Databases
                    Me.cbDatabases.Items.Add(ldb.Name)
                Next
            Else
                ' The placeholder is selected, which raises the database handler. That handler
                ' looks up a database by the placeholder's name and shows any error in a message
                ' box.
                Me.cbDatabases.Enabled = False
                Me.cbDatabases.Items.Add("No Databases Detected")
                Me.cbDatabases.SelectedIndex = 0
            End If
        Catch lexErr As System.Exception
            MsgBox(lexErr.Message)
        End Try

    End Sub

    Private Sub cbDatabases_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDatabases.SelectedIndexChanged

        Me.cbDboName.Items.Clear()
        Me.cbDboName.Text = ""

        ' cbDbos_SelectedIndexChanged also calls this handler, so it can run before any database
        ' is chosen.
        If Me.cbDatabases.SelectedIndex = -1 Then Exit Sub

        Dim lsServerName As String
        Dim lsDatabaseName As String

        lsServerName = Me.cbServers.SelectedItem.ToString
        lsDatabaseName = Me.cbDatabases.SelectedItem.ToString
        Dim lSRV As New Microsoft.SqlServer.Management.Smo.Server(lsServerName)

        Try
            'Add Objects
            Select Case Me.cbDbo.Text
                Case "Table"
                    ' Only the text "Table" or "View" loads anything; any other text leaves the
                    ' list empty and goes on to the placeholder.
                    For Each ltb As Microsoft.SqlServer.Management.Smo.Table In lSRV.Databases(lsDatabaseName).Tables
                        If ltb.IsSystemObject = False Then Me.cbDboName.Items.Add(ltb.Name)
                    Next
                Case "View"
                    For Each lvw As Microsoft.SqlServer.Management.Smo.View In lSRV.Databases(lsDatabaseName).Views
                        If lvw.IsSystemObject = False Then Me.cbDboName.Items.Add(lvw.Name)
                    Next
            End Select
            Me.cbDbo.Enabled = True
            'Check Objects For Count
            If Me.cbDboName.Items.Count > 0 Then
                Me.cbDboName.Enabled = True
            Else
                Me.cbDboName.Enabled = False
                ' The name is built from the object type, for example "View" gives "No Views
                ' Detected". Selecting it fills cbDboName.Text, so sbDboName returns this text.
                Me.cbDboName.Items.Add("No " & Me.cbDbo.Text & "s" & " Detected")
                Me.cbDboName.SelectedIndex = 0
            End If
        Catch lexErr As System.Exception
            MsgBox(lexErr.Message)
        End Try
    End Sub

    ''' <summary>
    ''' A new object type needs the object list rebuilt for the same database, so this reuses the
    ''' database handler; that handler ignores its arguments.
    ''' </summary>
    Private Sub cbDbos_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDbo.SelectedIndexChanged
        Me.cbDatabases_SelectedIndexChanged(New Object, New EventArgs)
    End Sub

    ''' <summary>
    ''' Setting the other button's Checked raises its handler, which sets the same states again, so
    ''' both handlers leave the credential fields matching the selected mode.
    ''' </summary>
    Private Sub rbSecurityIntegrated_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbSecurityIntegrated.CheckedChanged
        If Me.rbSecurityIntegrated.Checked Then
            Me.rbScecurityUser.Checked = False
            Me.lbUser.Enabled = False
            Me.tbUser.Enabled = False
            Me.lbPassword.Enabled = False
            Me.tbPassword.Enabled = False
        Else
            Me.rbScecurityUser.Checked = True
            Me.rbScecurityUser.Checked = True
            Me.lbUser.Enabled = True
            Me.tbUser.Enabled = True
            Me.lbPassword.Enabled = True
            Me.tbPassword.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Mirrors rbSecurityIntegrated_CheckedChanged: the credential fields are enabled only while
    ''' user security is checked.
    ''' </summary>
    Private Sub rbScecurityUser_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbScecurityUser.CheckedChanged
        If Me.rbScecurityUser.Checked Then
            Me.rbSecurityIntegrated.Checked = False
            Me.rbScecurityUser.Checked = True
            Me.lbUser.Enabled = True
            Me.tbUser.Enabled = True
            Me.lbPassword.Enabled = True
            Me.tbPassword.Enabled = True
        Else
            Me.rbSecurityIntegrated.Checked = True
            Me.rbScecurityUser.Checked = False
            Me.lbUser.Enabled = False
            Me.tbUser.Enabled = False
            Me.lbPassword.Enabled = False
            Me.tbPassword.Enabled = False
        End If

    End Sub

#End Region

End Class
