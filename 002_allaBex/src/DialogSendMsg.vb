''' <summary>
''' Modal confirmation dialog. One button closes it with DialogResult OK and the other with Cancel,
''' so the caller learns the choice from the ShowDialog result.
''' </summary>
Public Class DialogSendMsg

    Sub New()
        Call setLocale()
        InitializeComponent()
    End Sub

    Private Sub ButtonX1_Click(sender As Object, e As EventArgs) Handles ButtonX1.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub ButtonX2_Click(sender As Object, e As EventArgs) Handles ButtonX2.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
