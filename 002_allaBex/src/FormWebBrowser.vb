''' <summary>
''' MDI child showing the start page (startpage_url); the caller navigates WebBrowser1 itself.
''' </summary>
Public Class FormWebBrowser
    Public frmForm1 As Form1
End Class
