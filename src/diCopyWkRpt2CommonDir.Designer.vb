<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class diCopyWkRpt2CommonDir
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
        Me.lbDir = New System.Windows.Forms.Label()
        Me.tbDir = New System.Windows.Forms.TextBox()
        Me.bnBrowse = New System.Windows.Forms.Button()
        Me.lbFiles = New System.Windows.Forms.Label()
        Me.clbFiles = New System.Windows.Forms.CheckedListBox()
        Me.bnCopy = New System.Windows.Forms.Button()
        Me.bnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbDir
        '
        Me.lbDir.AutoSize = True
        Me.lbDir.Location = New System.Drawing.Point(9, 9)
        Me.lbDir.Name = "lbDir"
        Me.lbDir.Text = "Common Directory:"
        '
        'tbDir
        '
        Me.tbDir.Location = New System.Drawing.Point(12, 27)
        Me.tbDir.Name = "tbDir"
        Me.tbDir.Size = New System.Drawing.Size(330, 20)
        Me.tbDir.TabIndex = 0
        '
        'bnBrowse
        '
        Me.bnBrowse.Location = New System.Drawing.Point(348, 25)
        Me.bnBrowse.Name = "bnBrowse"
        Me.bnBrowse.Size = New System.Drawing.Size(32, 23)
        Me.bnBrowse.TabIndex = 1
        Me.bnBrowse.Text = "..."
        '
        'lbFiles
        '
        Me.lbFiles.AutoSize = True
        Me.lbFiles.Location = New System.Drawing.Point(9, 55)
        Me.lbFiles.Name = "lbFiles"
        Me.lbFiles.Text = "Report Files To Copy:"
        '
        'clbFiles
        '
        Me.clbFiles.CheckOnClick = True
        Me.clbFiles.Location = New System.Drawing.Point(12, 73)
        Me.clbFiles.Name = "clbFiles"
        Me.clbFiles.Size = New System.Drawing.Size(368, 184)
        Me.clbFiles.TabIndex = 2
        '
        'bnCopy
        '
        Me.bnCopy.Location = New System.Drawing.Point(224, 265)
        Me.bnCopy.Name = "bnCopy"
        Me.bnCopy.Size = New System.Drawing.Size(75, 23)
        Me.bnCopy.TabIndex = 3
        Me.bnCopy.Text = "Copy"
        '
        'bnClose
        '
        Me.bnClose.Location = New System.Drawing.Point(305, 265)
        Me.bnClose.Name = "bnClose"
        Me.bnClose.Size = New System.Drawing.Size(75, 23)
        Me.bnClose.TabIndex = 4
        Me.bnClose.Text = "Close"
        '
        'diCopyWkRpt2CommonDir
        '
        Me.ClientSize = New System.Drawing.Size(392, 298)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lbDir, Me.tbDir, Me.bnBrowse, Me.lbFiles, Me.clbFiles, Me.bnCopy, Me.bnClose})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "diCopyWkRpt2CommonDir"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Copy WK Report Files from Checked Runs to a Common Directory"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lbDir As System.Windows.Forms.Label
    Friend WithEvents tbDir As System.Windows.Forms.TextBox
    Friend WithEvents bnBrowse As System.Windows.Forms.Button
    Friend WithEvents lbFiles As System.Windows.Forms.Label
    Friend WithEvents clbFiles As System.Windows.Forms.CheckedListBox
    Friend WithEvents bnCopy As System.Windows.Forms.Button
    Friend WithEvents bnClose As System.Windows.Forms.Button
End Class
