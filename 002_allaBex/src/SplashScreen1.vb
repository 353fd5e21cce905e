''' <summary>
''' Start-up splash; Form1_Load puts the logo into MainLayoutPanel.BackgroundImage.
''' </summary>
Public NotInheritable Class SplashScreen1

    Private Sub SplashScreen1_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Form1_Load shows the splash and then sleeps without pumping messages, so it is painted
        ' here at once.
        If Me.Visible Then Me.Refresh()
    End Sub
End Class
