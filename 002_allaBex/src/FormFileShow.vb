''' <summary>
''' Full-screen form that covers the monitor chosen by Screen_No once shown and closes on Escape.
''' </summary>
Public Class FormFileShow
    Public Form1 As Form1
    Public Screen_No As Integer
    Public newForm As FormDocument

    Private Sub FormFileShow_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub FormFull_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim frmDoc As FormDocument = Form1.ActiveMdiChild

        ' Screen_No must be a valid index into Screen.AllScreens when the form is shown.
        Me.Bounds = Screen.AllScreens(Screen_No).Bounds
        Me.Left = Screen.AllScreens(Screen_No).Bounds.Left
        Me.Top = Screen.AllScreens(Screen_No).Bounds.Top
        Me.Width = Screen.AllScreens(Screen_No).Bounds.Width
        Me.Height = Screen.AllScreens(Screen_No).Bounds.Height
    End Sub

End Class
