<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class diExportWk2Mssql
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then components.Dispose()
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.bnConnect = New System.Windows.Forms.Button()
        Me.lbConnection = New System.Windows.Forms.Label()
        Me.lbReports = New System.Windows.Forms.Label()
        Me.clbReports = New System.Windows.Forms.CheckedListBox()
        Me.bnExport = New System.Windows.Forms.Button()
        Me.bnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'bnConnect
        '
        Me.bnConnect.Location = New System.Drawing.Point(12, 12)
        Me.bnConnect.Name = "bnConnect"
        Me.bnConnect.Size = New System.Drawing.Size(120, 23)
        Me.bnConnect.TabIndex = 0
        Me.bnConnect.Text = "Select Database..."
        '
        'lbConnection
        '
        Me.lbConnection.AutoSize = True
        Me.lbConnection.Location = New System.Drawing.Point(138, 17)
        Me.lbConnection.Name = "lbConnection"
        Me.lbConnection.Text = "(no database selected)"
        '
        'lbReports
        '
        Me.lbReports.AutoSize = True
        Me.lbReports.Location = New System.Drawing.Point(9, 45)
        Me.lbReports.Name = "lbReports"
        Me.lbReports.Text = "Reports (.dbf) To Export:"
        '
        'clbReports
        '
        Me.clbReports.CheckOnClick = True
        Me.clbReports.Location = New System.Drawing.Point(12, 63)
        Me.clbReports.Name = "clbReports"
        Me.clbReports.Size = New System.Drawing.Size(368, 184)
        Me.clbReports.TabIndex = 1
        '
        'bnExport
        '
        Me.bnExport.Location = New System.Drawing.Point(224, 255)
        Me.bnExport.Name = "bnExport"
        Me.bnExport.Size = New System.Drawing.Size(75, 23)
        Me.bnExport.TabIndex = 2
        Me.bnExport.Text = "Export"
        '
        'bnClose
        '
        Me.bnClose.Location = New System.Drawing.Point(305, 255)
        Me.bnClose.Name = "bnClose"
        Me.bnClose.Size = New System.Drawing.Size(75, 23)
        Me.bnClose.TabIndex = 3
        Me.bnClose.Text = "Close"
        '
        'diExportWk2Mssql
        '
        Me.ClientSize = New System.Drawing.Size(392, 288)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.bnConnect, Me.lbConnection, Me.lbReports, Me.clbReports, Me.bnExport, Me.bnClose})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "diExportWk2Mssql"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Export Woodstock Reports to MSSQL Database"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents bnConnect As System.Windows.Forms.Button
    Friend WithEvents lbConnection As System.Windows.Forms.Label
    Friend WithEvents lbReports As System.Windows.Forms.Label
    Friend WithEvents clbReports As System.Windows.Forms.CheckedListBox
    Friend WithEvents bnExport As System.Windows.Forms.Button
    Friend WithEvents bnClose As System.Windows.Forms.Button
End Class
