''' <summary>
''' Message from the presenter (control-msg): the caller fills TextBox1 and Label1 (time), shows
''' and centres the form, then starts Timer1. The form closes itself when Timer1 first ticks.
''' </summary>
Public Class FormMessage

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        Me.Close()
    End Sub
End Class
