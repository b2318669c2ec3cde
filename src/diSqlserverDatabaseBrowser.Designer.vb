<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class diSqlserverDatabaseBrowser
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(diSqlserverDatabaseBrowser))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.lbDatabases = New System.Windows.Forms.Label
        Me.lbServers = New System.Windows.Forms.Label
        Me.cbDatabases = New System.Windows.Forms.ComboBox
        Me.cbServers = New System.Windows.Forms.ComboBox
        Me.lbPassword = New System.Windows.Forms.Label
        Me.lbUser = New System.Windows.Forms.Label
        Me.tbUser = New System.Windows.Forms.TextBox
        Me.tbPassword = New System.Windows.Forms.TextBox
        Me.rbScecurityUser = New System.Windows.Forms.RadioButton
        Me.lbSecurity = New System.Windows.Forms.Label
        Me.rbSecurityIntegrated = New System.Windows.Forms.RadioButton
        Me.cbDboName = New System.Windows.Forms.ComboBox
        Me.cbDbo = New System.Windows.Forms.ComboBox
        Me.lbDbo = New System.Windows.Forms.Label
        Me.pnDbo = New System.Windows.Forms.Panel
        Me.pnSecurity = New System.Windows.Forms.Panel
        Me.TableLayoutPanel1.SuspendLayout()
        Me.pnDbo.SuspendLayout()
        Me.pnSecurity.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(509, 133)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(150, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(4, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(79, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'lbDatabases
        '
        Me.lbDatabases.AutoSize = True
        Me.lbDatabases.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbDatabases.Location = New System.Drawing.Point(5, 33)
        Me.lbDatabases.Name = "lbDatabases"
        Me.lbDatabases.Size = New System.Drawing.Size(216, 17)
        Me.lbDatabases.TabIndex = 14
        Me.lbDatabases.Text = "Select SQL Server Database"
        '
        'lbServers
        '
        Me.lbServers.AutoSize = True
        Me.lbServers.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbServers.Location = New System.Drawing.Point(5, 6)
        Me.lbServers.Name = "lbServers"
        Me.lbServers.Size = New System.Drawing.Size(208, 17)
        Me.lbServers.TabIndex = 15
        Me.lbServers.Text = "Select SQL Server Instance"
        '
        'cbDatabases
        '
        Me.cbDatabases.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbDatabases.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbDatabases.FormattingEnabled = True
        Me.cbDatabases.Location = New System.Drawing.Point(221, 29)
        Me.cbDatabases.Name = "cbDatabases"
        Me.cbDatabases.Size = New System.Drawing.Size(434, 21)
        Me.cbDatabases.TabIndex = 10
        '
        'cbServers
        '
        Me.cbServers.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbServers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbServers.FormattingEnabled = True
        Me.cbServers.Location = New System.Drawing.Point(221, 2)
        Me.cbServers.Name = "cbServers"
        Me.cbServers.Size = New System.Drawing.Size(434, 21)
        Me.cbServers.TabIndex = 11
        '
        'lbPassword
        '
        Me.lbPassword.AutoSize = True
        Me.lbPassword.Enabled = False
        Me.lbPassword.Location = New System.Drawing.Point(443, 27)
        Me.lbPassword.Name = "lbPassword"
        Me.lbPassword.Size = New System.Drawing.Size(56, 13)
        Me.lbPassword.TabIndex = 21
        Me.lbPassword.Text = "Password:"
        '
        'lbUser
        '
        Me.lbUser.AutoSize = True
        Me.lbUser.Enabled = False
        Me.lbUser.Location = New System.Drawing.Point(217, 27)
        Me.lbUser.Name = "lbUser"
        Me.lbUser.Size = New System.Drawing.Size(58, 13)
        Me.lbUser.TabIndex = 20
        Me.lbUser.Text = "Username:"
        '
        'tbUser
        '
        Me.tbUser.Enabled = False
        Me.tbUser.Location = New System.Drawing.Point(285, 24)
        Me.tbUser.Name = "tbUser"
        Me.tbUser.Size = New System.Drawing.Size(149, 20)
        Me.tbUser.TabIndex = 19
        '
        'tbPassword
        '
        Me.tbPassword.Enabled = False
        Me.tbPassword.Location = New System.Drawing.Point(505, 24)
        Me.tbPassword.Name = "tbPassword"
        Me.tbPassword.Size = New System.Drawing.Size(149, 20)
        Me.tbPassword.TabIndex = 19
        '
        'rbScecurityUser
        '
        Me.rbScecurityUser.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rbScecurityUser.AutoSize = True
        Me.rbScecurityUser.Location = New System.Drawing.Point(446, 1)
        Me.rbScecurityUser.Name = "rbScecurityUser"
        Me.rbScecurityUser.Size = New System.Drawing.Size(168, 17)
        Me.rbScecurityUser.TabIndex = 18
        Me.rbScecurityUser.Text = "Specify Username / Password"
        Me.rbScecurityUser.UseVisualStyleBackColor = True
        '
        'lbSecurity
        '
        Me.lbSecurity.AutoSize = True
        Me.lbSecurity.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSecurity.Location = New System.Drawing.Point(4, 1)
        Me.lbSecurity.Name = "lbSecurity"
        Me.lbSecurity.Size = New System.Drawing.Size(197, 17)
        Me.lbSecurity.TabIndex = 16
        Me.lbSecurity.Text = "Select Log On Information"
        '
        'rbSecurityIntegrated
        '
        Me.rbSecurityIntegrated.AutoSize = True
        Me.rbSecurityIntegrated.Checked = True
        Me.rbSecurityIntegrated.Location = New System.Drawing.Point(220, 1)
        Me.rbSecurityIntegrated.Name = "rbSecurityIntegrated"
        Me.rbSecurityIntegrated.Size = New System.Drawing.Size(161, 17)
        Me.rbSecurityIntegrated.TabIndex = 17
        Me.rbSecurityIntegrated.TabStop = True
        Me.rbSecurityIntegrated.Text = "Windows Integrated Security"
        Me.rbSecurityIntegrated.UseVisualStyleBackColor = True
        '
        'cbDboName
        '
        Me.cbDboName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbDboName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbDboName.FormattingEnabled = True
        Me.cbDboName.Location = New System.Drawing.Point(220, 1)
        Me.cbDboName.MaxDropDownItems = 25
        Me.cbDboName.Name = "cbDboName"
        Me.cbDboName.Size = New System.Drawing.Size(434, 21)
        Me.cbDboName.TabIndex = 8
        '
        'cbDbo
        '
        Me.cbDbo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbDbo.FormattingEnabled = True
        Me.cbDbo.Items.AddRange(New Object() {"Table", "View"})
        Me.cbDbo.Location = New System.Drawing.Point(113, 1)
        Me.cbDbo.Name = "cbDbo"
        Me.cbDbo.Size = New System.Drawing.Size(91, 21)
        Me.cbDbo.TabIndex = 9
        '
        'lbDbo
        '
        Me.lbDbo.AutoSize = True
        Me.lbDbo.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbDbo.Location = New System.Drawing.Point(4, 5)
        Me.lbDbo.Name = "lbDbo"
        Me.lbDbo.Size = New System.Drawing.Size(105, 17)
        Me.lbDbo.TabIndex = 13
        Me.lbDbo.Text = "Select Object"
        '
        'pnDbo
        '
        Me.pnDbo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnDbo.Controls.Add(Me.cbDboName)
        Me.pnDbo.Controls.Add(Me.lbDbo)
        Me.pnDbo.Controls.Add(Me.cbDbo)
        Me.pnDbo.Location = New System.Drawing.Point(1, 53)
        Me.pnDbo.Name = "pnDbo"
        Me.pnDbo.Size = New System.Drawing.Size(658, 24)
        Me.pnDbo.TabIndex = 22
        Me.pnDbo.Visible = False
        '
        'pnSecurity
        '
        Me.pnSecurity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnSecurity.Controls.Add(Me.rbSecurityIntegrated)
        Me.pnSecurity.Controls.Add(Me.lbSecurity)
        Me.pnSecurity.Controls.Add(Me.tbPassword)
        Me.pnSecurity.Controls.Add(Me.lbPassword)
        Me.pnSecurity.Controls.Add(Me.rbScecurityUser)
        Me.pnSecurity.Controls.Add(Me.lbUser)
        Me.pnSecurity.Controls.Add(Me.tbUser)
        Me.pnSecurity.Location = New System.Drawing.Point(1, 80)
        Me.pnSecurity.Name = "pnSecurity"
        Me.pnSecurity.Size = New System.Drawing.Size(658, 50)
        Me.pnSecurity.TabIndex = 23
        '
        'diSqlserverDatabaseBrowser
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(660, 164)
        Me.Controls.Add(Me.pnSecurity)
        Me.Controls.Add(Me.pnDbo)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.cbDatabases)
        Me.Controls.Add(Me.lbServers)
        Me.Controls.Add(Me.lbDatabases)
        Me.Controls.Add(Me.cbServers)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "diSqlserverDatabaseBrowser"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Woodstock File Management Tool -  SQL Database Connection Setup"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.pnDbo.ResumeLayout(False)
        Me.pnDbo.PerformLayout()
        Me.pnSecurity.ResumeLayout(False)
        Me.pnSecurity.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents lbDatabases As System.Windows.Forms.Label
    Friend WithEvents lbServers As System.Windows.Forms.Label
    Friend WithEvents cbDatabases As System.Windows.Forms.ComboBox
    Friend WithEvents cbServers As System.Windows.Forms.ComboBox
    Friend WithEvents lbPassword As System.Windows.Forms.Label
    Friend WithEvents lbUser As System.Windows.Forms.Label
    Friend WithEvents tbUser As System.Windows.Forms.TextBox
    Friend WithEvents tbPassword As System.Windows.Forms.TextBox
    Friend WithEvents rbScecurityUser As System.Windows.Forms.RadioButton
    Friend WithEvents lbSecurity As System.Windows.Forms.Label
    Friend WithEvents rbSecurityIntegrated As System.Windows.Forms.RadioButton
    Friend WithEvents cbDboName As System.Windows.Forms.ComboBox
    Friend WithEvents cbDbo As System.Windows.Forms.ComboBox
    Friend WithEvents lbDbo As System.Windows.Forms.Label
    Friend WithEvents pnDbo As System.Windows.Forms.Panel
    Friend WithEvents pnSecurity As System.Windows.Forms.Panel

End Class
