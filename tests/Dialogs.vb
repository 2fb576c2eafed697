' Answers the program's MsgBox and InputBox dialogs as a user would. Each reply goes to the next
' dialog that opens: typed into its text box, then OK, where it has one; else the button of that
' name is pressed. What each dialog said is kept in Said (Mono's MessageBox form keeps it in
' msgbox_text).
Friend Class Dialogs
    Public ReadOnly Said As New List(Of String)
    Private ReadOnly Replies As Queue(Of String)
    Private ReadOnly Answered As New List(Of Form)
    Private WithEvents Ticker As New Timer With {.Interval = 20}
    Private Shared Latest As Dialogs

    Public Sub New(ParamArray replies() As String)
        Me.Replies = New Queue(Of String)(replies)
        Latest = Me
        Ticker.Start()
    End Sub

    Private Sub Ticker_Tick(sender As Object, e As EventArgs) Handles Ticker.Tick
        If Latest IsNot Me Then Ticker.Stop() : Return
        For Each dialog In Application.OpenForms.Cast(Of Form)().ToList()
            If TypeOf dialog Is Form1 OrElse Not dialog.Visible OrElse Answered.Contains(dialog) Then Continue For
            Answered.Add(dialog)
            Dim reply = Replies.Dequeue()
            Dim box = dialog.Controls.OfType(Of TextBox)().FirstOrDefault()
            If box Is Nothing Then
                Said.Add(dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog))
            Else
                Said.Add(dialog.Controls.OfType(Of Label)().First().Text)
                box.Text = reply
                reply = "OK"
            End If
            dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = reply).PerformClick()
        Next
        If Replies.Count = 0 Then Ticker.Stop()
    End Sub
End Class
