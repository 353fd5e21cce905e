' Sends annotation and control messages to other participants and keeps the annotation toolbar and
' the PDF page view in step with each other. The two send methods build a comma-separated payload.
' An admin in broadcast mode sends it over UDP. In message mode it is posted over HTTP to the
' message server. Otherwise a non-admin sends it over UDP straight to vnc_server. Closing runs in
' two stages: FormClosing stops the background worker first, then FormClosed notifies the servers,
' closes the open documents, deletes temporary and aged cache files and releases the
' single-instance mutex. Every tool button handler calls resetButtonItem before checking its own
' button, so exactly one tool appears active and the shared mode flags start clean.
Imports System.IO
Imports System.Net.Sockets
Imports System.Xml
Imports System.Text
Imports System.Drawing.Printing
Imports System.Threading
Imports O2S.Components.PDFView4NET
Imports System.Timers
Imports O2S.Components.PDF4NET
Imports SocketStreaming
Imports DevComponents.DotNetBar.Metro
Imports Microsoft.Win32
Imports System.Net.Mail
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography
Imports System.Drawing.Drawing2D
Imports System.Web
Imports ft = O2S.Components.PDF4NET.Graphics.Fonts
Imports sys = System
Imports DevComponents.Editors
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Metro.ColorTables
Imports EventSource4Net
Imports O2S.Components.PDFRender4NET
Imports System.Text.RegularExpressions
Imports System.Threading.Thread

Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    ''' <summary>
    ''' Sends one "type,annotation" message to a single address. Unlike sendBroadcastMessage, it
    ''' adds no room or group fields. The first If stands apart from the If/ElseIf chain below, so
    ''' an admin in message mode both unicasts over UDP and posts over HTTP.
    ''' </summary>
    Public Sub sendBroadcastMessage_To(ByVal ipaddr As String, ByVal message_type As String, ByVal annotation_str As String)
        ' Encoding.ASCII turns every non-ASCII character into "?", so the payload must stay ASCII.
        ' For example, ("pen", "10,20") becomes the bytes of "pen,10,20".
        Dim msg As Byte() = Encoding.ASCII.GetBytes(message_type & "," & annotation_str)

        If g_broadcast And viewer_admin And ipaddr.IndexOf(".") > 0 Then
            If broadcast Is Nothing = False Then
                broadcast.Send(msg, msg.Length, ipaddr, vnc_port)
            End If
        End If
        If g_messagemode And g_iesSucess Then
            ' The "#" in the room is escaped as %23 so the server does not read it as a URL
            ' fragment. For example, room "A#1" gives to=A%231.
            Dim target_url As String = serverMessage_URL & "?mode=send&from=" + g_iesUserID + "&to=" + my_room.Replace("#", "%23")
            Dim message_type_split As String()
            ' For control-to-msg the recipient is the first comma field of annotation_str, and it
            ' replaces the room. For example, "user5,x" posts to=user5. This field is not escaped.
            If message_type = "control-to-msg" Then
                message_type_split = annotation_str.Split(","c)
                target_url = serverMessage_URL & "?mode=send&from=" + g_iesUserID + "&to=" + message_type_split(0)
            End If

            Dim nc As Specialized.NameValueCollection = New Specialized.NameValueCollection()
            Try
                ' The form field named "xml" carries the same plain comma text that the UDP path
                ' sends.
                nc.Add("xml", message_type & "," & annotation_str)
                Dim strres As String = HTTPSend_PostData(target_url, nc, -1)
                ' A Nothing or empty reply shows nothing. Any other reply text is shown to the
                ' user with a "msg:" prefix.
                If strres Is Nothing = False AndAlso strres <> "" Then
                    MsgBox("msg:" & strres, MsgBoxStyle.OkOnly, oTitle)
                End If
            Catch ex As Exception
                MsgBox(String.Format(My.Resources.MSG_SENDERROR, ex.Message), MsgBoxStyle.OkOnly, oTitle)
            End Try
        ElseIf g_broadcast And vnc_server <> "" And viewer_admin = False Then
            Try
                broadcast.Send(msg, msg.Length, vnc_server, vnc_port)
            Catch ex As Exception
                MsgBox(String.Format(My.Resources.MSG_SENDERROR, ex.Message), MsgBoxStyle.OkOnly, oTitle)
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Like sendBroadcastMessage_To, but it appends my_room and g_group so receivers can tell which
    ''' room and group a message belongs to. For example, ("draw","5,6") in room R, group G gives
    ''' "draw,5,6,R,G". A Nothing annotation drops that field: "clear,R,G".
    ''' </summary>
    Public Sub sendBroadcastMessage(ByVal message_type As String, ByVal annotation_str As String)
        Dim msg As Byte()
        If annotation_str IsNot Nothing Then
            msg = Encoding.ASCII.GetBytes(message_type & "," & annotation_str & "," & my_room & "," & g_group)
        Else
            msg = Encoding.ASCII.GetBytes(message_type & "," & my_room & "," & g_group)
        End If
        If g_broadcast And viewer_admin Then
            If broadcast IsNot Nothing Then
                broadcast.Send(msg, msg.Length, "255.255.255.255", vnc_port)
                Trace.WriteLine(Date.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " ブロードキャスト送信:" & message_type & "," & annotation_str)
            End If
        End If
        If g_messagemode And g_iesSucess Then
            Dim target_url As String = serverMessage_URL & "?mode=send&from=" + g_iesUserID + "&to=" + my_room.Replace("#", "%23")
            Dim message_type_split As String()
            If message_type = "control-to-msg" Then
                message_type_split = annotation_str.Split(","c)
                target_url = serverMessage_URL & "?mode=send&from=" + g_iesUserID + "&to=" + message_type_split(0)
            End If


            Dim nc As Specialized.NameValueCollection = New Specialized.NameValueCollection()

            Dim annotation_str_split As String()
            ' For vnc-on the HTTP copy swaps the first annotation field for vnc_global and keeps
            ' fields 1 and 2. Any later fields are dropped. For example, with vnc_global V,
            ' "a,5900,x,y" becomes "V,5900,x". If vnc_global is empty the method returns without
            ' posting, but the UDP broadcast above has already gone out.
            If message_type = "vnc-on" Then
                If vnc_global = "" Then
                    Return
                End If
                ' This split runs outside the Try, so vnc-on needs a non-Nothing annotation with
                ' at least three comma fields, or the exception leaves the method.
                annotation_str_split = annotation_str.Split(","c)
                annotation_str = vnc_global & "," & annotation_str_split(1) & "," & annotation_str_split(2)

            End If
            Try
                ' The payload is rebuilt here because annotation_str may have been rewritten
                ' above. The UDP bytes in msg still hold the original text.
                If annotation_str IsNot Nothing Then
                    nc.Add("xml", message_type & "," & annotation_str & "," & my_room & "," & g_group)
                    Trace.WriteLine(Date.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " http送信:" & message_type & "," & annotation_str)
                Else
                    nc.Add("xml", message_type & "," & my_room & "," & g_group)
                    Trace.WriteLine(Date.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " http送信:" & message_type)
                End If
                Dim strres As String = HTTPSend_PostData(target_url, nc, -1)
                If strres Is Nothing = False AndAlso strres <> "" Then
                    MsgBox("msg:" & strres)
                End If
            Catch ex As Exception
                MsgBox(String.Format(My.Resources.MSG_SENDERROR, ex.Message), MsgBoxStyle.OkOnly, oTitle)
            End Try
        ElseIf g_broadcast And vnc_server <> "" And viewer_admin = False Then
            Try
                broadcast.Send(msg, msg.Length, vnc_server, vnc_port)
            Catch ex As Exception
                MsgBox(String.Format(My.Resources.MSG_SENDERROR, ex.Message), MsgBoxStyle.OkOnly, oTitle)
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Runs after FormClosing. The order matters: notify the servers, close every PDF, then delete
    ''' files, release the mutex and optionally return to the Start screen.
    ''' </summary>
    Private Sub Form1_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' When the close comes from Application.Exit, none of the steps below run, including file
        ' deletion and the mutex release.
        If e.CloseReason = CloseReason.ApplicationExitCall Then
            Return
        End If

        ' Posts mode=end with an empty form body, so the message server learns this user left the
        ' room. A failure is logged with its stack trace and shown in a retry/cancel dialog.
        ' Closing then continues.
        If g_opencourse AndAlso g_iesSucess And g_messagemode Then
            Dim target_url As String
            target_url = serverMessage_URL & "?mode=end&from=" + g_iesUserID + "&group=" + my_room.Replace("#", "%23")
            Dim nc As Specialized.NameValueCollection = New Specialized.NameValueCollection()
            Dim strres As String
            Try
                strres = HTTPSend_PostData(target_url, nc, -1)
            Catch ex As Exception
                Trace.WriteLine(Date.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & "err:" & ex.StackTrace)
                Dim result As MsgBoxResult = MsgBox(String.Format(My.Resources.MSG_SENDERROR, ex.Message), vbRetryCancel, oTitle)
            End Try
        End If

        ' The REST exit call is made only for server type 2, version 2 or later, in one of the
        ' five meeting or lesson viewer types, and when abort_exit is not set. UserID, CourseID
        ' and RoomID are wrapped by MakeRestXML into the xml field.
        If g_servertype = 2 And g_serverversion >= 2 And (g_viewertype = ViewerType.Meeting Or g_viewertype = ViewerType.Meeting_Easy Or g_viewertype = ViewerType.Meeting_SuperEasy Or g_viewertype = ViewerType.Lesson Or g_viewertype = ViewerType.Lesson_Easy) And abort_exit = False Then
            'コース終了
            Dim url_str As String = server_URL & "/RestViewer.php?mode=exit"

            Dim nc As Specialized.NameValueCollection = New Specialized.NameValueCollection()
            Dim clparams As New Specialized.NameValueCollection
            clparams.Add("UserID", g_iesUserID)
            clparams.Add("CourseID", g_courseid)
            clparams.Add("RoomID", my_room)
            nc.Add("xml", MakeRestXML(clparams))
            Dim strres As String = HTTPSend_PostData(url_str, nc, -1)
            Trace.WriteLine(Date.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " 会議終了 ")
            If strres Is Nothing = False AndAlso strres <> "" Then
            End If
        End If

        ' CreateSubKey opens the key or creates it if it is missing. It is closed straight away,
        ' with nothing read or written in between.
        Dim tmpreg As Microsoft.Win32.RegistryKey = Registry.CurrentUser.CreateSubKey("Software\System Technology i\telnoNor Viewer")
        Dim ret As Integer = 0 '0: 最大化されていない  1: 最大化されている

        tmpreg.Close()


        If Not frmBookmark Is Nothing Then
            frmBookmark.Dispose()
        End If

        Dim mdiChild As Form
        ' Each document window's PDF is closed before the loop below deletes files from disk.
        For Each mdiChild In Me.MdiChildren()
            Dim wname As String = mdiChild.Name
            If wname = "FormDocument" Then
                Dim frmdocument As FormDocument = CType(mdiChild, FormDocument)
                frmdocument.PdfDocument1.Close()
            End If
        Next

        ' cntpdfxml walks g_pdffiles in step with g_tempfiles. When g_opencourse is set,
        ' g_pdffiles must have at least as many entries as g_tempfiles.
        Dim cntpdfxml As Integer = 0
        For Each pdftempfile As String In g_tempfiles

            If g_opencourse Then
                ' A temp file is kept when its file name matches the g_pdffiles entry at the same
                ' position. For example, "C:\t\a.pdf" beside entry "a.pdf" is kept. A mismatch
                ' deletes the PDF and its sibling ".xml".
                If Path.GetFileName(pdftempfile) <> CStr(g_pdffiles(cntpdfxml)) Then
                    If File.Exists(pdftempfile) Then
                        File.Delete(pdftempfile)
                    End If
                    Dim xmlfile As String = Path.ChangeExtension(pdftempfile, ".xml")
                    If File.Exists(xmlfile) Then
                        File.Delete(xmlfile)
                    End If
                End If
                ' Cache pruning: localcash is a day count. A *.cash file in the temp file's folder
                ' is deleted when DateDiff counts more day boundaries than that since its last
                ' write. With "7", a file written 8 days ago is deleted and one written 7 days ago
                ' is kept. An empty localcash disables pruning. A non-numeric value makes CInt
                ' throw.
                Dim cashfile As String() = System.IO.Directory.GetFiles(Path.GetDirectoryName(pdftempfile), "*.cash")
                If cashfile.Length > 0 Then
                    For i As Integer = 0 To cashfile.Length - 1
                        If localcash <> "" Then
                            Dim UpdateDate As Date = File.GetLastWriteTime(cashfile(i))
                            Dim Res As Long = DateDiff(DateInterval.Day, UpdateDate, Now)
                            If Res > CInt(localcash) Then
                                File.Delete(cashfile(i))
                            End If
                        End If
                    Next
                End If
                ' The same age rule as above, applied to *.zcash files in the same folder.
                Dim zipcashfile As String() = System.IO.Directory.GetFiles(Path.GetDirectoryName(pdftempfile), "*.zcash")
                If zipcashfile.Length > 0 Then
                    For i As Integer = 0 To zipcashfile.Length - 1
                        If localcash <> "" Then
                            Dim UpdateDate As Date = File.GetLastWriteTime(zipcashfile(i))
                            Dim Res As Long = DateDiff(DateInterval.Day, UpdateDate, Now)
                            If Res > CInt(localcash) Then
                                File.Delete(zipcashfile(i))
                            End If
                        End If
                    Next
                End If
            End If

            ' The .sav and .note companions are removed for every temp file, whether or not a
            ' course is open.
            If File.Exists(pdftempfile + ".sav") Then
                File.Delete(pdftempfile + ".sav")
            End If
            If File.Exists(pdftempfile + ".note") Then
                File.Delete(pdftempfile + ".note")
            End If
            cntpdfxml = cntpdfxml + 1
        Next
        ' 添付IMGのファイルを消す

        For Each imgtempfile As String In g_imgfiles
            ' Deletes the image temp files collected in g_imgfiles. A path that no longer exists
            ' is skipped.
            If File.Exists(imgtempfile) Then
                File.Delete(imgtempfile)
            End If
        Next

        Dim temppath As String = System.IO.Path.GetTempPath
        ' The per-user temp folder name is the Base64 of the user name's UTF-8 bytes. For example,
        ' "abc" gives "YWJj". GetTempPath already ends with a separator.
        Dim folderName As String = Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(g_username))

        If File.Exists(temppath + folderName + "\course.tmp") Then
            File.Delete(temppath + folderName + "\course.tmp")
        End If


        ' ReleaseMutex throws unless the mutex is owned by the thread running this handler, so it
        ' must have been acquired on the UI thread.
        mutexObject.ReleaseMutex()
        mutexObject.Close()

        ' Windows 8 reports version 6.2, so major 6 with minor 2 or higher, or any major above 6,
        ' sends Ctrl+Esc to bring up the Start screen.
        If g_BackToWindowsStart Then
            Dim os As System.OperatingSystem = System.Environment.OSVersion
            'Windows 8以降の時、キー操作する
            If os.Platform = System.PlatformID.Win32NT AndAlso
                    (os.Version.Major > 6 OrElse
                     (os.Version.Major = 6 AndAlso os.Version.Minor >= 2)) Then
                System.Windows.Forms.SendKeys.Send("^{ESC}")
            End If

        End If
    End Sub

    ''' <summary>
    ''' Runs before FormClosed. It stops the SSE listener on the same server type and version that
    ''' FormClosed's REST exit checks.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        'スレッドの処理終了前に来る処理
        If g_servertype = 2 And g_serverversion >= 2 Then
            sseStop()
        End If
        'スレッドが未処理だったら
        If 0 = Interlocked.CompareExchange(stopFlg, 0, 0) Then
            Interlocked.Exchange(stopFlg, 1) '停止フラグを立てる
            If ThreadProc IsNot Nothing Then
                ThreadProc.Abort()
            End If
        End If

    End Sub


    ''' <summary>
    ''' resetButtonItem runs before the document check, so with no document open this button stays
    ''' checked with no mode applied. Both branches set the same color and work mode. Only the touch
    ''' branch also records g_workmode, so otherwise it stays Default from the reset.
    ''' </summary>
    Private Sub ButtonItem_Rectangle_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonItem_Rectangle.Click
        resetButtonItem()
        Me.ButtonItem_Rectangle.Checked = True

        Dim frmdocument = Me.GetFormDocument
        If frmdocument Is Nothing Then
            Return
        End If
        If g_touchdivice Then
            ' 仮サーバーにWindowsがある場合 

            g_workmode = UserInteractiveWorkMode.MoveRectangleAnnotation
            ' The rectangle border takes the current line color panel.
            frmdocument.PdfPageView1.DefaultRectangleAnnotationBorderColor = Panel_LineColor.Style.BackColor1.Color
            frmdocument.PdfPageView1.WorkMode = UserInteractiveWorkMode.MoveRectangleAnnotation

        Else
            ' 端末がWindowsの場合   
            frmdocument.PdfPageView1.DefaultRectangleAnnotationBorderColor = Panel_LineColor.Style.BackColor1.Color
            frmdocument.PdfPageView1.WorkMode = UserInteractiveWorkMode.MoveRectangleAnnotation
        End If
        frmdocument.PdfPageView1.Cursor = Cursors.Cross
        frmdocument.PdfPageView1.Focus()

    End Sub

    ''' <summary>
    ''' Same pattern as the rectangle tool, but the highlight takes the fill color panel
    ''' (Panel_BackColor) instead of the line color.
    ''' </summary>
    Private Sub ButtonItem_HieghLight_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonItem_HieghLight.Click
        resetButtonItem()
        Me.ButtonItem_HieghLight.Checked = True

        Dim frmdocument = Me.GetFormDocument
        If frmdocument Is Nothing Then
            Return
        End If
        If g_touchdivice Then
            ' 仮サーバーにWindowsがある場合 
            g_workmode = UserInteractiveWorkMode.MoveHighlightAnnotation
            frmdocument.PdfPageView1.DefaultHighlightAnnotationColor = Panel_BackColor.Style.BackColor1.Color
            frmdocument.PdfPageView1.WorkMode = UserInteractiveWorkMode.MoveHighlightAnnotation
        Else
            ' 端末がWindowsの場合            
            frmdocument.PdfPageView1.DefaultHighlightAnnotationColor = Panel_BackColor.Style.BackColor1.Color
            frmdocument.PdfPageView1.WorkMode = UserInteractiveWorkMode.MoveHighlightAnnotation
        End If
        frmdocument.PdfPageView1.Cursor = Cursors.Cross
        frmdocument.PdfPageView1.Focus()
    End Sub

    ''' <summary>
    ''' Same pattern as the rectangle tool, with the ellipse border taken from the line color panel.
    ''' </summary>
    Private Sub ButtonItem_Ellipse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonItem_Ellipse.Click
        resetButtonItem()
        Me.ButtonItem_Ellipse.Checked = True

        Dim frmdocument = Me.GetFormDocument
        If frmdocument Is Nothing Then
            Return
        End If

        If g_touchdivice Then
            ' 仮サーバーにWindowsがある場合 
            g_workmode = UserInteractiveWorkMode.MoveEllipseAnnotation
            frmdocument.PdfPageView1.DefaultEllipseAnnotationBorderColor = Panel_LineColor.Style.BackColor1.Color
            frmdocument.PdfPageView1.WorkMode = UserInteractiveWorkMode.MoveEllipseAnnotation
        Else
            ' 端末がWindowsの場合           
            frmdocument.PdfPageView1.DefaultEllipseAnnotationBorderColor = Panel_LineColor.Style.BackColor1.Color
            frmdocument.PdfPageView1.WorkMode = UserInteractiveWorkMode.MoveEllipseAnnotation
        End If
        frmdocument.PdfPageView1.Cursor = Cursors.Cross
    End Sub

    ''' <summary>
    ''' Unchecks every tool button and clears the pointer, free-text and brush flags. It sets
    ''' g_workmode to Default, so each caller starts from a clean state before checking its own
    ''' tool. resetPointer runs only when a document window exists.
    ''' </summary>
    Public Sub resetButtonItem()
        ButtonItem_EditHand.Checked = False
        ButtonItem_EditHand2.Checked = False
        ButtonItem_Hand.Checked = False
        ButtonItem_Hand2.Checked = False
        ButtonItem_SelectText.Checked = False

        ButtonItem_Rectangle.Checked = False
        ButtonItem_HieghLight.Checked = False
        ButtonItem_Ellipse.Checked = False
        ButtonItem_Pen.Checked = False
        ButtonItem_ArrowLine.Checked = False
        ButtonItem_Line.Checked = False
        ButtonItem_Stamp.Checked = False
        ButtonItem_Paint.Checked = False
        ButtonItem_Text.Checked = False
        ButtonItem_Freetext.Checked = False
        ButtonItem_Pointer.Checked = False
        ButtonItem_Brush.Checked = False


        g_pointermode = False
        g_freetextmode = False
        g_brushmode = False

        g_workmode = UserInteractiveWorkMode.Default
        Dim frmdocument = Me.GetFormDocument
        If frmdocument Is Nothing Then
            Return
        End If
        resetPointer(False, frmdocument)

    End Sub


    ''' <summary>
    ''' The document check comes first here, so with no document the toolbar is left unchanged. The
    ''' line tool draws ink annotations in the line color.
    ''' </summary>
    Private Sub ButtonItem_Line_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonItem_Line.Click
        Dim frmdocument = Me.GetFormDocument
        If frmdocument Is Nothing Then
            Return
        End If
        resetButtonItem()
        Me.ButtonItem_Line.Checked = True
        If g_touchdivice Then
            ' 仮サーバーにWindowsがある場合 
            g_workmode = UserInteractiveWorkMode.MoveInkAnnotation
            frmdocument.PdfPageView1.DefaultInkAnnotationColor = Panel_LineColor.Style.BackColor1.Color
            frmdocument.PdfPageView1.WorkMode = UserInteractiveWorkMode.MoveInkAnnotation
        Else
            ' 端末がWindowsの場合            
            frmdocument.PdfPageView1.DefaultInkAnnotationColor = Panel_LineColor.Style.BackColor1.Color
            frmdocument.PdfPageView1.WorkMode = UserInteractiveWorkMode.MoveInkAnnotation
        End If

        frmdocument.PdfPageView1.Cursor = Cursors.Cross
    End Sub

    ''' <summary>
    ''' Handles both edit-hand buttons and checks both, so either copy shows the active tool.
    ''' </summary>
    Private Sub ButtonItem_EditHand_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonItem_EditHand.Click, ButtonItem_EditHand2.Click
        Dim frmdocument = Me.GetFormDocument
        If frmdocument Is Nothing Then
            Return
        End If
        resetButtonItem()
        Me.ButtonItem_EditHand.Checked = True
        Me.ButtonItem_EditHand2.Checked = True
        frmdocument.PdfPageView1.WorkMode = UserInteractiveWorkMode.EditAnnotation
        g_workmode = UserInteractiveWorkMode.EditAnnotation
        frmdocument.PdfPageView1.Cursor = Cursors.Arrow
        frmdocument.PdfPageView1.Focus()
        LabelItem_Status.Text = My.Resources.STATUS_WORKEDIT
    End Sub

    ''' <summary>
    ''' Handles both hand buttons the same way, putting the view in pan mode.
    ''' </summary>
    Private Sub ButtonItem_Hand_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonItem_Hand.Click, ButtonItem_Hand2.Click
        Dim frmdocument = Me.GetFormDocument
        If frmdocument Is Nothing Then
            Return
        End If
        resetButtonItem()
        Me.ButtonItem_Hand.Checked = True
        Me.ButtonItem_Hand2.Checked = True
        frmdocument.PdfPageView1.WorkMode = UserInteractiveWorkMode.Pan
        g_workmode = UserInteractiveWorkMode.Pan
        frmdocument.PdfPageView1.Cursor = Cursors.Hand
        frmdocument.PdfPageView1.Focus()
        LabelItem_Status.Text = My.Resources.STATUS_WORKEDIT
    End Sub

    ''' <summary>
    ''' Selecting text attaches ContextMenuStrip4 to the page view.
    ''' </summary>
    Private Sub ButtonItem_SelectText_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonItem_SelectText.Click
        Dim frmdocument = Me.GetFormDocument
        If frmdocument Is Nothing Then
            Return
        End If

        resetButtonItem()
        Me.ButtonItem_SelectText.Checked = True
        frmdocument.PdfPageView1.WorkMode = UserInteractiveWorkMode.SelectText
        g_workmode = UserInteractiveWorkMode.SelectText
        frmdocument.PdfPageView1.Cursor = Cursors.Arrow
        ' The text menu (Copy text) until an annotation click attaches the annotation menu.
        frmdocument.PdfPageView1.ContextMenuStrip = frmdocument.ContextMenuStrip4
        LabelItem_Status.Text = My.Resources.STATUS_WORKSELECT
    End Sub


    ''' <summary>
    ''' Uses the same ink mode as the line tool but sets no default ink color, so the last ink color
    ''' set stays in effect.
    ''' </summary>
    Private Sub ButtonItem_ArrowLine_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonItem_ArrowLine.Click
        Dim frmdocument = Me.GetFormDocument
        If frmdocument Is Nothing Then
            Return
        End If
        resetButtonItem()
        Me.ButtonItem_ArrowLine.Checked = True

        If g_touchdivice Then
            ' 仮サーバーにWindowsがある場合 
            g_workmode = UserInteractiveWorkMode.MoveInkAnnotation
            frmdocument.PdfPageView1.WorkMode = UserInteractiveWorkMode.MoveInkAnnotation
        Else
            ' 端末がWindowsの場合            
            frmdocument.PdfPageView1.WorkMode = UserInteractiveWorkMode.MoveInkAnnotation
        End If
        frmdocument.PdfPageView1.Cursor = Cursors.Cross
        frmdocument.PdfPageView1.Focus()
    End Sub

    ''' <summary>
    ''' The text-tool cursor is built once from the icon resource and reused on later clicks. The
    ''' icon is kept alongside it because the cursor is built from the icon's handle.
    ''' </summary>
    Private textToolCursorIcon As Icon
    Private textToolCursor As Cursor

    ''' <summary>
    ''' g_workmode is not set here, so it stays Default from resetButtonItem.
    ''' </summary>
    Private Sub ButtonItem_Text_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonItem_Text.Click
        Dim frmdocument = Me.GetFormDocument
        If frmdocument Is Nothing Then
            Return
        End If
        resetButtonItem()
        Me.ButtonItem_Text.Checked = True
        frmdocument.PdfPageView1.WorkMode = UserInteractiveWorkMode.MoveFreeTextAnnotation
        If textToolCursor Is Nothing Then
            textToolCursorIcon = My.Resources.Icon2
            textToolCursor = New Cursor(textToolCursorIcon.Handle)
        End If
        frmdocument.PdfPageView1.Cursor = textToolCursor
        frmdocument.PdfPageView1.Focus()
        LabelItem_Status.Text = My.Resources.STATUS_WORKTEXT
    End Sub


    ''' <summary>
    ''' program_change is held True while the page controls are updated and cleared afterwards.
    ''' PageNumber is zero-based, so index 2 shows "3" next to " / 10" for a 10-page document.
    ''' </summary>
    Public Sub ButtonItem_Left_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonItem_Left.Click
        Dim frmdocument = Me.GetFormDocument
        If frmdocument Is Nothing Then
            Return
        End If
        program_change = True
        frmdocument.PdfPageView1.GoToPrevPage()
        frmdocument.PdfPageView1.EnsurePageVisible(frmdocument.PdfPageView1.PageNumber)
        Me.LabelItem_TotalPage.Text = " / " & frmdocument.PdfDocument1.PageCount
        Me.TextBoxItem_currpage.Text = frmdocument.PdfPageView1.PageNumber + 1
        Me.ButtonItem_Left.Checked = False
        program_change = False
    End Sub

    ''' <summary>
    ''' Mirrors ButtonItem_Left_Click, moving forward one page and refreshing the same page
    ''' controls.
    ''' </summary>
    Public Sub ButtonItem_Right_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonItem_Right.Click
        Dim frmdocument = Me.GetFormDocument
        If frmdocument Is Nothing Then
            Return
        End If

        program_change = True
        frmdocument.PdfPageView1.GoToNextPage()
        frmdocument.PdfPageView1.EnsurePageVisible(frmdocument.PdfPageView1.PageNumber)
        Me.LabelItem_TotalPage.Text = " / " & frmdocument.PdfDocument1.PageCount
        Me.TextBoxItem_currpage.Text = frmdocument.PdfPageView1.PageNumber + 1
        Me.ButtonItem_Right.Checked = False
        program_change = False
    End Sub
    ''' <summary>
    ''' The picker opens just below the ribbon, centered on the cursor and shifted 50 pixels right.
    ''' For a cursor at x 400 and a 200-wide dialog, Left is 350. On OK the fill color is stored as
    ''' six hex digits, with RGB(255,255,0) giving "FFFF00". The highlight icon is redrawn at 1.5
    ''' scale only when dpiSaclae is exactly 1.5, otherwise at 1.
    ''' </summary>
    Private Sub Panel_BackColor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Panel_BackColor.Click
        Dim pos As POINTAPI
        GetCursorPos(pos)
        Dim colorPicker As New FormColorPicker
        colorPicker.Top = Me.MetroShell1.Height + 10
        colorPicker.Left = (pos.x - colorPicker.Width / 2) + 50
        colorPicker.pnl = Me.Panel_BackColor
        colorPicker.Text = My.Resources.COLORPICKER_FILL_TITLE
        If colorPicker.ShowDialog(Me) = DialogResult.OK Then
            g_Default_Highlight_Color = String.Format("{0:X2}{1:X2}{2:X2}", Me.Panel_BackColor.Style.BackColor1.Color.R, Me.Panel_BackColor.Style.BackColor1.Color.G, Me.Panel_BackColor.Style.BackColor1.Color.B)

            Dim scaleRatio As Single = 1
            If Me.dpiSaclae = 1.5 Then
                scaleRatio = Me.dpiSaclae
            End If
            Me.ButtonItem_HieghLight.Image = createIconHieghLight(Me.Panel_BackColor.Style.BackColor1.Color, scaleRatio)
        End If
        ' This runs even when the dialog is cancelled, re-applying the panel's current color to
        ' the open document's highlight default.
        Dim frmdocument = Me.GetFormDocument
        If frmdocument Is Nothing Then
            Return
        End If
        frmdocument.PdfPageView1.DefaultHighlightAnnotationColor = Me.Panel_BackColor.Style.BackColor1.Color

    End Sub


    ''' <summary>
    ''' Same placement as the fill picker, without the 50-pixel shift. On OK only the hex string
    ''' g_Default_Text_Color is updated. The page view is not changed here.
    ''' </summary>
    Private Sub Panel_TextColor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Panel_TextColor.Click
        Dim pos As POINTAPI
        GetCursorPos(pos)
        Dim colorPicker As New FormColorPicker
        colorPicker.Top = Me.MetroShell1.Height + 10
        colorPicker.Left = (pos.x - colorPicker.Width / 2)
        colorPicker.pnl = Me.Panel_TextColor
        colorPicker.Text = My.Resources.COLORPICKER_TEXT_TITLE

        If colorPicker.ShowDialog(Me) = DialogResult.OK Then
            g_Default_Text_Color = String.Format("{0:X2}{1:X2}{2:X2}", Me.Panel_TextColor.Style.BackColor1.Color.R, Me.Panel_TextColor.Style.BackColor1.Color.G, Me.Panel_TextColor.Style.BackColor1.Color.B)
        End If
    End Sub

End Class
