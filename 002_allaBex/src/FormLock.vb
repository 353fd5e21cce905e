''' <summary>
''' Lock screen for control-lockon: covers the main window (whose document views the caller has
''' hidden) until frmForm1.g_lockpass is typed, or until the presenter changes or clears the
''' password (control-lockoff sets it to "" and shows the views itself).
''' </summary>
Public Class FormLock
    Public frmForm1 As Form1
    Private lock_pass As String
    Private unlocked As Boolean = False

    Private Sub FormLock_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lock_pass = frmForm1.g_lockpass
        If frmForm1.WindowState = FormWindowState.Minimized Then frmForm1.WindowState = FormWindowState.Normal
        Me.Bounds = frmForm1.Bounds
        Panel1.Left = Math.Max(0, (Me.ClientSize.Width - Panel1.Width) \ 2)
        Panel1.Top = Math.Max(0, (Me.ClientSize.Height - Panel1.Height) \ 2)
        Me.ActiveControl = TextBoxX1
        Timer1.Enabled = True
    End Sub

    Private Sub ButtonX1_Click(sender As Object, e As EventArgs) Handles ButtonX1.Click
        If TextBoxX1.Text <> lock_pass Then
            MsgBox("The password is not correct.", MsgBoxStyle.OkOnly, frmForm1.oTitle)
            TextBoxX1.Text = ""
            TextBoxX1.Focus()
            Return
        End If
        For Each f As Form In frmForm1.MdiChildren
            If TypeOf f Is FormDocument Then
                CType(f, FormDocument).PdfPageView1.Visible = True
            End If
        Next
        Unlock()
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        If frmForm1.g_lockpass <> lock_pass Then
            Unlock()
        End If
    End Sub

    Private Sub Unlock()
        unlocked = True
        Timer1.Enabled = False
        Me.Close()
    End Sub

    Private Sub FormLock_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Alt+F4 does not lift the lock; closing the main window still does.
        If Not unlocked AndAlso e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
        End If
    End Sub
End Class
