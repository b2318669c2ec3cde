Public Class diMessageBox

    ''' <summary>
    ''' These hold the result each button returns; sSetButtons fills all three before every
    ''' ShowDialog, and a hidden button keeps None.
    ''' </summary>
    Dim bn1DialogResult As DialogResult
    Dim bn2DialogResult As DialogResult
    Dim bn3DialogResult As DialogResult

#Region "Form Based Functions"

    Private Sub diMessageBox_Load(ByVal sender As Object, _
    ByVal e As System.EventArgs) Handles Me.Load

        ' This matches the designer minimum; OnPaint may raise the width later to fit the caption.
        Me.MinimumSize = New System.Drawing.Size(220, 95)
        
    End Sub
#End Region

#Region "Button Functions"

    ''' <summary>
    ''' bnButtons1 also has a designer DialogResult of Cancel; the value assigned here comes after
    ''' it, so the result always follows the current button set.
    ''' </summary>
    Private Sub bnButtons1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles bnButtons1.Click
        'sets the result on the button pushed
        Me.DialogResult = bn1DialogResult

        'close the form
        Me.Close()

    End Sub

    Private Sub bnButtons2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles bnButtons2.Click

        'sets the result on the button pushed
        Me.DialogResult = bn2DialogResult

        'close the form
        Me.Close()

    End Sub

    Private Sub bnButtons3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles bnButtons3.Click
        'sets the result on the button pushed
        Me.DialogResult = bn3DialogResult

        Me.Close()

    End Sub
#End Region

