Imports System.IO
Imports System.Windows.Forms
Imports System.Xml
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Collections.Specialized
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Metro
Imports System.Threading

Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Imports O2S.Components.PDF4NET
Imports O2S.Components.PDF4NET.FDF
Imports O2S.Components.PDF4NET.Annotations
Imports O2S.Components.PDF4NET.Annotations.Collections
Imports O2S.Components.PDF4NET.Graphics
Imports O2S.Components.PDF4NET.Graphics.Colors
Imports O2S.Components.PDF4NET.Graphics.Fonts
Imports O2S.Components.PDF4NET.InteractiveForms
Imports O2S.Components.PDF4NET.InteractiveForms.Fields
Imports O2S.Components.PDF4NET.Layers
Imports O2S.Components.PDF4NET.PageElements
Imports O2S.Components.PDF4NET.Xfa
Imports O2S.Components.PDF4NET.Xmp
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDFRender4NET

Imports Xceed.Compression
Imports Xceed.Compression.Formats
Imports Xceed.FileSystem
Imports Xceed.Zip

Imports System.Web.HttpUtility
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Threading.Thread


Partial Public Class Form1
    Inherits MetroAppForm

    ''' <summary>
    ''' Handles one incoming remote-control line and applies it to this main form, its MDI document
    ''' windows and the optional full-screen, message and file-show windows. It first saves the
    ''' active document's note text for the current page. When type is 1, it splits the line on
    ''' commas, reads the command name from the first field and checks the room and group fields,
    ''' whose positions differ per command. It then runs the single matching branch, often after
    ''' switching the active document with change_ActiveDocuemnt; annotation and polling commands go
    ''' to Process_* helpers. When type is -1, it waits half a second and exits the application.
    ''' </summary>
    Private Sub SetData(type As Integer, str As String)
        Dim form As FormDocument
        Dim Doc_No As Integer
        Dim fd As System.Windows.Forms.Form
        Dim msgs As String()
        Dim page As Integer
        Dim form2 As FormDocument
        Dim form3 As FormDocument

        ' Looks up the current document form; it can be Nothing when no document window is active.
        form = GetFormDocument()
        If (form Is Nothing) Then
            ' Runs only when an MDI child other than the minutes window is active. It counts the
            ' children in front of the first FormDocument and then asks GetFormDocument again.
            If (Not Me.ActiveMdiChild Is Nothing AndAlso Me.ActiveMdiChild.Name <> "FormMinutes") Then
                Doc_No = 0
                For Each fd In Me.MdiChildren
                    If fd.Name = "FormDocument" Then
                        Exit For
                    End If
                    Doc_No = Doc_No + 1
                Next
                form = GetFormDocument()
            End If
        Else
            ' Before a remote command can change the page, edits in the note box are copied into
            ' the per-page arrays indexed by the viewer's PageNumber. The creation stamp is set
            ' only the first time; the modified stamp is set on every change. Both use the
            ' "yyyy/MM/dd HH:mm:ss" format.
            If form.notes_text(form.PdfPageView1.PageNumber) <> form.RichTextBox1.Text Then
                form.notes_text(form.PdfPageView1.PageNumber) = form.RichTextBox1.Text
                If form.notes_creationDate(form.PdfPageView1.PageNumber) = "" Then
                    form.notes_creationDate(form.PdfPageView1.PageNumber) = Now.ToString("yyyy/MM/dd HH:mm:ss")
                End If
                form.notes_modifiedDate(form.PdfPageView1.PageNumber) = Now.ToString("yyyy/MM/dd HH:mm:ss")
            End If
        End If

        ' From here on the screen index is 0, so every screen lookup below uses
        ' Screen.AllScreens(0).
        Doc_No = 0

        ' Type 1 carries a command line. Any other type except -1 only gets the note save above.
        If (type = 1) Then
            ' Fields are separated by commas. Free text travels Base64-encoded (through
            ' DecodeBase64), and that alphabet has no comma, so the text survives the split. A
            ' field index beyond the array length throws.
            msgs = str.Split(",")

            ' Logs the command name with a millisecond timestamp for tracing the order of received
            ' messages.
            Trace.WriteLine(Date.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") + " recv=" + msgs(0))

            ' Fields for "start": left, top, width, height, room. The status label is updated
            ' before the room check, so it changes even when the room does not match.
            If msgs(0) = "start" Then
                LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_ACTION + msgs(0)
                If msgs(5) <> my_room Then
                    Exit Sub
                End If
                ' Left and Top are assigned without range checks. Width and Height are applied
                ' only when they fit the working area of screen 0. For example,
                ' "start,10,20,1280,720,R1" on a 1920x1040 working area sets all four values,
                ' while a height of 1200 would leave Height unchanged.
                Me.Left = msgs(1)
                Me.Top = msgs(2)
                If Screen.AllScreens(Doc_No).WorkingArea.Width >= CInt(msgs(3)) Then
                    Me.Width = msgs(3)
                End If
                If Screen.AllScreens(Doc_No).WorkingArea.Height >= CInt(msgs(4)) Then
                    Me.Height = msgs(4)
                End If
            End If

            ' Fields: page, document id, room, group. Every branch uses the same filter: the room
            ' must equal my_room, and an empty group field means every group, otherwise it must
            ' equal g_group. VB's And evaluates both sides, which is harmless here because both
            ' are string comparisons.
            If msgs(0) = "control-page" Then
                If (msgs(3) <> my_room) Then
                    Exit Sub
                End If
                If (msgs(4) <> "" And msgs(4) <> g_group) Then
                    Exit Sub
                End If

                msg_rec = True

                LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_ACTION + msgs(0) + " " + msgs(1) + " " + msgs(2)

                ' Makes the named document active and returns its form. Nothing means the id was
                ' not found, so the command is reported as invalid and ignored.
                form = change_ActiveDocuemnt(msgs(2))
                If (form Is Nothing) Then
                    LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_INVALID + msgs(0)
                    Exit Sub
                End If

                ' SharedPageCount is called with the raw page field before the viewer moves to
                ' that page.
                SharedPageCount(form, msgs(1))

                ' Implicit string-to-Integer conversion: a non-numeric page field throws here.
                page = msgs(1)
                If (Not form Is Nothing) Then
                    form.PdfPageView1.PageNumber = page
                    form.PdfPageView1.EnsurePageVisible(form.PdfPageView1.PageNumber)
                End If
                ' The full-screen viewer follows only while it is still attached to a document
                ' form through newForm.
                If Not full Is Nothing Then
                    If Not full.newForm Is Nothing Then
                        full.PdfPageView1.PageNumber = form.PdfPageView1.PageNumber
                    End If
                End If
            End If

            ' Fields: room, group. Steps the document form and the full-screen viewer by one page
            ' each, independently, rather than copying one page number to the other.
            If msgs(0) = "control-next" Then
                If (msgs(1) <> my_room) Then
                    Exit Sub
                End If
                If (msgs(2) <> "" And msgs(2) <> g_group) Then
                    Exit Sub
                End If

                msg_rec = True

                LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_ACTION + msgs(0) + " " + msgs(1) + " " + msgs(2)

                ' form is the one found by GetFormDocument at the top, because this command does
                ' not name a document.
                If (Not form Is Nothing) Then
                    form.PdfPageView1.GoToNextPage()
                End If
                If Not full Is Nothing Then
                    If Not full.newForm Is Nothing Then
                        full.PdfPageView1.GoToNextPage()
                    End If
                End If
            End If
            ' Mirror of control-next that steps one page back, with the same room and group
            ' fields.
            If msgs(0) = "control-prev" Then
                If (msgs(1) <> my_room) Then
                    Exit Sub
                End If
                If (msgs(2) <> "" And msgs(2) <> g_group) Then
                    Exit Sub
                End If
                msg_rec = True

                LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_ACTION + msgs(0) + " " + msgs(1) + " " + msgs(2)

                If (Not form Is Nothing) Then
                    form.PdfPageView1.GoToPrevPage()

                End If
                If Not full Is Nothing Then
                    If Not full.newForm Is Nothing Then
                        full.PdfPageView1.GoToPrevPage()
                    End If
                End If
            End If
            ' Fields: document id, room, group. The only effect is switching the active document;
            ' there is no invalid-document check here.
            If msgs(0) = "control-tab" Then
                If (msgs(2) <> my_room) Then
                    Exit Sub
                End If
                If (msgs(3) <> "" And msgs(3) <> g_group) Then
                    Exit Sub
                End If

                LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_ACTION + msgs(0) + " " + msgs(1)

                form2 = change_ActiveDocuemnt(msgs(1))
            End If

            ' Fields: mode, document id, room, group. Mode 3 sets FitHeight directly. Modes 2 and
            ' 1 reuse the toolbar click handlers, passing Nothing as event arguments, so the
            ' result matches a local click. Any other mode changes nothing.
            If msgs(0) = "control-zoommode" Then
                If (msgs(3) <> my_room) Then
                    Exit Sub
                End If
                If (msgs(4) <> "" And msgs(4) <> g_group) Then
                    Exit Sub
                End If

                LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_ACTION + msgs(0) + " " + msgs(1)

                form = change_ActiveDocuemnt(msgs(2))
                If (form Is Nothing) Then
                    LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_INVALID + msgs(0)
                    Exit Sub
                End If

                If CInt(msgs(1)) = 3 Then
                    form.PdfPageView1.ZoomMode = PDFZoomMode.FitHeight
                End If
                If CInt(msgs(1)) = 2 Then
                    ButtonItem_Layout1_Click(ButtonItem_Layout1, Nothing)
                End If
                If CInt(msgs(1)) = 1 Then
                    ButtonItem_PageLayout_Click(ButtonItem_PageLayout, Nothing)
                End If

            End If

            ' Fields: document id, room, group. A new borderless FormFull is built each time and
            ' sized to the bounds of screen 0.
            If msgs(0) = "control-fullscreen" Then
                If (msgs(2) <> my_room) Then
                    Exit Sub
                End If
                If (msgs(3) <> "" And msgs(3) <> g_group) Then
                    Exit Sub
                End If

                LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_ACTION + msgs(0) + " " + msgs(1)

                form = change_ActiveDocuemnt(msgs(1))
                If (form Is Nothing) Then
                    LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_INVALID + msgs(0)
                    Exit Sub
                End If

                full = New FormFull
                full.frmForm1 = Me
                full.Screen_No = Doc_No
                full.WindowState = FormWindowState.Normal
                full.FormBorderStyle = FormBorderStyle.None
                ' Bounds already covers position and size. The following four assignments set the
                ' same values again one by one.
                full.Bounds = Screen.AllScreens(Doc_No).Bounds
                full.Top = Screen.AllScreens(Doc_No).Bounds.Top
                full.Left = Screen.AllScreens(Doc_No).Bounds.Left
                full.Height = Screen.AllScreens(Doc_No).Bounds.Height
                full.Width = Screen.AllScreens(Doc_No).Bounds.Width
                full.newForm = form
                ' The full-screen view shows the same PdfDocument1 object as the document form,
                ' not a separate copy, and opens on the form's current page.
                full.PdfPageView1.Document = form.PdfDocument1
                full.PdfPageView1.ZoomMode = PDFZoomMode.FitPage
                full.PdfPageView1.PageDisplayLayout = PDFPageDisplayLayout.OneColumn
                full.PdfPageView1.PageNumber = form.PdfPageView1.PageNumber
                full.PdfPageView1.WorkMode = UserInteractiveWorkMode.Hand
                full.PdfPageView1.RenderingProgressDisplay = PDFRenderingProgressDisplayMode.Default
                ' Rendered pages are not cached in the full-screen view.
                full.PdfPageView1.CacheRenderedPages = False
                ' Show(Me) makes the main form the owner, so the full-screen window stays in front
                ' of it.
                full.Show(Me)
                full.Activate()
            End If

            ' Fields: room, group. Clearing Document before Close and Dispose detaches the shared
            ' PdfDocument1 from the viewer being destroyed, while the document form keeps using
            ' it. full is then set to Nothing so the Is Nothing checks elsewhere see that no
            ' full-screen view exists.
            If msgs(0) = "control-normalscreen" Then
                If (msgs(1) <> my_room) Then
                    Exit Sub
                End If
                If (msgs(2) <> "" And msgs(2) <> g_group) Then
                    Exit Sub
                End If

                LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_ACTION + msgs(0)

                If Not full Is Nothing Then
                    full.PdfPageView1.Document = Nothing
                    full.Close()
                    full.Dispose()

                    full = Nothing
                End If
            End If

            ' Fields: room, group. If the active window is a shared white page (its file name ends
            ' with "_whiteshare.pdf"), the command is ignored and sync stays on.
            If msgs(0) = "control-syncoff" Then
                If (msgs(1) <> my_room) Then
                    Exit Sub
                End If
                If (msgs(2) <> "" And msgs(2) <> g_group) Then
                    Exit Sub
                End If

                LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_ACTION + msgs(0)

                fd = Me.ActiveMdiChild

                If (fd IsNot Nothing AndAlso fd.Name = "FormDocument") Then
                    form = Me.ActiveMdiChild
                    If (Not form Is Nothing) Then
                        If form.FileName.EndsWith("_whiteshare.pdf") Then
                            Exit Sub
                        End If
                    End If
                End If

                ' Only for server type 2 at version 2 or later: reports sync-off through
                ' RestViewer.php. The user, course and room ids are wrapped in XML by MakeRestXML
                ' and posted as the "xml" form field.
                If (g_servertype = 2 And g_serverversion >= 2) Then
                    Dim postData As NameValueCollection
                    Dim ret As String
                    Dim url As String
                    Dim dic As NameValueCollection

                    url = server_URL + "/RestViewer.php?mode=syncoff"
                    postData = New NameValueCollection
                    dic = New NameValueCollection
                    dic.Add("UserID", g_iesUserID)
                    dic.Add("CourseID", g_courseid)
                    dic.Add("RoomID", my_room)
                    postData.Add("xml", MakeRestXML(dic))
                    ret = HTTPSend_PostData(url, postData, -1)
                    Trace.WriteLine(Date.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") + " " + "同期Off ")

                    If Not ret Is Nothing Then
                        If ret <> "" Then
                        End If
                    End If
                End If

                MetroShell1.RecalcLayout()
                ' program_change is held True only while the sync button is switched off in code,
                ' and is reset once the image has been swapped.
                program_change = True
                ButtonItem_Sync.Checked = False
                'ButtonItem-Sync.Checkedがイベントが発生する
                g_syncmode = False
                ' The icon variant depends on the DPI scale: exactly 1.5 selects the _15 image,
                ' and any other scale selects the default one.
                If dpiSaclae = 1.5 Then
                    ButtonItem_Sync.Image = My.Resources.sinchronize_26_15
                Else
                    ButtonItem_Sync.Image = My.Resources.sinchronize_26
                End If
                program_change = False
            End If

            ' Fields: room, group. Clears the lock password and shows the page view again in every
            ' open document window.
            If msgs(0) = "control-lockoff" Then
                If (msgs(1) <> my_room) Then
                    Exit Sub
                End If
                If (msgs(2) <> "" And msgs(2) <> g_group) Then
                    Exit Sub
                End If

                g_lockpass = ""
                For Each form3 In Me.MdiChildren.OfType(Of FormDocument)()
                    form3.PdfPageView1.Visible = True
                Next
                LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_ACTION + msgs(0)
            End If

            ' Fields: Base64 password, room, group. Stores the decoded password, hides the page
            ' view in every document window, and opens a FormLock owned by this form.
            If msgs(0) = "control-lockon" Then
                If (msgs(2) <> my_room) Then
                    Exit Sub
                End If
                If (msgs(3) <> "" And msgs(3) <> g_group) Then
                    Exit Sub
                End If

                g_lockpass = DecodeBase64(msgs(1))
                For Each form3 In Me.MdiChildren.OfType(Of FormDocument)()
                    form3.PdfPageView1.Visible = False
                Next
                Dim lk As FormLock
                lk = New FormLock()
                lk.frmForm1 = Me
                lk.Show(Me)

                LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_ACTION + msgs(0)

            End If

            ' Fields: room, group. Loads the additional document through AddtionalDocument_Load,
            ' then reports the command.
            If msgs(0) = "control-add-document" Then
                If (msgs(1) <> my_room) Then
                    Exit Sub
                End If
                If (msgs(2) <> "" And msgs(2) <> g_group) Then
                    Exit Sub
                End If

                AddtionalDocument_Load()
                LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_ACTION + msgs(0)
            End If

            ' Fields: room, group. Runs the white-page button handler with ButtonItem_NewSharePage
            ' as the sender, as if that button had been clicked.
            If msgs(0) = "control-shared-whitepage" Then
                If (msgs(1) <> my_room) Then
                    Exit Sub
                End If
                If (msgs(2) <> "" And msgs(2) <> g_group) Then
                    Exit Sub
                End If

                ButtonItem_NewWhitePage_Click(ButtonItem_NewSharePage, Nothing)
                LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_ACTION + msgs(0)
            End If

            ' Fields: x, y, document id, room, group. The offsets are negated for ScrollPosition,
            ' so "control-scroll,120,300,D1,R1," yields Point(-120,-300). Refresh repaints at
            ' once.
            If msgs(0) = "control-scroll" Then
                If (msgs(4) <> my_room) Then
                    Exit Sub
                End If
                If (msgs(5) <> "" And msgs(5) <> g_group) Then
                    Exit Sub
                End If

                LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_ACTION + msgs(0) + " " + msgs(1) + " " + msgs(2)

                form = change_ActiveDocuemnt(msgs(3))
                If (form Is Nothing) Then
                    LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_INVALID + msgs(0)
                    Exit Sub
                End If

                form.PdfPageView1.ScrollPosition = New Point(-CInt(msgs(1)), -CInt(msgs(2)))
                form.PdfPageView1.Refresh()
            End If

            ' Fields: Base64 admin name, page, document id, room, group. Moves to the page, then
            ' clears only that page's freehand strokes.
            If msgs(0) = "control-allclear" Then
                If (msgs(4) <> my_room) Then
                    Exit Sub
                End If
                If (msgs(5) <> "" And msgs(5) <> g_group) Then
                    Exit Sub
                End If

                form = change_ActiveDocuemnt(msgs(3))
                If (form Is Nothing) Then
                    LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_INVALID + msgs(0)
                    Exit Sub
                End If
                g_adminname = DecodeBase64(msgs(1))
                form.PdfPageView1.PageNumber = msgs(2)

                ' The stroke, width and color lists are parallel, one entry per stroke, so all
                ' three are replaced together to keep them aligned. The guards skip pages with no
                ' list or an empty one, and only then is the view invalidated.
                If Not form.page_Brush Is Nothing Then
                    If Not form.page_Brush(form.PdfPageView1.PageNumber) Is Nothing Then
                        If form.page_Brush(form.PdfPageView1.PageNumber).Count > 0 Then
                            form.page_Brush(form.PdfPageView1.PageNumber) = New ArrayList
                            form.page_Brush_LineWidth(form.PdfPageView1.PageNumber) = New ArrayList
                            form.page_Brush_Color(form.PdfPageView1.PageNumber) = New ArrayList
                            form.PdfPageView1.Invalidate()
                        End If
                    End If
                End If

                LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_ACTION + msgs(0) + " " + g_adminname
                ' Resets the form's admin_annotation flag, then moves the full-screen view to the
                ' same page and repaints it.
                form.admin_annotation = False
                If Not full Is Nothing Then
                    If Not full.newForm Is Nothing Then
                        full.PdfPageView1.PageNumber = form.PdfPageView1.PageNumber
                        full.PdfPageView1.Refresh()
                    End If
                End If
            End If

            ' Fields: Base64 text, room, group. Shows the text in a new FormMessage stamped with
            ' the current time, then starts its timer.
            If msgs(0) = "control-msg" Then
                Dim cumsg As String
                If (msgs(2) <> my_room) Then
                    Exit Sub
                End If
                If (msgs(3) <> "" And msgs(3) <> g_group) Then
                    Exit Sub
                End If

                cumsg = DecodeBase64(msgs(1))
                LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_ACTION + msgs(0)
                Dim fm As FormMessage
                fm = New FormMessage
                fm.TextBox1.Text = cumsg
                fm.Label1.Text = Now()
                fm.Show(Me)
                ' Centers the window on the working area of screen 0. For example, a working area
                ' 1920 wide at left 0 and a form 400 wide give Left = 0 + 960 - 200 = 760. The
                ' position is set after Show, so the form's size is already known.
                fm.Left = Screen.AllScreens(Doc_No).WorkingArea.Left + (Screen.AllScreens(Doc_No).WorkingArea.Width / 2 - fm.Width / 2)
                fm.Top = Screen.AllScreens(Doc_No).WorkingArea.Top + (Screen.AllScreens(Doc_No).WorkingArea.Height / 2 - fm.Height / 2)
                fm.Timer1.Enabled = True
            End If

            ' Fields: Base64 title, Base64 text, name, optional screen mode, room, group. Line
            ' breaks are stripped from the name and the mode.
            If msgs(0) = "control-admin-msg" Then
                Dim name As String
                Dim ttl As String
                Dim inputmsg As String
                Dim screenmode As String
                If (msgs(5) <> my_room) Then
                    Exit Sub
                End If
                If (msgs(6) <> "" And msgs(6) <> g_group) Then
                    Exit Sub
                End If
                ttl = DecodeBase64(msgs(1))
                inputmsg = DecodeBase64(msgs(2))
                name = msgs(3).Replace(vbCrLf, "")
                If (msgs.Length > 4) Then
                    screenmode = msgs(4).Replace(vbCrLf, "")
                Else
                    screenmode = ""
                End If
                LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_ACTION + msgs(0)
                ' A single FormPostMsg is reused. It is rebuilt when the reference is Nothing or
                ' when PostMsg_init_flag is 0, and loadMessage runs before the first Show.
                If (PostMsg Is Nothing) Or (PostMsg_init_flag = 0) Then
                    PostMsg = New FormPostMsg
                    PostMsg.frmForm1 = Me
                    PostMsg_init_flag = 1
                    PostMsg.loadMessage()
                    PostMsg.Show(Me)
                End If
                Dim cnt_screen As Integer
                cnt_screen = 0
                ' Centers the window on screen 0's working area: the left and top come from
                ' cnt_screen and the width and height from Doc_No, both 0 here.
                PostMsg.Left = Screen.AllScreens(cnt_screen).WorkingArea.Left + (Screen.AllScreens(Doc_No).WorkingArea.Width / 2 - PostMsg.Width / 2)
                PostMsg.Top = Screen.AllScreens(cnt_screen).WorkingArea.Top + (Screen.AllScreens(Doc_No).WorkingArea.Height / 2 - PostMsg.Height / 2)
                ' Lets pending window messages run so a newly shown message window is laid out
                ' before its content is set.
                Application.DoEvents()
                PostMsg.setPostMessage(ttl, inputmsg, name, screenmode)
            End If

            ' Fields: field 2 Base64 title, field 3 Base64 text, field 4 name, optional field 5
            ' screen mode. Unlike most commands, no room or group check is made, and field 1 is
            ' not read.
            If msgs(0) = "control-to-msg" Then
                Dim cutitle As String
                Dim cumsg As String
                Dim name As String
                Dim screenmode As String
                cutitle = DecodeBase64(msgs(2))
                cumsg = DecodeBase64(msgs(3))
                name = msgs(4).Replace(vbCrLf, "")
                If (msgs.Length > 5) Then
                    screenmode = msgs(5).Replace(vbCrLf, "")
                Else
                    screenmode = ""
                End If
                LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_ACTION + msgs(0)
                If (PostMsg Is Nothing) Or (PostMsg_init_flag = 0) Then
                    PostMsg = New FormPostMsg
                    PostMsg.frmForm1 = Me
                    PostMsg_init_flag = 1
                    PostMsg.loadMessage()
                    PostMsg.Show(Me)
                End If
                Application.DoEvents()
                PostMsg.setPostMessage(cutitle, cumsg, name, screenmode)
            End If

            ' Fields: Base64 text, document id, page, room, group. Moves to the page only if it
            ' differs, appends the text on a new line (or sets it when the box is empty), then
            ' calls Document_Change with True for that form.
            If msgs(0) = "note_text" Then
                If (msgs(4) <> my_room) Then
                    Exit Sub
                End If
                If (msgs(5) <> "" And msgs(5) <> g_group) Then
                    Exit Sub
                End If

                LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_ACTION + msgs(0)
                form = change_ActiveDocuemnt(msgs(2))
                If (form Is Nothing) Then
                    LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_INVALID + msgs(0)
                    Exit Sub
                End If

                If form.PdfPageView1.PageNumber <> CInt(msgs(3)) Then
                    form.PdfPageView1.PageNumber = msgs(3)
                    form.PdfPageView1.EnsurePageVisible(form.PdfPageView1.PageNumber)
                End If
                If form.RichTextBox1.Text <> "" Then
                    form.RichTextBox1.Text = String.Concat(form.RichTextBox1.Text, vbCrLf, DecodeBase64(msgs(1)))
                Else
                    form.RichTextBox1.Text = DecodeBase64(msgs(1))
                End If

                Document_Change(True, form)
            End If

            ' Same fields as note_text, except that field 1 is a URL. The text is downloaded
            ' rather than carried in the message.
            If msgs(0) = "note_text_s" Then
                If (msgs(4) <> my_room) Then
                    Exit Sub
                End If
                If (msgs(5) <> "" And msgs(5) <> g_group) Then
                    Exit Sub
                End If

                LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_ACTION + msgs(0)
                form = change_ActiveDocuemnt(msgs(2))
                If (form Is Nothing) Then
                    LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_INVALID + msgs(0)
                    Exit Sub
                End If

                If (form.PdfPageView1.PageNumber <> CInt(msgs(3))) Then
                    form.PdfPageView1.PageNumber = msgs(3)
                End If


                Dim url As String
                url = msgs(1)

                Dim wc As WebClient
                wc = New WebClient
                ' The proxy rule used for every download here: when g_ProxySetting is False the
                ' configured g_Proxy is used, otherwise the system default proxy.
                If (Not g_ProxySetting) Then
                    wc.Proxy = g_Proxy
                Else
                    wc.Proxy = System.Net.WebRequest.DefaultWebProxy
                End If

                ' Requests the Japanese language when no locale is configured; otherwise the
                ' configured locale is sent.
                If (g_Locale = "") Then
                    wc.Headers.Add("Accept-Language", "ja")
                Else
                    wc.Headers.Add("Accept-Language", g_Locale)
                End If
                Dim postData As NameValueCollection
                postData = New NameValueCollection

                Dim html As Byte()
                ' Blocking download on the UI thread. A network error raises here and leaves the
                ' note box unchanged.
                html = wc.DownloadData(url)
                wc.Dispose()

                Dim str2 As String
                ' The response body is read as UTF-8 text, and that text is then Base64-decoded to
                ' get the note.
                str2 = DecodeBase64(System.Text.Encoding.UTF8.GetString(html))

                If form.RichTextBox1.Text <> "" Then
                    form.RichTextBox1.Text = String.Concat(form.RichTextBox1.Text, vbCrLf, str2)
                Else
                    form.RichTextBox1.Text = str2
                End If
            End If

            ' view-tab, view-note and view-pdf all take the fields document id, room, group. Each
            ' only switches to the named document, reporting it as invalid if missing.
            If msgs(0) = "view-tab" Then
                If (msgs(2) <> my_room) Then
                    Exit Sub
                End If
                If (msgs(3) <> "" And msgs(3) <> g_group) Then
                    Exit Sub
                End If

                LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_ACTION + msgs(0)

                form = change_ActiveDocuemnt(msgs(1))
                If (form Is Nothing) Then
                    LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_INVALID + msgs(0)
                    Exit Sub
                End If
            End If
            If msgs(0) = "view-note" Then
                If (msgs(2) <> my_room) Then
                    Exit Sub
                End If
                If (msgs(3) <> "" And msgs(3) <> g_group) Then
                    Exit Sub
                End If
                LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_ACTION + msgs(0)

                form = change_ActiveDocuemnt(msgs(1))
                If (form Is Nothing) Then
                    LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_INVALID + msgs(0)
                    Exit Sub
                End If
            End If
            If msgs(0) = "view-pdf" Then
                If (msgs(2) <> my_room) Then
                    Exit Sub
                End If
                If (msgs(3) <> "" And msgs(3) <> g_group) Then
                    Exit Sub
                End If

                LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_ACTION + msgs(0)

                form = change_ActiveDocuemnt(msgs(1))
                If (form Is Nothing) Then
                    LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_INVALID + msgs(0)
                    Exit Sub
                End If
            End If

            ' Fields: document id, room, group. Switches the document, then applies the
            ' single-page layout through the same handler as the toolbar button.
            If msgs(0) = "layout_singlepage" Then
                If (msgs(2) <> my_room) Then
                    Exit Sub
                End If
                If (msgs(3) <> "" And msgs(3) <> g_group) Then
                    Exit Sub
                End If

                LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_ACTION + msgs(0)

                form = change_ActiveDocuemnt(msgs(1))
                If (form Is Nothing) Then
                    LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_INVALID + msgs(0)
                    Exit Sub
                End If
                ButtonItem_Layout1_Click(ButtonItem_Layout1, Nothing)

            End If
            ' Same fields as layout_singlepage; applies the two-column layout through the Layout2
            ' button handler.
            If msgs(0) = "layout_twocolumnleft" Then
                If (msgs(2) <> my_room) Then
                    Exit Sub
                End If
                If (msgs(3) <> "" And msgs(3) <> g_group) Then
                    Exit Sub
                End If

                LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_ACTION + msgs(0)

                form = change_ActiveDocuemnt(msgs(1))
                If (form Is Nothing) Then
                    LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_INVALID + msgs(0)
                    Exit Sub
                End If
                ButtonItem_Layout2_Click(ButtonItem_Layout2, Nothing)

            End If

            ' Fields: x, y, page, document id, room, group. The x and y values are in PDF page
            ' units.
            If msgs(0) = "control-pointer-set" Then
                Dim newpage As Integer
                Dim pp As PDFPoint
                Dim pt As Point
                If (msgs(5) <> my_room) Then
                    Exit Sub
                End If
                If (msgs(6) <> "" And msgs(6) <> g_group) Then
                    Exit Sub
                End If
                LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_ACTION + msgs(0) + " " + msgs(1) + " " + msgs(2)

                form = change_ActiveDocuemnt(msgs(4))
                If (form Is Nothing) Then
                    LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_INVALID + msgs(0)
                    Exit Sub
                End If

                ' Loads the target page's saved note into the note box before the page changes.
                ' The page box shows newpage + 1, so a zero-based page 0 appears as "1".
                newpage = msgs(3)
                If (Not form Is Nothing) Then
                    form.RichTextBox1.Text = (form.notes_text(newpage))
                    TextBoxItem_currpage.Text = newpage + 1
                    form.PdfPageView1.PageNumber = newpage
                    form.PdfPageView1.EnsurePageVisible(form.PdfPageView1.PageNumber)
                    ' The pointer image is created once per form and added as a child of the page
                    ' view, so its Left and Top are measured in view coordinates. Later calls only
                    ' move it.
                    If form.pointerimg Is Nothing Then
                        form.pointerimg = New PictureBox
                        form.pointerimg.SizeMode = PictureBoxSizeMode.StretchImage
                        form.pointerimg.Image = My.Resources.Pointing
                        form.pointerimg.Width = 43
                        form.pointerimg.Height = 50
                        form.pointerimg.BackColor = Color.Transparent
                        form.PdfPageView1.Controls.Add(form.pointerimg)
                    End If
                    pp = New PDFPoint
                    ' For pages rotated 0 or 180, y is flipped against the page height, because
                    ' PDF y grows upward. For example, height 842 and y 100 give Y 742. For 90 and
                    ' 270, x and y are swapped with no flip.
                    If form.PdfDocument1.Pages(form.PdfPageView1.PageNumber).Rotation = PDFPageRotation.Rotate0 Or form.PdfDocument1.Pages(form.PdfPageView1.PageNumber).Rotation = PDFPageRotation.Rotate180 Then
                        pp.X = msgs(1)
                        pp.Y = form.PdfDocument1.Pages(form.PdfPageView1.PageNumber).Height - msgs(2)
                    Else
                        pp.Y = msgs(1)
                        pp.X = msgs(2)
                    End If
                    ' The image's top-left corner is placed on the converted point, not centered
                    ' on it.
                    pt = form.PdfPageView1.ConvertPDFPointToScreenPoint(pp)
                    form.pointerimg.Left = pt.X
                    form.pointerimg.Top = pt.Y
                End If
                ' The full-screen view gets its own lazily created pointer, computed the same way
                ' against that view's conversion. Here there is no newForm check.
                If Not full Is Nothing Then
                    full.PdfPageView1.PageNumber = newpage
                    If full.pointerimg Is Nothing Then
                        full.pointerimg = New PictureBox
                        full.pointerimg.SizeMode = PictureBoxSizeMode.StretchImage
                        full.pointerimg.Image = My.Resources.Pointing
                        full.pointerimg.Width = 43
                        full.pointerimg.Height = 50
                        full.pointerimg.BackColor = Color.Transparent
                        full.PdfPageView1.Controls.Add(full.pointerimg)
                    End If
                    pp = New PDFPoint
                    If form.PdfDocument1.Pages(full.PdfPageView1.PageNumber).Rotation = PDFPageRotation.Rotate0 Or form.PdfDocument1.Pages(form.PdfPageView1.PageNumber).Rotation = PDFPageRotation.Rotate180 Then
                        pp.X = msgs(1)
                        pp.Y = form.PdfDocument1.Pages(full.PdfPageView1.PageNumber).Height - msgs(2)
                    Else
                        pp.Y = msgs(1)
                        pp.X = msgs(2)
                    End If

                    pt = full.PdfPageView1.ConvertPDFPointToScreenPoint(pp)
                    full.pointerimg.Left = pt.X
                    full.pointerimg.Top = pt.Y
                End If
            End If
            ' Fields: page, document id, room, group. Loads the page's note and moves to that
            ' page, then removes the pointer through resetPointer on both the document form and
            ' the full-screen view.
            If msgs(0) = "control-pointer-reset" Then
                Dim newpage As Integer
                If (msgs(3) <> my_room) Then
                    Exit Sub
                End If
                If (msgs(4) <> "" And msgs(4) <> g_group) Then
                    Exit Sub
                End If
                LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_ACTION + msgs(0)

                form = change_ActiveDocuemnt(msgs(2))
                If (form Is Nothing) Then
                    LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_INVALID + msgs(0)
                    Exit Sub
                End If

                newpage = msgs(1)
                If (Not form Is Nothing) Then
                    form.RichTextBox1.Text = (form.notes_text(newpage))
                    TextBoxItem_currpage.Text = newpage + 1
                    form.PdfPageView1.PageNumber = newpage
                    form.PdfPageView1.EnsurePageVisible(form.PdfPageView1.PageNumber)
                    resetPointer(False, form)
                End If
                If Not full Is Nothing Then
                    full.PdfPageView1.PageNumber = newpage
                    full.resetPointer(True)
                End If
            End If

            ' Fields: image URL, room, group. A borderless FormFileShow covering screen 0 is
            ' created only when none exists or the old one was disposed; otherwise the existing
            ' one is reused.
            If msgs(0) = "annotation-showfile" Then
                If (msgs(2) <> my_room) Then
                    Exit Sub
                End If
                If (msgs(3) <> "" And msgs(3) <> g_group) Then
                    Exit Sub
                End If

                LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_ACTION + msgs(0)

                If (fileshow Is Nothing) OrElse (fileshow.IsDisposed) Then
                    fileshow = New FormFileShow
                    fileshow.Form1 = Me
                    fileshow.Screen_No = Doc_No
                    fileshow.WindowState = FormWindowState.Normal
                    fileshow.FormBorderStyle = FormBorderStyle.None
                    fileshow.Bounds = Screen.AllScreens(Doc_No).Bounds
                    fileshow.Top = Screen.AllScreens(Doc_No).Bounds.Top
                    fileshow.Left = Screen.AllScreens(Doc_No).Bounds.Left
                    fileshow.Height = Screen.AllScreens(Doc_No).Bounds.Height
                    fileshow.Width = Screen.AllScreens(Doc_No).Bounds.Width
                End If

                Dim uri As String
                uri = msgs(1)

                Dim res As HttpWebResponse
                Dim req As HttpWebRequest
                ' Fetches the image with the same proxy and Accept-Language rules as note_text_s.
                ' A failed request throws on the UI thread.
                req = CType(WebRequest.Create(uri), HttpWebRequest)
                If (Not g_ProxySetting) Then
                    req.Proxy = g_Proxy
                Else
                    req.Proxy = System.Net.WebRequest.DefaultWebProxy
                End If

                If (g_Locale = "") Then
                    req.Headers.Add("Accept-Language", "ja")
                Else
                    req.Headers.Add("Accept-Language", g_Locale)
                End If
                res = CType(req.GetResponse(), HttpWebResponse)
                Dim wfile As Image
                wfile = System.Drawing.Image.FromStream(res.GetResponseStream())
                res.Close()
                ' Scales the picture to the window height and keeps its aspect ratio, then centers
                ' it horizontally. For example, a 1920x1080 window and an 800x600 image give width
                ' 1080 * 800/600 = 1440 and left (1920 - 1440) / 2 = 240.
                fileshow.PictureBox1.Height = fileshow.Height
                fileshow.PictureBox1.Width = fileshow.Height * (wfile.Width / wfile.Height)
                fileshow.PictureBox1.Left = (fileshow.Width - fileshow.PictureBox1.Width) / 2
                fileshow.PictureBox1.Image = wfile
                fileshow.PictureBox1.SizeMode = PictureBoxSizeMode.StretchImage
                fileshow.Show()
            End If
            ' Fields: room, group. Closes and disposes the file-show window and clears the
            ' reference, so the next showfile builds a new one.
            If msgs(0) = "annotation-showend" Then
                If (msgs(2) <> my_room) Then
                    Exit Sub
                End If
                If (msgs(3) <> "" And msgs(3) <> g_group) Then
                    Exit Sub
                End If
                LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_ACTION + msgs(0)

                If Not (fileshow Is Nothing) Then
                    fileshow.Close()
                    fileshow.Dispose()
                    fileshow = Nothing
                End If
            End If

            ' The remaining commands go to Process_* helpers with the whole field array. form is
            ' still the one from GetFormDocument at the top, because only one command name can
            ' match and no earlier branch ran.
            If (msgs(0) = "pooling") Then
                Process_Pooling(form, msgs)
            End If


            If (msgs(0) = "pooling_response") Then
                Process_Pooling_Response(form, msgs)
            End If

            If (msgs(0) = "control-clear") Then
                Process_Control_Clear(form, msgs)
            End If

            If (msgs(0) = "annotation-move") Then
                Process_Annotation_Move(form, msgs)
            End If

            If (msgs(0) = "annotation-resize") Then
                Process_Annotation_Resize(form, msgs)
            End If

            If (msgs(0) = "annotation-paint") Then
                Process_Annotation_Paint(form, msgs)
            End If

            If (msgs(0) = "annotation-stamp") Then
                Process_Annotation_Stamp(form, msgs)
            End If

            If (msgs(0) = "annotation-stamp-modify") Then
                Process_Annotation_Stamp_Modify(form, msgs)
            End If

            If (msgs(0) = "annotation-ink") Then
                Process_Annotation_Ink(form, msgs)
            End If

            If (msgs(0) = "annotation-ink-file") Then
                Process_Annotation_Ink_file(form, msgs)
            End If

            If (msgs(0) = "annotation-ink-modify") Then
                Process_Annotation_Ink_Modify(form, msgs)
            End If

            If (msgs(0) = "annotation-rectangle") Then
                Process_Annotation_Rectangle(form, msgs)
            End If

            If (msgs(0) = "annotation-rectangle-modify") Then
                Process_Annotation_Rectangle_Modify(form, msgs)
            End If

            If (msgs(0) = "annotation-ellipse") Then
                Process_Annotation_Ellipse(form, msgs)
            End If

            If (msgs(0) = "annotation-ellipse-modify") Then
                Process_Annotation_Ellipse_Modify(form, msgs)
            End If

            If (msgs(0) = "annotation-highlight") Then
                Process_Annotation_Highlight(form, msgs)
            End If

            If (msgs(0) = "annotation-highlight-modify") Then
                Process_Annotation_Highlight_Modify(form, msgs)
            End If

            If (msgs(0) = "annotation-strikeout") Then
                Process_Annotation_Strikeout(form, msgs)
            End If

            If (msgs(0) = "annotation-strikeout-modify") Then
                Process_Annotation_Strikeout_Modify(form, msgs)
            End If

            If (msgs(0) = "annotation-underline") Then
                Process_Annotation_Underline(form, msgs)
            End If

            If (msgs(0) = "annotation-underline-modify") Then
                Process_Annotation_Underline_Modify(form, msgs)
            End If

            If (msgs(0) = "annotation-line") Then
                Process_Annotation_Line(form, msgs)
            End If

            If (msgs(0) = "annotation-line-modify") Then
                Process_Annotation_Line_Modify(form, msgs)
            End If

            If (msgs(0) = "annotation-text") Then
                Process_Annotation_Text(form, msgs)
            End If

            If (msgs(0) = "annotation-text-modify") Then
                Process_Annotation_Text_Modify(form, msgs)
            End If

            If (msgs(0) = "annotation-freetext") Then
                Process_Annotation_Freetext(form, msgs)
            End If

            If (msgs(0) = "annotation-freetext-modify") Then
                Process_Annotation_Freetext_Modify(form, msgs)
            End If

            If (msgs(0) = "annotation-squiggly") Then
                Process_Annotation_Squiggly(form, msgs)
            End If

            If (msgs(0) = "annotation-squiggly-modify") Then
                Process_Annotation_Squiggly_Modify(form, msgs)
            End If

            If (msgs(0) = "annotation-link") Then
                Process_Annotation_Link(form, msgs)
            End If

            If (msgs(0) = "annotation-link-modify") Then
                Process_Annotation_Link_Modify(form, msgs)
            End If

            If (msgs(0) = "annotation-fileattachment") Then
                Process_Annotation_Fileattachment(form, msgs)
            End If

            If (msgs(0) = "annotation-fileattachment-s") Then
                Process_Annotation_Fileattachment_s(form, msgs)
            End If

            If (msgs(0) = "annotation-fileattachment-modify") Then
                Process_Annotation_Fileattachment_Modify(form, msgs)
            End If


            If (msgs(0) = "annotation-picture") Then
                Process_Annotation_Picture(form, msgs)
            End If


            If (msgs(0) = "annotation-video") Then
                Process_Annotation_Video(form, msgs)
            End If

            If (msgs(0) = "annotation-file") Then
                Process_Annotation_File(form, msgs)
            End If

            If (msgs(0) = "annotation-file-s") Then
                Process_Annotation_File_S(form, msgs)
            End If

            If (msgs(0) = "annotation-brush") Then
                Process_Annotation_Brush(form, msgs)
            End If

            If (msgs(0) = "annotation-brush-file") Then
                Process_Annotation_Brush_file(form, msgs)
            End If
        End If
        ' Type -1 requests shutdown: the half-second sleep blocks the UI thread, and then
        ' Application.Exit closes all forms.
        If type = -1 Then
            Thread.Sleep(500)
            Application.Exit()
        End If
    End Sub
End Class
