''' <summary>
''' Start-up splash; Form1_Load puts the logo into MainLayoutPanel.BackgroundImage.
''' </summary>
Public NotInheritable Class SplashScreen1

    Protected Overrides Sub SetVisibleCore(value As Boolean)
        MyBase.SetVisibleCore(value)
        ' Form1_Load shows the splash and then sleeps without pumping messages, so the window is
        ' mapped and painted here at once.
        If value Then Application.DoEvents()
    End Sub
End Class
