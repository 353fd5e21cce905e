''' <summary>
''' Asks which training company's courses the save dialog lists. mode is read after ShowDialog by
''' ButtonItem_Save_Click: 0 every course, 1 only the company cydatro-i.co.jp, 2 only the others.
''' Closing the window without OK leaves 0.
''' </summary>
Public Class FormSelTrCorp
    Public mode As Integer = 0

    Private Sub ButtonX1_Click(sender As Object, e As EventArgs) Handles ButtonX1.Click
        If CheckBoxX2.Checked Then
            mode = 1
        ElseIf CheckBoxX3.Checked Then
            mode = 2
        Else
            mode = 0
        End If
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
