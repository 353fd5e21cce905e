' Ribbon and timer handlers for the main MDI form. Most tools first fetch the active document
' window with GetFormDocument and quietly do nothing when there is none. From there they switch
' the page view's work mode and cursor, change rotation, page, layout or zoom, or open helper
' windows. One handler runs an external paint program and turns the saved drawing into a PDF
' attachment. Timer2 polls a message server and passes each received line to SetData. Shared
' fields such as g_workmode, program_change, frmList, frmBookmark, QGraph and Timer2's Enabled
' flag carry state between these handlers.
Imports System.Collections.Specialized
Imports System.IO
Imports DevComponents.DotNetBar
Imports O2S.Components.PDFView4NET

Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    ' Ies info

    ''' <summary>
    ''' Paint
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonItem_Paint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Paint.Click
        ' resetButtonItem runs before the active-document check, so it is called even when no
        ' document is open and the handler returns at once.
        resetButtonItem()
        ' The drawing is attached to the document that is active when the tool is started.
        Dim Form = GetFormDocument()
        If Form Is Nothing Then
            Return
        End If

        Dim filename As String
        ' yyyyMMddHHmmss gives 14 digits after "file", so two starts within the same second reuse
        ' the same canvas name.
        filename = "file" + Date.Now.ToString("yyyyMMddHHmmss")
        ' g_screencapturepath is joined by plain concatenation, so it must already end with a path
        ' separator.
        Dim PaintFile As String = g_screencapturepath & filename & ".bmp"

        ' Save Image
        Dim bmp As New Bitmap(800, 600, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        Dim gr As System.Drawing.Graphics
        'Graphicsオブジェクトを作成する
        gr = System.Drawing.Graphics.FromImage(bmp)
        ' A blank white 800x600 24-bit canvas is written first, so the paint program opens an
        ' existing file of a known size.
        gr.FillRectangle(Brushes.White, 0, 0, 800, 600)
        bmp.Save(PaintFile, System.Drawing.Imaging.ImageFormat.Bmp)
        bmp.Dispose()

        ' This write time is the baseline; comparing against it after the paint program exits
        ' shows whether the user saved.
        Dim LastWriteTime = File.GetLastWriteTime(PaintFile)

        ' call Paint 
        Dim p As Process
        ' The wait loop below ends only when p_ExitFlag turns True. The only wiring shown for that
        ' is the Exited event passed to p_Exited.
        p_ExitFlag = False
        Try
            ' The path is wrapped in quotes so a folder with spaces reaches the program as one
            ' argument. A failed start throws into the Catch below.
            p = Process.Start(g_PaintPath, """" & PaintFile & """")
            p.EnableRaisingEvents = True '.Exited イベントを発生させる
            ' With SynchronizingObject set to the form, the Exited handler runs on the UI thread,
            ' the same thread that polls p_ExitFlag.
            p.SynchronizingObject = Me     'イベントを開始したスレッドと同一のスレッドでイベントハンドラーを呼び出す
            AddHandler p.Exited, AddressOf p_Exited
            ' DoEvents every 200 ms keeps the form responsive while waiting. Other handlers,
            ' including this one, can run during the wait.
            While p_ExitFlag = False
                System.Windows.Forms.Application.DoEvents()
                System.Threading.Thread.Sleep(200)
            End While
            ' Close only releases this Process object's resources; by now the program has already
            ' exited.
            p.Close()

        Catch ex As Exception
            ' Any failure while starting or waiting removes the canvas and reports the error, so
            ' no stray BMP is left behind.
            File.Delete(PaintFile)
            MsgBox(My.Resources.MSG_ERR_PAINTTOOL, MsgBoxStyle.OkOnly, oTitle)        ' message
            Return
        End Try

        ' An unchanged write time means the paint program closed without saving, so nothing is
        ' attached.
        If LastWriteTime = File.GetLastWriteTime(PaintFile) Then
            ' No saved time -> exit
            File.Delete(PaintFile)
            Return
        End If

        ' Paint Save Success
        Dim DlgBox2 As Dialog2    'comment input dialog
        DlgBox2 = New Dialog2

        DlgBox2.TextBoxX1.Text = Path.ChangeExtension(filename, ".bmp")
        ' PageNumber is zero-based, so the first page is passed to the format string as "1".
        DlgBox2.TextBoxX2.Text = String.Format(My.Resources.MSG_PIC, CStr(Form.PdfPageView1.PageNumber + 1))

        ' Only OK continues; any other result goes straight to the dispose and delete at the end.
        If DlgBox2.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' close button click
            Dim attachFile As String
            ' convert to PNG
            attachFile = g_screencapturepath & DlgBox2.TextBoxX1.Text & ".png"
            ' The BMP is loaded and re-saved as PNG. Disposing releases the lock that a
            ' file-loaded Bitmap holds, so the File.Delete at the end can succeed.
            Dim bmp3 As New Bitmap(PaintFile)
            bmp3.Save(attachFile, System.Drawing.Imaging.ImageFormat.Png)
            bmp3.Dispose()

            ' read file data
            Dim fs2 As New FileStream(attachFile, FileMode.Open, FileAccess.Read, FileShare.Read)
            ' An upper bound of Length - 1 makes the array exactly Length bytes. A single Read
            ' call is relied on to fill it.
            Dim FileData2(CInt(fs2.Length) - 1) As Byte
            fs2.Read(FileData2, 0, FileData2.Length)
            fs2.Close()

            ' The two check boxes are independent: both can be ticked, giving both a
            ' document-level attachment and a page attachment.
            If DlgBox2.CheckBox_InFile.Checked Then
                '//Attach file in this file.
                'PDFドキュメントにファイル添付ファイルを作成
                Dim fa1 As New PDFFileAttachment
                fa1.Data = FileData2    'ファイル
                fa1.Description = DlgBox2.TextBoxX2.Text   'ダイアログから得た説明文を指定
                fa1.FileName = Path.GetFileName(attachFile)   'bmpファイル名
                Form.PdfDocument1.FileAttachments.Add(fa1)      'ファイル添付追加
                '2012/10/10 User_Interactive_WorkMode_ChangeとMouse_Downは発生しないため、File添付を変更したというフラグを立てる必要がある
                Document_Change(True, Form)
            End If

            If DlgBox2.CheckBox_InPage.Checked Then
                '//Attach file in this Page.
                'PDFページに添付ファイルアノテーションを作成
                'お絵描き画像のアスペクト比が維持されるように解像度を調整
                'この部分はSetFileAttachament関数内で実施
                Form.FA_InsertFalg = True   ' start flag
                Form.FA_FileName = attachFile
                Form.FA_Description = DlgBox2.TextBoxX2.Text
                Form.FA_Contents = My.Resources.TEXT_ATTIMG_FILE
                Form.PdfPageView1.WorkMode = Form1.FILE_ATTACH   'Annnotation Mode
                Form.PdfPageView1.Cursor = New Cursor(My.Resources.Icon9.Handle)
            End If

        End If

        ' Reached whether or not OK was pressed, so the dialog is disposed on both paths.
        DlgBox2.Dispose()

        File.Delete(PaintFile)

    End Sub

    ''' <summary>
    ''' Answer Wizard
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonItem_QuizeWiz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_QuizeWiz.Click
        ' The title is set only when the viewer type is neither Course nor Course_Easy; otherwise
        ' FormQuize keeps its own title. This handler differs from the meeting one only in
        ' MeetingResp.
        Dim form = New FormQuize
        If g_viewertype = ViewerType.Course Or g_viewertype = ViewerType.Course_Easy Then
        Else
            form.TitleText = "<font size=""+2"">" & My.Resources.TEXT_RESPONSE_WIZARD & "</font>"
        End If
        form.MeetingResp = False
        form.frmForm1 = Me
        ' Modal, owned by this form; Form1 passes itself through frmForm1 so the wizard can reach
        ' it.
        form.ShowDialog(Me)

    End Sub

    ''' <summary>
    ''' Meeting Answer Wizard
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonItem_QuizeWiz2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_QuizeWiz2.Click
        ' Same as the answer wizard above, except MeetingResp is True.
        Dim form = New FormQuize
        If g_viewertype = ViewerType.Course Or g_viewertype = ViewerType.Course_Easy Then
        Else
            form.TitleText = "<font size=""+2"">" & My.Resources.TEXT_RESPONSE_WIZARD & "</font>"
        End If
        form.MeetingResp = True
        form.frmForm1 = Me
        form.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Answer Graph
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonItem_QuizeGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_QuizeGraph.Click
        ' The first click creates the graph window and resets the counters: ans_count is 6 and
        ' response_select entries 1 to 6 are zeroed, while entry 0 is left untouched.
        If QGraph Is Nothing Then
            QGraph = New FormQGraph
            QGraph.frmForm1 = Me
            ans_count = 6
            response_count = 0
            QGraph.LabelX1.Text = ""
            QGraph.LabelX_Question.Text = ""
            For i As Integer = 1 To 6
                response_select(i) = 0
            Next
            QGraph_init_flag = 1
        End If

        ' After the first block, QGraph_init_flag is already 1, so this rebuild runs only when the
        ' flag is 0 while QGraph is still set. This handler never writes 0. The rebuild does not
        ' reset the counters.
        If QGraph IsNot Nothing Then
            If QGraph_init_flag = 0 Then
                QGraph = New FormQGraph
                QGraph.LabelX1.Text = ""
                QGraph.LabelX_Question.Text = ""
                QGraph.frmForm1 = Me
                QGraph_init_flag = 1
            End If
        End If

        ' The list is emptied on every click, whether the window is new or reused.
        QGraph.ListViewEx1.Items.Clear()
        If Not QGraph.Visible Then
            QGraph.Show(Me)
        Else
            ' Activation
            QGraph.Activate()
        End If
        ' Center
        Dim c = 0
        ' Centering uses AllScreens(0), the first screen in the array, not necessarily the one
        ' showing Form1. With a working area from 0 to 1920 and a 600-wide window, Left = 0 + 960
        ' - 300 = 660.
        QGraph.Left = CInt(System.Windows.Forms.Screen.AllScreens(c).WorkingArea.Left + (System.Windows.Forms.Screen.AllScreens(c).WorkingArea.Width / 2) - (QGraph.Width / 2))
        QGraph.Top = CInt(System.Windows.Forms.Screen.AllScreens(c).WorkingArea.Top + (System.Windows.Forms.Screen.AllScreens(c).WorkingArea.Height / 2) - (QGraph.Height / 2))
    End Sub

    ''' <summary>
    ''' Answer History
    ''' </summary>
    Private Sub ButtonItem_QuizReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_QuizReport.Click
        ' Display_Data runs before ShowDialog, so the history is filled before the modal window
        ' appears.
        Dim form = New FormHistory
        form.frmForm1 = Me
        form.Display_Data()
        form.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Participant List
    ''' </summary>
    Private Sub ButtonItem_UserList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_UserList.Click
        ' A checked button means frmList is open, so a second click closes it; its FormClosed unchecks the button.
        If ButtonItem_UserList.Checked Then
            frmList.Close()
            Return
        End If
        ' A fresh FormList is made on each open; LoadData is called only after Show.
        frmList = New FormList
        frmList.frmForm1 = Me
        frmList.Show(Me)
        frmList.LoadData()
        ButtonItem_UserList.Checked = True
    End Sub

    ''' <summary>
    ''' Comment List
    ''' </summary>
    Private Sub ButtonItem_CommentList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_CommentList.Click
        ' The comment list needs an open document, though the window is not tied to that document
        ' here.
        If GetFormDocument() Is Nothing Then
            Return
        End If
        ' The existing window is reused unless it was never made or has been disposed, which is
        ' what closing a modeless form does.
        If frmCommentList Is Nothing OrElse frmCommentList.IsDisposed Then
            frmCommentList = New FormCommentList
            frmCommentList.frmForm1 = Me
            frmCommentList.Show(Me)
        Else
            frmCommentList.Activate()
        End If
    End Sub

    ''' <summary>
    ''' Show Bookmark
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonItem_Bookmark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Bookmark.Click

        ' At least one tab and an active document are required before the bookmark window can
        ' open.
        If TabStrip1.Tabs.Count = 0 Then
            Return
        End If
        Dim Form = GetFormDocument()
        If Form Is Nothing Then
            Return
        End If

        ' A checked button means the window is open, so this click closes it and unchecks the
        ' button directly.
        If ButtonItem_Bookmark.Checked = True Then
            frmBookmark.Close()
            ButtonItem_Bookmark.Checked = False
            Return
        End If

        frmBookmark = New FormBookmark
        frmBookmark.frmForm1 = Me
        frmBookmark.Show(Me)
        ' ExpandAll runs after Show, on the newly shown window's tree.
        frmBookmark.PdfBookmarksView1.ExpandAll()
        ButtonItem_Bookmark.Checked = True

    End Sub

    ''' <summary>
    ''' Freetext annotation
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonItem_Freetext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Freetext.Click
        Dim Form = GetFormDocument()
        If Form Is Nothing Then
            Return
        End If

        resetButtonItem()

        ' The global tool mode records free text, while the view itself is put in
        ' SINGLE_TEXTSELECT below, so the two mode values differ on purpose.
        g_workmode = Form1.FREETEXT_ATTACH
        g_freetextmode = True

        ButtonItem_Freetext.Checked = True

        Form.PdfPageView1.Cursor = Cursors.Cross
        Form.PdfPageView1.Focus()

        'Mouse Dragで選択ができない問題を変更 2014.11.06
        Form.PdfPageView1.WorkMode = SINGLE_TEXTSELECT
        LabelItem_Status.Text = My.Resources.STATUS_WORKFREETEXT
    End Sub

    ''' <summary>
    ''' Pen
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonItem_Pen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Pen.Click
        Dim Form = GetFormDocument()
        If Form Is Nothing Then
            Return
        End If

        resetButtonItem()

        ' Both branches set the same pen colour and ink mode. Only the touch branch also records
        ' the mode in g_workmode.
        If g_touchdivice = False Then
            Form.PdfPageView1.DefaultInkAnnotationColor = Panel_LineColor.Style.BackColor1.Color 'Pen_Color
            Form.PdfPageView1.WorkMode = UserInteractiveWorkMode.INK_NEW_ANNOTATION
        Else
            Form.PdfPageView1.DefaultInkAnnotationColor = Panel_LineColor.Style.BackColor1.Color 'Pen_Color
            Form.PdfPageView1.WorkMode = UserInteractiveWorkMode.INK_NEW_ANNOTATION
            g_workmode = UserInteractiveWorkMode.INK_NEW_ANNOTATION
        End If
        ButtonItem_Pen.Checked = True

        Form.PdfPageView1.Cursor = Cursors.Cross

    End Sub

    ''' <summary>
    ''' Page Rotation
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SwitchButtonItem_ValueChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SwitchButtonItem_Rotate90.ValueChanged
        Dim Form = GetFormDocument()
        If Form Is Nothing Then
            Return
        End If

        ' Every test reads the stored page_Rotation entry, not the page's live Rotation, and later
        ' tests overwrite earlier ones. So exactly one branch decides the result. With a stored
        ' Rotation180, the first assignment gives 90 and the third gives 270, so the page ends at
        ' 270, a quarter turn past the stored value.
        If SwitchButtonItem_Rotate90.Value Then
            Form.rotate90 = True
            Form.PdfDocument1.Pages(Form.PdfPageView1.PageNumber).Rotation = PDFPageRotation.Rotation90
            If (Form.page_Rotation(Form.PdfPageView1.PageNumber) = PDFPageRotation.Rotation0) Then
                Form.PdfDocument1.Pages(Form.PdfPageView1.PageNumber).Rotation = PDFPageRotation.Rotation90
            End If
            If (Form.page_Rotation(Form.PdfPageView1.PageNumber) = PDFPageRotation.Rotation90) Then
                Form.PdfDocument1.Pages(Form.PdfPageView1.PageNumber).Rotation = PDFPageRotation.Rotation180
            End If
            If (Form.page_Rotation(Form.PdfPageView1.PageNumber) = PDFPageRotation.Rotation180) Then
                Form.PdfDocument1.Pages(Form.PdfPageView1.PageNumber).Rotation = PDFPageRotation.Rotation270
            End If
            If (Form.page_Rotation(Form.PdfPageView1.PageNumber) = PDFPageRotation.Rotation270) Then
                Form.PdfDocument1.Pages(Form.PdfPageView1.PageNumber).Rotation = PDFPageRotation.Rotation0
            End If
        Else
            ' Switching off puts the current page back to its stored rotation. Only the current
            ' page is affected.
            Form.rotate90 = False
            Form.PdfDocument1.Pages(Form.PdfPageView1.PageNumber).Rotation = Form.page_Rotation(Form.PdfPageView1.PageNumber)
        End If
    End Sub

    ''' <summary>
    ''' Page No Text :: Click
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TextBoxItem_currpage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxItem_currpage.Click
        ' On touch devices, clicking the page box shows a numeric pad floating at (20, 50).
        If g_touchdivice Then
            TouchKeyboard1.SetShowTouchKeyboard(TextBoxItem_currpage.TextBox, DevComponents.DotNetBar.Keyboard.TouchKeyboardStyle.NumericPad)
            TouchKeyboard1.FloatingLocation = New Point(20, 50)
        End If
    End Sub

    ''' <summary>
    ''' Page No Text :: TextChanged
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TextBoxItem_currpage_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxItem_currpage.TextChanged
        ' Setting Text to "" below raises TextChanged again. This early return keeps that nested
        ' call from doing anything.
        If TextBoxItem_currpage.Text = "" Then
            Return
        End If

        ' IsNumeric also accepts forms such as "2.5". CInt below rounds these to even, so "2.5" is
        ' treated as page 2.
        If Not IsNumeric(TextBoxItem_currpage.Text) Then

            MsgBox(My.Resources.MSG_PAGENO_ERR, MsgBoxStyle.OkOnly, oTitle)
            TextBoxItem_currpage.Text = ""
            Return
        End If

        If CInt(TextBoxItem_currpage.Text) <= 0 Then
            MsgBox(My.Resources.MSG_PAGENO_INVALID, MsgBoxStyle.OkOnly, oTitle)
            TextBoxItem_currpage.Text = ""
            Return
        End If

        Dim Form = GetFormDocument()
        If Form Is Nothing Then
            Return
        End If

        ' Without per-page note arrays, nothing is saved and the page is not changed.
        If Form.notes_text Is Nothing Then
            Return
        End If

        Form.PdfPageView1.Cursor = Cursors.WaitCursor

        ' Before leaving a page, the note editor's text is stored in the current page's slot. The
        ' creation date is set only once, and the modified date on every change.
        If (Form.notes_text(Form.PdfPageView1.PageNumber) <> Form.RichTextBox1.Text) Then
            Form.notes_text(Form.PdfPageView1.PageNumber) = Form.RichTextBox1.Text
            If Form.notes_creationDate(Form.PdfPageView1.PageNumber) = "" Then
                Form.notes_creationDate(Form.PdfPageView1.PageNumber) = Now.ToString("yyyy/MM/dd HH:mm:ss")
            End If
            Form.notes_modifiedDate(Form.PdfPageView1.PageNumber) = Now.ToString("yyyy/MM/dd HH:mm:ss")
        End If

        ' A page past the end puts PageCount in the box, which raises TextChanged again and
        ' navigates there. In a 12-page document, typing 40 ends on PageNumber 11.
        If CInt(TextBoxItem_currpage.Text) > Form.PdfDocument1.PageCount Then
            TextBoxItem_currpage.Text = CStr(Form.PdfDocument1.PageCount)
            Return
        End If

        ' program_change is True only while the new page's note is loaded into RichTextBox1, so
        ' code that reads the flag can tell the text came from a page switch.
        If CInt(TextBoxItem_currpage.Text) - 1 <> Form.PdfPageView1.PageNumber Then
            Form.program_change = True
            Form.RichTextBox1.Text = Form.notes_text(CInt(TextBoxItem_currpage.Text) - 1)
            Form.program_change = False
            Form.PdfPageView1.PageNumber = CInt(TextBoxItem_currpage.Text) - 1
            Form.PdfPageView1.EnsurePageVisible(Form.PdfPageView1.PageNumber)
        End If
        Form.PdfPageView1.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Stamp Select
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonItem_Stamp_List_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Stamp_List.SelectedIndexChanged
        ' The list index is shifted by 14, so index 0 becomes stamp mode 14.
        g_stampmode = ButtonItem_Stamp_List.SelectedIndex + 14
    End Sub

    ''' <summary>
    ''' full screen
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonItem_FullScreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_FullScreen.Click
        Dim Form = GetFormDocument()
        If Form Is Nothing Then
            Return
        End If

        ' The full-screen window covers the full bounds of the screen chosen by getMonitorPostion,
        ' not just its working area.
        Dim monitor As Integer = getMonitorPostion()

        full = New FormFull
        ' save
        full.frmForm1 = Me
        full.Screen_No = monitor

        'each form custom
        full.WindowState = FormWindowState.Normal
        full.FormBorderStyle = FormBorderStyle.None
        ' Left, Top, Width and Height below repeat the values already given by Bounds.
        full.Bounds = Screen.AllScreens(monitor).Bounds
        full.Left = Screen.AllScreens(monitor).Bounds.Left
        full.Top = Screen.AllScreens(monitor).Bounds.Top
        full.Width = Screen.AllScreens(monitor).Bounds.Width
        full.Height = Screen.AllScreens(monitor).Bounds.Height

        ' The full-screen view is handed the same PdfDocument object and starts on the same page,
        ' in HAND mode.
        full.PdfPageView1.Document = Form.PdfDocument1
        full.PdfPageView1.ZoomMode = Form1.PAGE_ZOOM
        full.PdfPageView1.PageDisplayLayout = PageDisplayLayoutSinglePage
        full.PdfPageView1.PageNumber = Form.PdfPageView1.PageNumber
        full.PdfPageView1.WorkMode = UserInteractiveWorkMode.HAND

        full.newForm = Form

        ' change mode
        full.Show(Me)

        ' Full-screen is broadcast only when this viewer is the admin and Sync is checked.
        If viewer_admin And ButtonItem_Sync.Checked Then
            sendBroadcastMessage("control-fullscreen", Form.PdfFileName)
        End If
    End Sub

    Private Sub ButtonItem_SizeFit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Form = GetFormDocument()
        If Form Is Nothing Then
            Return
        End If
        Form.PdfPageView1.ZoomMode = PAGE_FIT
    End Sub


    ''' <summary>
    ''' Resize
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MetroTabPanel1_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MetroTabPanel_Home.Resize
        ' This keeps the progress indicator 5 px from the right edge of the client area: width
        ' 1000 with a 40-wide indicator gives Left 955.
        CircularProgress1.Left = Me.ClientSize.Width - CircularProgress1.Width - 5
    End Sub

    ''' <summary>
    ''' Resize
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MetroTabPanel_Tool_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MetroTabPanel_Tool.Resize
        ' The switch is right-aligned 10 px from the panel edge, and its label sits 5 px to the
        ' left of it.
        SwitchButton_Repeate.Left = MetroTabPanel_Tool.Width - 10 - SwitchButton_Repeate.Width
        LabelX_Repeate.Left = SwitchButton_Repeate.Left - 5 - LabelX_Repeate.Width
    End Sub

    ''' <summary>
    ''' Resize
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MetroTabPanel_View_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MetroTabPanel_View.Resize

    End Sub

    ''' <summary>
    ''' layout change
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonItem_Layout2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Layout2.Click
        Dim Form = GetFormDocument()
        If Form Is Nothing Then
            Return
        End If
        Form.PdfPageView1.PageDisplayLayout = PageDisplayLayoutTwoColumnLeft
        ' Half of the fit-width zoom minus 0.01 keeps two pages side by side just under the fit
        ' width; a fitWidth_zoom of 120 gives 59.99.
        Form.PdfPageView1.Zoom = (Form.fitWidth_zoom * 0.5) - 0.01
        ' A call with e set to Nothing applies the layout without broadcasting, so a programmatic
        ' call does not send the message again.
        If viewer_admin And ButtonItem_Sync.Checked And e IsNot Nothing Then
            sendBroadcastMessage("layout_twocolumnleft", Form.PdfFileName)
        End If
        ' The page box is one-based and PageNumber is zero-based, so "3" selects PageNumber 2.
        ' An emptied box (it holds a number or nothing) leaves the page as it is.
        If TextBoxItem_currpage.Text <> "" Then Form.PdfPageView1.PageNumber = CInt(TextBoxItem_currpage.Text) - 1
    End Sub

    Private Sub ButtonItem_Layout1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Layout1.Click
        Dim Form = GetFormDocument()
        If Form Is Nothing Then
            Return
        End If

        ' Pending window messages are processed before the zoom is changed.
        Application.DoEvents()

        ' Zoom is set before ZoomMode and layout. The slider is then synced to the resulting Zoom,
        ' rounded by CInt.
        Form.PdfPageView1.Zoom = Form.fitWidth_zoom
        Form.PdfPageView1.ZoomMode = Form1.PAGE_WIDTH '2012/04/25 PDFView4NET Upgrade PAGE_WIDTH
        Form.PdfPageView1.PageDisplayLayout = PageDisplayLayoutSinglePage
        If viewer_admin And ButtonItem_Sync.Checked And e IsNot Nothing Then
            sendBroadcastMessage("layout_singlepage", Form.PdfFileName)
        End If
        If TextBoxItem_currpage.Text <> "" Then Form.PdfPageView1.PageNumber = CInt(TextBoxItem_currpage.Text) - 1
        ' Setting the slider's Value raises SliderItem1_ValueChanged, which writes that value back
        ' to the view's Zoom.
        SliderItem_Zoom.Value = CInt(Form.PdfPageView1.Zoom)
        SliderItem_Zoom.Text = CStr(SliderItem_Zoom.Value) & "%"
    End Sub

    Private Sub ButtonItem_PageLayout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_PageLayout.Click
        Dim Form = GetFormDocument()
        If Form Is Nothing Then
            Return
        End If

        Application.DoEvents()

        Form.PdfPageView1.Zoom = Form.fitWidth_zoom
        ' This differs from the single-page layout only in PAGE_ZOOM mode and in a broadcast
        ' payload of "mode,file name".
        Form.PdfPageView1.ZoomMode = PAGE_ZOOM
        Form.PdfPageView1.PageDisplayLayout = PageDisplayLayoutSinglePage
        If viewer_admin And ButtonItem_Sync.Checked And e IsNot Nothing Then
            sendBroadcastMessage("control-zoommode", PAGE_ZOOM & "," & Form.PdfFileName)
        End If
        If TextBoxItem_currpage.Text <> "" Then Form.PdfPageView1.PageNumber = CInt(TextBoxItem_currpage.Text) - 1
    End Sub


    ''' <summary>
    ''' Zoom Value
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SliderItem1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SliderItem_Zoom.ValueChanged
        Dim Form = GetFormDocument()
        If Form Is Nothing Then
            Return
        End If

        ' The slider value is applied to the view as its Zoom. This handler also runs when a
        ' layout handler sets the slider's value.
        SliderItem_Zoom.Text = CStr(SliderItem_Zoom.Value) & "%"

        If Form IsNot Nothing Then
            Form.PdfPageView1.Zoom = SliderItem_Zoom.Value
            If program_change = True Then
                Return
            End If
        End If

    End Sub

    ''' <summary>
    ''' Message get Thread
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick

        ' The timer is stopped while a poll runs, so a slow request cannot overlap the next tick.
        ' Each early exit turns it back on.
        Timer2.Enabled = False

        ' Confirm whether the room is correct
        If my_room = "" Then
            Timer2.Enabled = True
            Return
        End If
        ' if mouse down then wait 
        If msg_mousedown Then
            Timer2.Enabled = True
            Return
        End If

        ' if No recieve then 
        If ButtonItem_NoRecieve.Checked Then
            Timer2.Enabled = True
            Return
        End If

        ' "#" in the room name becomes %23 so the server receives it instead of treating it as a
        ' URL fragment. No other characters are encoded.
        Dim retstr = serverMessage_URL & "?mode=recv&from=" & g_iesUserID & "&group=" & my_room.Replace("#", "%23")
        ' Only the first poll adds reset=yes; g_messagefirst then stays True.
        If g_messagefirst = False Then
            g_messagefirst = True
            retstr = retstr & "&reset=yes"
        End If
        Dim postParams As NameValueCollection = New NameValueCollection()
        Try

            ' A Nothing result counts as a failed poll; any other result, even "", resets the
            ' failure count.
            Dim tmp = HTTPSend_PostData(retstr, postParams, -1)

            If tmp Is Nothing Then
                ' From the sixth consecutive failure, the user is asked on every further failure
                ' until a success resets the counter. Cancel leaves the timer off and shows the
                ' HTTP status button.
                error_retry = error_retry + 1
                If error_retry > 5 Then
                    Dim ret = MsgBox(My.Resources.MSG_PROCESS_ERR, MsgBoxStyle.RetryCancel, oTitle)
                    If ret = MsgBoxResult.Cancel Then
                        ButtonItem_httpstatus.Visible = True
                        ButtonItem_httpstatus.Enabled = True
                        Return
                    End If

                End If
                Timer2.Enabled = True
                Return
            Else
                error_retry = 0
            End If

            If tmp <> "" Then
                ' The reply is split on LF only. A trailing LF yields a last empty line, which is
                ' passed to SetData as "".
                Dim tmp2 As String() = tmp.Split(CChar(vbLf))

                ' Process each line one by one
                For i As Integer = 0 To tmp2.Length - 1
                    Dim oneData = tmp2(i)
                    Dim Values() As String = oneData.Split(","c)
                    ' Lines whose first comma field is "message" are shown whole in a blocking box
                    ' and are not passed to SetData.
                    If Values(0) = "message" Then
                        MsgBox(oneData, MsgBoxStyle.OkOnly, oTitle)
                        Continue For
                    End If

                    Trace.WriteLine(Date.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & "data[" & oneData & "]")
                    SetData(1, oneData)
                Next

            End If

        Catch ex As Exception
            ' An exception anywhere in the batch, including inside SetData, skips the remaining
            ' lines. Retry re-enables the timer below, while Cancel stops polling.
            Trace.WriteLine(Date.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & "err:" & ex.StackTrace)
            Dim ret = MsgBox(String.Format(My.Resources.MSG_SENDERROR, ex.Message), MsgBoxStyle.RetryCancel, oTitle)
            If ret = MsgBoxResult.Cancel Then
                ButtonItem_httpstatus.Visible = True
                ButtonItem_httpstatus.Enabled = True
                Return
            End If

        End Try

        Timer2.Enabled = True

    End Sub

    ''' <summary>
    ''' Record File Close
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonItem_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Close.Click
        ' The file menu popup is closed before the active child is closed.
        ButtonItem_Menu.ClosePopup()
        If Me.ActiveMdiChild Is Nothing Then Exit Sub
        ' The selected tab is taken to be the active child's tab. Minutes windows are closed
        ' before their tab is removed; document windows lose their tab first.
        If Me.ActiveMdiChild.Name = "FormMinutes" Then
            Me.ActiveMdiChild.Close()
            TabStrip1.Tabs.RemoveAt(TabStrip1.SelectedTabIndex)
        Else
            Dim document_del = DirectCast(ActiveMdiChild, FormDocument)
            TabStrip1.Tabs.RemoveAt(TabStrip1.SelectedTabIndex)
            document_del.Close()
        End If
        ' Once the last tab is gone, the tab list button is hidden and the bookmark and comment
        ' list buttons are disabled.
        If TabStrip1.Tabs.Count = 0 Then
            ButtonX_TabList.Visible = False
            ButtonItem_Bookmark.Enabled = False
            ButtonItem_CommentList.Enabled = False
        End If

    End Sub

End Class
