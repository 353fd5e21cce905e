''' <summary>
''' Small window the caller places over a video stamp. PlayVideo hands the file to the machine's
''' own player (shell open on Windows, xdg-open on Linux); the label tells which file, or why it
''' could not be played, and a click on it plays it again.
''' </summary>
Public Class FormVideoPlay
    Private video_path As String

    Public Sub PlayVideo(ByVal file_path As String)
        video_path = file_path
        Me.Text = System.IO.Path.GetFileName(file_path)
        If file_path = "" OrElse Not System.IO.File.Exists(file_path) Then
            Label1.Text = "Video file not found: " & file_path
            Return
        End If
        Try
            Dim psi As New ProcessStartInfo(file_path)
            psi.UseShellExecute = True
            ' Mono's shell open does not hand a data file to xdg-open, so it is called directly.
            If Environment.OSVersion.Platform = PlatformID.Unix Then
                psi = New ProcessStartInfo("xdg-open", """" & file_path & """")
                psi.UseShellExecute = False
            End If
            Process.Start(psi)
            Label1.Text = "Playing in the system video player." & vbCrLf & "Click here to play again."
        Catch ex As Exception
            Label1.Text = "No video player could be started: " & ex.Message
        End Try
    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click
        If video_path <> "" Then PlayVideo(video_path)
    End Sub
End Class
