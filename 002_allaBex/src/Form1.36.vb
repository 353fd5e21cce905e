' Drives the main form's ribbon buttons for the paint tool, uploading an extra document, the
' on-screen keyboard and closing the window. ButtonItem_PaintTool_Click creates the shared Tablet
' drawing form and its PNG path. The pen, text and tablet-pen handlers then only switch
' Tablet.mode (0, 1 or 2), its cursor and the matching check states, so they depend on that click
' having run first. The add-document handler streams the chosen file to the server as a hand-built
' multipart POST, reloads the document list and can broadcast the change.
Imports System.IO
Imports System.Text
Imports System.Web
Imports System.Runtime.InteropServices
Imports System.Net
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security
Imports ZedGraph
Imports System.Drawing.Imaging
Imports DevComponents.DotNetBar
Imports DevComponents
Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    ''' <summary>
    ''' Selects tablet-pen mode (2). Tablet input is switched on only when the button was not
    ''' already checked, so a repeated click does not call TabletControl(True) again.
    ''' </summary>
    Public Sub ButtonItem_Paint_TabPen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Paint_TabPen.Click
        Tablet.mode = 2
        ButtonItem_Paint_Pen.Checked = False
        ButtonItem_Paint_Text.Checked = False
        If ButtonItem_Paint_TabPen.Checked = True Then
        Else
            Tablet.TabletControl(True)
            Tablet.Cursor = Tablet.icon7
            ButtonItem_Paint_TabPen.Checked = True
        End If

        ' The text box is enabled only in text mode (1), so any other mode disables it.
        TextBoxItem_Text.Enabled = False
    End Sub

    Public Sub ButtonItem_Paint_Text_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Paint_Text.Click
        Tablet.mode = 1
        Tablet.Cursor = Tablet.icon3
        ButtonItem_Paint_Pen.Checked = False
        ButtonItem_Paint_Text.Checked = True
        ' Tablet input is switched off only if tablet-pen mode was active, which mirrors how the
        ' tablet-pen handler switches it on.
        If ButtonItem_Paint_TabPen.Checked = True Then
            Tablet.TabletControl(False)
            ButtonItem_Paint_TabPen.Checked = False
        End If
        TextBoxItem_Text.Enabled = True
    End Sub

    Private Sub ButtonItem_PaintTool_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_PaintTool.Click
        ' The other ribbon tabs stay disabled while the paint tab is in use.
        MetroTabItem_Home.Enabled = False
        MetroTabItem_Tool.Enabled = False
        MetroTabItem_View.Enabled = False
        MetroTabItem_Admin.Enabled = False

        ' Stays -1 when no installed font equals My.Resources.PRINT_FONT, and selecting index -1
        ' later leaves the font combo empty. If the name occurs twice, the last match wins.
        Dim default_font As Integer = -1

        'Add font name
        ComboBoxItem_Paint_Font.Items.Clear()
        For j As Integer = 0 To fontnameList.Count - 1
            Dim madeItem As New DevComponents.Editors.ComboItem()
            madeItem.Text = CStr(fontnameList(j))
            ComboBoxItem_Paint_Font.Items.Add(madeItem)
            If (CStr(fontnameList(j)) = My.Resources.PRINT_FONT) Then
                default_font = j
            End If
        Next

        ComboBoxItem_Paint_FontSize.Items.Clear()
        ' Index 9 of this list, selected further down, is "20".
        Dim fontsizeList() As String = {"6", "8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"}
        For Each Item As String In fontsizeList
            Dim madeItem As New DevComponents.Editors.ComboItem()
            madeItem.Text = Item
            ComboBoxItem_Paint_FontSize.Items.Add(madeItem)
        Next

        MetroTabItem_Paint.FontUnderline = True
        MetroTabItem_Paint.Visible = True
        MetroShell1.SelectedTab = MetroTabItem_Paint

        Dim doc As FormDocument = GetFormDocument()
        ' Without a document form, the paint tab is already shown but no Tablet is created.
        If doc Is Nothing Then
            Exit Sub
        End If

        ' The name is "file" plus a 14-digit timestamp to the second, so two opens within the same
        ' second get the same PNG path.
        Dim strFilename As String = "file" & DateTime.Now.ToString("yyyyMMddHHmmss")
        paint_png_file = g_screencapturepath & strFilename & ".png"
        Tablet = New FormTablet
        Tablet.png_file = paint_png_file
        Tablet.frmForm1 = Me
        Tablet.modify_flag = False
        ' Shown with the document form as owner, and setFormInit is called only after Show.
        Tablet.Show(doc)
        Tablet.setFormInit()

        ' The tablet-pen button is usable only when Wintab is reported available.
        ButtonItem_Paint_TabPen.Enabled = Tablet.IsWintabAvailable()
        'font and fontsize select
        ComboBoxItem_Paint_Font.SelectedIndex = default_font
        ComboBoxItem_Paint_FontSize.SelectedIndex = 9

        ' Default state is mode 0 with the pen button checked.
        Tablet.mode = 0
        'default setting
        Tablet.Cursor = Tablet.icon7
        ButtonItem_Paint_Pen.Checked = True
        ButtonItem_Paint_Text.Checked = False
        ButtonItem_Paint_TabPen.Checked = False
    End Sub

    ''' <summary>
    ''' Uploads one chosen file unless a document with the same file name is already in g_pdffiles.
    ''' On success it reloads the document list and asks whether to broadcast the addition.
    ''' </summary>
    Private Sub ButtonItem_AddDoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_AddDoc.Click

        OpenFileDialog1.Title = My.Resources.TITLE_ADD_DOC
        OpenFileDialog1.Filter = My.Resources.FILLTER_ADD_DOC

        If (OpenFileDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK) Then

            Dim strFilenames As String = OpenFileDialog1.FileName
            Dim shortFilenames As String = IO.Path.GetFileName(strFilenames)
            ' Matching is on the bare file name with a case-sensitive comparison, so the same name
            ' in another folder is still rejected.
            For k As Integer = 0 To g_pdffiles.Count - 1
                If (CStr(g_pdffiles(k)) = shortFilenames) Then
                    MsgBox(My.Resources.MSG_XMLOPEN_ERROR, MsgBoxStyle.OkOnly, oTitle)
                    Return
                End If
            Next

            CircularProgress1.Visible = True
            CircularProgress1.IsRunning = True
            ' Lets the progress spinner paint before the blocking upload starts.
            Application.DoEvents()

            Dim url As String = server_URL + "/restupload.php"
            Dim textEncoding As Encoding = Encoding.GetEncoding("UTF-8")
            Dim boundary As String = Environment.TickCount.ToString()

            Try
                Dim request As HttpWebRequest = DirectCast(WebRequest.Create(url), HttpWebRequest)
                request.Method = "POST"
                request.ContentType = "multipart/form-data; boundary=" & boundary
                Dim postData As String = ""
                postData += "--" & boundary & ControlChars.CrLf & "Content-Disposition: form-data; name=""loginid""" & _
                    ControlChars.CrLf & ControlChars.CrLf & g_iesLoginID

                postData += ControlChars.CrLf & "--" & boundary & ControlChars.CrLf & "Content-Disposition: form-data; name=""password""" & _
                    ControlChars.CrLf & ControlChars.CrLf & g_iesPassword

                postData += ControlChars.CrLf & "--" & boundary & ControlChars.CrLf & "Content-Disposition: form-data; name=""func""" & _
                    ControlChars.CrLf & ControlChars.CrLf & "1" & ControlChars.CrLf & "--" & boundary & ControlChars.CrLf & "Content-Disposition: form-data; name=""docname[]""" & _
                    ControlChars.CrLf & ControlChars.CrLf & System.IO.Path.GetFileName(strFilenames)

                postData += ControlChars.CrLf & "--" & boundary & ControlChars.CrLf & "Content-Disposition: form-data; name=""eventid""" & _
                    ControlChars.CrLf & ControlChars.CrLf & g_courseid & ControlChars.CrLf & "--" & boundary & ControlChars.CrLf

                ' The previous part already ends with a boundary line, so this file part starts
                ' directly with its headers. The raw file bytes follow the blank line.
                postData += "Content-Disposition: form-data; name=""upfile[]""; filename=""" & _
                    Path.GetFileName(strFilenames) & """" & ControlChars.CrLf & "Content-Type: application/octet-stream" & _
                    ControlChars.CrLf & "Content-Transfer-Encoding: binary" & ControlChars.CrLf & ControlChars.CrLf

                Dim postHeaderBytes As Byte() = textEncoding.GetBytes(postData)
                ' The closing delimiter is the boundary with a trailing "--".
                postData = ControlChars.CrLf & "--" & boundary & "--" & ControlChars.CrLf
                Dim boundaryBytes As Byte() = textEncoding.GetBytes(postData)
                Using inputFile As New FileStream(strFilenames, FileMode.Open, FileAccess.Read)
                ' The length must equal exactly what is written. For example, 600 header bytes, a
                ' 10000-byte file and 20 closing bytes give 10620.
                request.ContentLength = postHeaderBytes.Length + boundaryBytes.Length + inputFile.Length

                Using requestStream As Stream = request.GetRequestStream()
                requestStream.Write(postHeaderBytes, 0, postHeaderBytes.Length)

                ' VB array bounds are upper indexes, so this buffer holds 4097 bytes.
                Dim buffer As Byte() = New Byte(4096) {}
                Dim bytesRead As Integer = 0
                Dim cnt As Integer
                cnt = 0
                While True
                    bytesRead = inputFile.Read(buffer, 0, buffer.Length)
                    If bytesRead = 0 Then
                        Exit While
                    End If
                    requestStream.Write(buffer, 0, bytesRead)
                    cnt = cnt + bytesRead
                    ' Keeps the form responsive between chunks of a large file.
                    Application.DoEvents()
                End While

                inputFile.Close()
                requestStream.Write(boundaryBytes, 0, boundaryBytes.Length)
                requestStream.Close()
                End Using
                Dim [response] As HttpWebResponse = DirectCast(request.GetResponse(), HttpWebResponse)
                Dim s As Stream = [response].GetResponseStream()
                Dim reader As StreamReader = New StreamReader(s, textEncoding)
                Dim resp As String = reader.ReadToEnd()
                ' A reply of "E004" is reported with its own message and stops before the reload.
                ' Any other reply counts as success.
                If Not resp Is Nothing AndAlso resp = "E004" Then
                    MsgBox(My.Resources.MSG_PDFDailog_MSG17, MsgBoxStyle.OkOnly, oTitle)
                    reader.Close()
                    Me.Cursor = Cursors.Default
                    CircularProgress1.Visible = False
                    CircularProgress1.IsRunning = False
                    Exit Sub
                End If
                reader.Close()
                End Using
            Catch ex As Exception
                ' Any failure while opening, sending or reading the reply ends here, with the
                ' exception text appended to the message.
                MsgBox(My.Resources.MSG_PDFDailog_MSG19 & ex.Message, MsgBoxStyle.OkOnly, oTitle)
                Me.Cursor = Cursors.Default
                CircularProgress1.Visible = False
                CircularProgress1.IsRunning = False
                Exit Sub
            End Try

            ' Runs only after a completed upload.
            AddtionalDocument_Load()

            Dim answer = MsgBox(My.Resources.MSG_ADDDOC_SYNC, MsgBoxStyle.YesNo, oTitle)
            ' Other participants are notified only when the user answers Yes.
            If (answer = vbYes) Then
                'sent command 2015/03/06
                sendBroadcastMessage("control-add-document", Nothing)
            End If


            Me.Cursor = Cursors.Default
            CircularProgress1.Visible = False
            CircularProgress1.IsRunning = False
        End If
    End Sub

    Private Sub ButtonItem_keyboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_keyboard.Click
        ' Starts the Windows touch keyboard from Program Files only if the file exists. The button
        ' is unchecked afterwards, so it behaves as a momentary action.
        Dim keyboardmagic As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\Common Files\Microsoft Shared\ink\TabTip.exe"
        If System.IO.File.Exists(keyboardmagic) = True Then
            Process.Start(keyboardmagic)
        End If
        ButtonItem_keyboard.Checked = False
    End Sub

    Private Sub ButtonItem_WindowClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_WindowClose.Click
        Me.Close()
    End Sub

End Class
