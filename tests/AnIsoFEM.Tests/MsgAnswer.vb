''' <summary>
''' Answers the message boxes that a test's own call raises, so that nothing waits for a click.
''' Each box gets the next reply of the list (the last one repeats); its text is kept in Texts.
''' A file dialog is cancelled.
''' Dispose when the call is done.
''' </summary>
Public Class MsgAnswer
    Implements IDisposable

    Public ReadOnly Texts As New List(Of String)
    Private ReadOnly Replies As New Queue(Of DialogResult)
    Private Last As DialogResult = DialogResult.OK
    Private WithEvents Tick As New Timer With {.Interval = 50}

    Public Sub New(ParamArray replies As DialogResult())
        For Each r In replies
            Me.Replies.Enqueue(r)
        Next
        Tick.Start()
    End Sub

    Private Sub Tick_Tick(sender As Object, e As EventArgs) Handles Tick.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                Texts.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                If Replies.Count > 0 Then Last = Replies.Dequeue()
                f.DialogResult = Last
            ElseIf f.GetType().Name = "DialogForm" AndAlso f.Visible Then
                f.DialogResult = DialogResult.Cancel
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Tick.Stop()
        Tick.Dispose()
    End Sub
End Class
