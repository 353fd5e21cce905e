''' <summary>
''' Lists the open document tabs (the caller adds a row per tab with the zero-based tab index in
''' Tag). A click or Enter on a row puts that index in selected_index and closes; Close or Escape
''' leaves selected_index as the caller set it (-1).
''' </summary>
Public Class DialogTabList
    Public selected_index As Integer = -1

    Private Sub SelectRow()
        If ListViewEx1.SelectedItems.Count = 0 Then Return
        selected_index = CInt(ListViewEx1.SelectedItems(0).Tag)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub ListViewEx1_Click(sender As Object, e As EventArgs) Handles ListViewEx1.Click
        SelectRow()
    End Sub

    Private Sub ListViewEx1_KeyDown(sender As Object, e As KeyEventArgs) Handles ListViewEx1.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            SelectRow()
        End If
    End Sub
End Class
