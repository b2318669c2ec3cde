<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class diMessageBox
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(diMessageBox))
        Me.pnButtons = New System.Windows.Forms.Panel()
        Me.bnButtons1 = New System.Windows.Forms.Button()
        Me.bnButtons3 = New System.Windows.Forms.Button()
        Me.bnButtons2 = New System.Windows.Forms.Button()
        Me.pbIcon = New System.Windows.Forms.PictureBox()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.lbText = New System.Windows.Forms.Label()
        Me.pnButtons.SuspendLayout()
        CType(Me.pbIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnButtons
        '
        Me.pnButtons.AutoSize = True
        Me.pnButtons.Controls.Add(Me.bnButtons1)
        Me.pnButtons.Controls.Add(Me.bnButtons3)
        Me.pnButtons.Controls.Add(Me.bnButtons2)
        Me.pnButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnButtons.Location = New System.Drawing.Point(0, 59)
        Me.pnButtons.Name = "pnButtons"
        Me.pnButtons.Size = New System.Drawing.Size(214, 30)
        Me.pnButtons.TabIndex = 6
        '
        'bnButtons1
        '
        Me.bnButtons1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.bnButtons1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bnButtons1.Location = New System.Drawing.Point(5, 4)
        Me.bnButtons1.Name = "bnButtons1"
        Me.bnButtons1.Size = New System.Drawing.Size(64, 23)
        Me.bnButtons1.TabIndex = 1
        Me.bnButtons1.Text = "button1"
        '
        'bnButtons3
        '
        Me.bnButtons3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.bnButtons3.Location = New System.Drawing.Point(144, 4)
        Me.bnButtons3.Name = "bnButtons3"
        Me.bnButtons3.Size = New System.Drawing.Size(67, 23)
        Me.bnButtons3.TabIndex = 0
        Me.bnButtons3.Text = "button3"
        Me.bnButtons3.Visible = False
        '
        'bnButtons2
        '
        Me.bnButtons2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.bnButtons2.Location = New System.Drawing.Point(73, 4)
        Me.bnButtons2.Name = "bnButtons2"
        Me.bnButtons2.Size = New System.Drawing.Size(67, 23)
        Me.bnButtons2.TabIndex = 0
        Me.bnButtons2.Text = "button2"
        '
        'pbIcon
        '
        Me.pbIcon.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pbIcon.Location = New System.Drawing.Point(2, 1)
        Me.pbIcon.Name = "pbIcon"
        Me.pbIcon.Size = New System.Drawing.Size(35, 32)
        Me.pbIcon.TabIndex = 5
        Me.pbIcon.TabStop = False
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'lbText
        '
        Me.lbText.AutoSize = True
        Me.lbText.Location = New System.Drawing.Point(37, 10)
        Me.lbText.Name = "lbText"
        Me.lbText.Padding = New System.Windows.Forms.Padding(0, 0, 0, 40)
        Me.lbText.Size = New System.Drawing.Size(39, 53)
        Me.lbText.TabIndex = 4
        Me.lbText.Text = "Label1"
        '
        'diMessageBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ClientSize = New System.Drawing.Size(214, 89)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnButtons)
        Me.Controls.Add(Me.pbIcon)
        Me.Controls.Add(Me.lbText)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(220, 95)
        Me.Name = "diMessageBox"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "GrowthAndYieldTool_MessageBox"
        Me.pnButtons.ResumeLayout(False)
        CType(Me.pbIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnButtons As System.Windows.Forms.Panel
    Friend WithEvents bnButtons1 As System.Windows.Forms.Button
    Friend WithEvents bnButtons3 As System.Windows.Forms.Button
    Friend WithEvents bnButtons2 As System.Windows.Forms.Button
    Friend WithEvents pbIcon As System.Windows.Forms.PictureBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents lbText As System.Windows.Forms.Label
End Class
