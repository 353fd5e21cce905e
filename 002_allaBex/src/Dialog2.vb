Imports System.IO

''' <summary>
''' Comment input for a picture drawn in the paint tool: TextBoxX1 is the file name the PNG is
''' saved under, TextBoxX2 its description; the two check boxes choose where it is attached. The
''' caller acts only on DialogResult.OK.
''' </summary>
Public Class Dialog2

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        ' The name becomes part of a path in the capture folder.
        If TextBoxX1.Text.Trim = "" Or TextBoxX1.Text.IndexOfAny(Path.GetInvalidFileNameChars) >= 0 Then
            MsgBox("Enter a file name without \ / : * ? "" < > |.", MsgBoxStyle.OkOnly, Me.Text)
            TextBoxX1.Focus()
            Return
        End If
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
