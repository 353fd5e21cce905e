Imports EventSource4Net

Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Buffer
Imports DevComponents.DotNetBar

Public Class FormPassword

    Public Sub New()

        ' Multi language support
        Call Common.setLocale()

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub


    ''' <summary>
    ''' ButtonX1 is also the form's AcceptButton, so pressing Enter returns OK the same way.
    ''' </summary>
    Private Sub ButtonX1_Click(sender As Object, e As EventArgs) Handles ButtonX1.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Either button closes the form; the caller tells them apart only by DialogResult.
    ''' </summary>
    Private Sub ButtonX2_Click(sender As Object, e As EventArgs) Handles ButtonX2.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
