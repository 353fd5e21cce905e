''' <summary>
''' Modal list dialog that closes with DialogResult OK when the list is double-clicked or when Enter
''' is pressed.
''' </summary>
Public Class DialogServer

   
    Sub New()
        Call setLocale()
        InitializeComponent()
    End Sub

    Private Sub ListBox1_DoubleClick(sender As Object, e As EventArgs) Handles ListBox1.DoubleClick
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub ListBox1_KeyUp(sender As Object, e As KeyEventArgs) Handles ListBox1.KeyUp
        ' Enter only confirms when an item is selected, so the keyboard never closes the dialog
        ' with OK while nothing is chosen.
        If ((e.KeyCode = Keys.Enter) AndAlso (ListBox1.SelectedItem IsNot Nothing)) Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub
End Class
