''' <summary>
''' Answers the modal dialogs (diMessageBox, MsgBox, InputBox) a job opens, in order: an answer is the
''' text of the button to press, "=text" to type text into the dialog's box and press OK, or an
''' Action(Of Form) that fills the dialog in and closes it itself. Past the
''' last answer, OK (or Yes) is pressed. Each dialog's text is kept in Seen.
''' </summary>
Public Class DialogAnswers
    Implements IDisposable

    Private ReadOnly pAnswers As New Queue(Of Object)
    Private ReadOnly pActing As New List(Of Form)
    Public ReadOnly Seen As New List(Of String)
    Private WithEvents pTimer As New Timer With {.Interval = 50}

    Public Sub New(ParamArray answers() As Object)
        For Each a In answers
            pAnswers.Enqueue(a)
        Next
        pTimer.Start()
    End Sub

    Private Shared Function fControls(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(fControls(x)))
    End Function

    Private Sub pTimer_Tick(sender As Object, e As EventArgs) Handles pTimer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
            If Not f.Modal OrElse Not f.Visible OrElse pActing.Contains(f) Then Continue For
            Dim all = fControls(f).ToList
            ' Mono's MessageBox draws its text itself, from a private field.
            Dim boxText = f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Seen.Add(f.Text & "|" & If(boxText IsNot Nothing, boxText.GetValue(f) & "|", "") & String.Join("|", all.Where(Function(c) TypeOf c Is Label OrElse TypeOf c Is TextBox).Select(Function(c) c.Text)))
            Dim answer As Object = If(pAnswers.Count > 0, pAnswers.Dequeue, "OK")
            If TypeOf answer Is Action(Of Form) Then
                pActing.Add(f)
                f.BeginInvoke(Sub()
                                  DirectCast(answer, Action(Of Form))(f)
                                  pActing.Remove(f)
                              End Sub)
                Continue For
            End If
            If answer.StartsWith("=") Then
                all.OfType(Of TextBox).First.Text = answer.Substring(1)
                answer = "OK"
            End If
            Dim buttons = all.OfType(Of Button).Where(Function(b) b.Visible).ToList
            Dim bn = If(buttons.FirstOrDefault(Function(b) b.Text.Replace("&", "") = answer), buttons.FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Yes"))
            If bn Is Nothing Then f.Close() Else bn.PerformClick()
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        pTimer.Stop()
        pTimer.Dispose()
    End Sub
End Class
