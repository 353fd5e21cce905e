''' <summary>
''' Shows a single image in a PictureBox. Once shown, the form fills the working area of screen
''' Screen_NO, and on that and on every resize the PictureBox is recentred within the client area.
''' </summary>
Public Class Form3
    Public frmForm1 As Form1
    Public Screen_NO As Integer
    Public Sub New()

        Call setLocale()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

    End Sub
    Private Sub Form3_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        PictureBox1.Left = Me.ClientSize.Width / 2 - PictureBox1.Width / 2
        PictureBox1.Top = Me.ClientSize.Height / 2 - PictureBox1.Height / 2
    End Sub

    Private Sub Form3_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.Bounds = Screen.AllScreens(Screen_NO).WorkingArea
        Me.Activate()
        PictureBox1.Left = Me.ClientSize.Width / 2 - PictureBox1.Width / 2
        PictureBox1.Top = Me.ClientSize.Height / 2 - PictureBox1.Height / 2
    End Sub
End Class