#Region "Form Drawing"

    '''<summary>
    '''This sub draws all the things on the form
    '''</summary>
    '''<param name="e">uses the event arg set to make the form</param>
    '''<remarks></remarks>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        'drop this in the paint sub to resize the form to fit the caption
        Dim sz As SizeF = e.Graphics.MeasureString(Me.Text, _
            SystemFonts.CaptionFont)
        ' The minimum width is the caption width plus 10, but never below 220; a caption measuring
        ' 300 gives 310 by 95, and one measuring 150 keeps 220 by 95.
        Me.MinimumSize = New Size(IIf(sz.Width + 10 > 220, _
            sz.Width + 10, 220), 95)

    End Sub
#End Region

#Region "Show messages"

    '''<summary>
    '''This function takes the text to put into the message box attach an icon to it and make some buttons
    '''</summary>
    '''<param name="text">the text you want in the message box</param>
    '''<param name="caption">the caption you want on the message box</param>
    '''<param name="buttons">the buttons you want on the message box for the user to push</param>
    '''<param name="icon">the icon you want shown in the message box</param>
    '''<returns>the result of the dialog</returns>
    '''<remarks></remarks>
    Public Shadows Function Show(ByVal text As String, _
        Optional ByVal caption As String = "Growth and Yield Tool", _
        Optional ByVal buttons As MessageBoxButtons = MessageBoxButtons.OK, _
        Optional ByVal icon As MessageBoxIcon = MessageBoxIcon.Information)

        'set the text and caption so the user has some idea what is going on
        lbText.Text = text
        ' The caption set here is what OnPaint measures to widen the form.
        Me.Text = caption

        'add the icon to the message box
        pbIcon.Image = fGetIcon(icon)

        'set up buttons
        Call sSetButtons(buttons)

        'show the dialog
        Return Me.ShowDialog
    End Function

    '''<summary>
    '''This sub takes the enum icons and returns a icon for them
    '''</summary>
    '''<param name="icon">the icon to return as a bitmap</param>
    '''<returns>the bitmap returned (passed back in the function)</returns>
    '''<remarks>good for if you have no idea what the people are passing you</remarks>
    Private Function fGetIcon(ByVal icon As MessageBoxIcon) As Bitmap

        ' Asterisk shares its value with Information, Error with Hand and Stop, and Exclamation
        ' with Warning, so each of those cases also catches its aliases.
        Select Case icon

            Case Windows.Forms.MessageBoxIcon.Asterisk
                Return SystemIcons.Asterisk.ToBitmap

            Case Windows.Forms.MessageBoxIcon.Error
                Return SystemIcons.Error.ToBitmap

            Case Windows.Forms.MessageBoxIcon.Exclamation
                Return SystemIcons.Exclamation.ToBitmap

            ' None still shows the information icon, so the picture box is never left empty.
            Case Windows.Forms.MessageBoxIcon.None
                Return SystemIcons.Information.ToBitmap

            Case Windows.Forms.MessageBoxIcon.Question
                Return SystemIcons.Question.ToBitmap

            ' Every named icon value is matched above, so only values outside the enum reach here.
            Case Else 'the default icon
                Return SystemIcons.Information.ToBitmap

        End Select

    End Function


    '''<summary>
    '''this sub sets up the buttons for the user to push
    '''</summary>
    '''<param name="buttons">the buttons enum that is applied to the dialog</param>
    '''<remarks>good for setting up buttons for users</remarks>
    Private Sub sSetButtons(ByVal buttons As MessageBoxButtons)

        'here we set up the buttons on the message box
        'depending on what we are given, give them and set the dialog
        'result if they push the button

        Select Case buttons

            'abort, retry, ignore
            Case Windows.Forms.MessageBoxButtons.AbortRetryIgnore
                bnButtons1.Visible = True
                bnButtons1.Text = "Abort"
                bn1DialogResult = DialogResult.Abort

                bnButtons2.Visible = True
                bnButtons2.Text = "Retry"
                bn2DialogResult = DialogResult.Retry

                bnButtons3.Visible = True
                bnButtons3.Text = "Ignore"
                bn3DialogResult = DialogResult.Ignore

                'OK
            Case Windows.Forms.MessageBoxButtons.OK
                ' Every case sets all three buttons so a form shown again does not keep the
                ' previous set's labels or results.
                bnButtons1.Visible = False
                bnButtons1.Text = ""
                bn1DialogResult = DialogResult.None

                ' A single button uses the middle slot, and two-button sets use slots 2 and 3,
                ' leaving slot 1 hidden.
                bnButtons2.Visible = True
                bnButtons2.Text = "OK"
                bn2DialogResult = DialogResult.OK

                bnButtons3.Visible = False
                bnButtons3.Text = ""
                bn3DialogResult = DialogResult.None

                'OK Cancel
            Case Windows.Forms.MessageBoxButtons.OKCancel
                bnButtons1.Visible = False
                bnButtons1.Text = ""
                bn1DialogResult = DialogResult.None

                bnButtons2.Visible = True
                bnButtons2.Text = "OK"
                bn2DialogResult = DialogResult.OK

                bnButtons3.Visible = True
                bnButtons3.Text = "Cancel"
                bn3DialogResult = DialogResult.Cancel

                'Retry Cancel
            Case Windows.Forms.MessageBoxButtons.RetryCancel
                bnButtons1.Visible = False
                bnButtons1.Text = ""
                bn1DialogResult = DialogResult.None

                bnButtons2.Visible = True
                bnButtons2.Text = "Retry"
                bn2DialogResult = DialogResult.Retry
                bnButtons3.Visible = True
                bnButtons3.Text = "Cancel"
                bn3DialogResult = DialogResult.Cancel

                'yes no 
            Case Windows.Forms.MessageBoxButtons.YesNo
                bnButtons1.Visible = False
                bnButtons1.Text = ""
                bn1DialogResult = DialogResult.None

                bnButtons2.Visible = True
                bnButtons2.Text = "Yes"
                bn2DialogResult = DialogResult.Yes

                bnButtons3.Visible = True
                bnButtons3.Text = "No"
                bn3DialogResult = DialogResult.No

                'yes no cancel
            Case Windows.Forms.MessageBoxButtons.YesNoCancel
                bnButtons1.Visible = True
                bnButtons1.Text = "Yes"
                bn1DialogResult = DialogResult.Yes

                bnButtons2.Visible = True
                bnButtons2.Text = "No"
                bn2DialogResult = DialogResult.No

                bnButtons3.Visible = True
                bnButtons3.Text = "Cancel"
                bn3DialogResult = DialogResult.Cancel

            ' Values outside the enum fall back to a lone OK button.
            Case Else
                bnButtons1.Visible = False
                bnButtons1.Text = ""
                bn1DialogResult = DialogResult.None

                bnButtons2.Visible = True
                bnButtons2.Text = "OK"
                bn2DialogResult = DialogResult.OK

                bnButtons3.Visible = False
                bnButtons3.Text = ""
                bn3DialogResult = DialogResult.None

        End Select

    End Sub
#End Region

End Class
