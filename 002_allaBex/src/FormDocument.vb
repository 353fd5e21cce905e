' Shows one PDF document as an MDI child of Form1, with the PDFView4NET page view, an optional
' thumbnail strip on the left, and a note pane (RichTextBox1 in SplitContainer1) holding a text
' for each page. Most annotation events are passed on to frmForm1 with Me, so Form1 does the
' shared work and this form keeps the state for each document. Per-page arrays (notes_text,
' notes_creationDate, notes_modifiedDate, page_Rotation and the page_Brush lists) are indexed by
' zero-based page number and must already have PageCount elements before page events fire. On
' touch devices WndProc turns Windows gestures into flicks, scrolling, pinch zoom and drawn
' annotations, each previewed on a Graphics of the page view. When frmForm1.viewer_admin is set
' and Sync is checked, page changes, scrolls and link jumps are broadcast through
' frmForm1.sendBroadcastMessage.
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDFView4NET.Actions
Imports O2S.Components.PDFView4NET.Annotations
Imports O2S.Components.PDFView4NET.Text
Imports System.Net
Imports System.Text
Imports System.Runtime.InteropServices
Imports DevComponents.DotNetBar

''' <summary>
''' Nearly every handler reads frmForm1 without checking it. The creator therefore has to assign it
''' before the form loads, and only Resize and the zoom handlers test it for Nothing.
''' </summary>
Public Class FormDocument
    Inherits DevComponents.DotNetBar.Metro.MetroForm

    ''' <summary>
    ''' SBS_HORZ and SBS_VERT are passed as the nBar argument of GetScrollPos and SetScrollPos.
    ''' SB_THUMBPOSITION is added to the new position shifted into the high word to form the wParam
    ''' of the WM_HSCROLL or WM_VSCROLL posted in the GID_PAN branch.
    ''' </summary>
    Const SBS_HORZ As Integer = &H0
    Const SBS_VERT As Integer = &H1
    Const WM_VSCROLL As Integer = &H115
    Const WM_HSCROLL As Integer = &H114
    Const SB_THUMBPOSITION As Integer = 4
    ''' <summary>
    ''' The owning main window. Every annotation, save, toolbar and broadcast action goes through
    ''' it, and this form is passed back as the document to act on.
    ''' </summary>
    Public frmForm1 As Form1
    ''' <summary>
    ''' Note text for each page. The two date arrays beside it hold "yyyy/MM/dd HH:mm:ss" strings.
    ''' The creation date is written only while it is still empty, and the modified date is written
    ''' on every change.
    ''' </summary>
    Public notes_text() As String
    Public notes_creationDate() As String
    Public notes_modifiedDate() As String
    ''' <summary>
    ''' The annotation the context menu, the Delete key and Send act on. PageClick clears it.
    ''' </summary>
    Public selected_annotation As PDFAnnotation
    Public incrementalSearchStarted As Boolean
    ''' <summary>
    ''' When True, FormClosing asks whether to save before the window closes.
    ''' </summary>
    Public DocumentChange As Boolean
    Public FileName As String
    Public PdfFileName As String
    Public xmlFileName As String
    Public admin_annotation As Boolean
    Public ViewMode As String
    Public reset_Type As Integer
    Public reset_annotation As PDFAnnotation
    Public reset_annotation_save As PDFAnnotation
    Public fitWidth_zoom As Double
    Public doc_filename As String
    Public docuemnt_open As Boolean
    Public FA_InsertFalg As Boolean
    Public FA_Description As String
    Public FA_Contents As String
    Public FA_FileName As String
    Public pointerimg As PictureBox = Nothing
    ''' <summary>
    ''' Rotation of each page as read from the document by BuildPDFPageTab. PageNumberChanged either
    ''' restores it or adds 90 degrees when the Rotate90 switch is on, so the document's own value
    ''' is kept here.
    ''' </summary>
    Public page_Rotation() As Integer
    Public rotate90 As Boolean
    Public ha_annotation As New Hashtable
    Public ha_fontname As New Hashtable
    Public ha_fontsize As New Hashtable
    Public ha_origianl_id As New Hashtable
    Public ha_annotation_indexid As New Hashtable
    ''' <summary>
    ''' 0 while the note pane is hidden and 1 while it is shown. ButtonX1_Click toggles it and
    ''' FormDocument_Shown reads it.
    ''' </summary>
    Public ButtonX1_Tag As Integer
    Public all_annotation(1, 1) As annotation_item_info
    ''' <summary>
    ''' Number of annotations for each page. Annotation code reads it for the current page before
    ''' and after frmForm1.save_AnnotationInfo, and the difference is added to the comment list's
    ''' VirtualListSize.
    ''' </summary>
    Public all_annotation_cnt() As Integer
    Public all_annotation_total As Integer
    Dim search_flag As Boolean
    ''' <summary>
    ''' True while code, not the user, writes RichTextBox1.Text. RichTextBox1_TextChanged then
    ''' returns at once, so loading a page's note neither stores it again nor marks the document
    ''' changed.
    ''' </summary>
    Public program_change As Boolean
    ''' <summary>
    ''' Bookmark entries with a page of -1 have no target page and are skipped when icons are set.
    ''' bookmark_count is the number of entries in use, which may be fewer than the array length.
    ''' </summary>
    Public bookmark_info() As bookmark_item_info
    Public bookmark_count As Integer
    ''' <summary>
    ''' The single tree node selectBookmark has coloured. It is reset before another node is
    ''' coloured.
    ''' </summary>
    Private selected_bookmark_node As TreeNode
    ''' <summary>
    ''' Set on mouse up in TextSelection mode. Ctrl+C copies its text, and its presence decides
    ''' whether the context menu opens.
    ''' </summary>
    Public selected_text As PDFTextSelection
    Private sv_FileAttachmentAnnotation As PDFFileAttachmentAnnotation
    ''' <summary>
    ''' Freehand strokes for each page. Each element is an ArrayList of strokes, and each stroke is
    ''' an ArrayList of Points in page units. page_Brush_Color and page_Brush_LineWidth hold one
    ''' entry per stroke at the same index.
    ''' </summary>
    Public page_Brush() As ArrayList
    Public page_Brush_Color() As ArrayList
    Public page_Brush_LineWidth() As ArrayList
    ''' <summary>
    ''' Offset of PdfPageView1 inside the form's client area: 250 with thumbnails and 0 without.
    ''' Gesture points arrive in form coordinates, and these offsets are subtracted to get page-view
    ''' coordinates.
    ''' </summary>
    Dim page_left As Integer = 0
    Dim page_top As Integer = 0

    Private annotation_Rectangle As PDFRectangleAnnotation
    Private annotation_Ellipse As PDFEllipseAnnotation
    Private annotation_Line As PDFLineAnnotation
    Private annotation_Highlight As PDFHighlightAnnotation
    Private annotation_Ink As PDFInkAnnotation
    Private annotation_Text As PDFTextAnnotation
    ''' <summary>
    ''' Start point of the current gesture in page-view coordinates. During a pencil stroke, e_x and
    ''' e_y with e_x2 and e_y2 hold the minimum and maximum corners of the stroke, and e_width and
    ''' e_height hold its size.
    ''' </summary>
    Private e_x As Integer
    Private e_y As Integer
    Private e_width As Integer
    Private e_height As Integer
    Private old_x As Integer
    ''' <summary>
    ''' Finger distance reported by the previous zoom gesture message. It is the divisor for the
    ''' next zoom step.
    ''' </summary>
    Private _dwArguments As Integer
    Private e_x2 As Integer
    Private e_y2 As Integer

    ''' <summary>
    ''' Graphics of PdfPageView1 used for the live preview of a gesture. It is disposed and
    ''' recreated at each GID_BEGIN that needs it. e_line collects the pencil points in page-view
    ''' coordinates.
    ''' </summary>
    Private e_g As System.Drawing.Graphics
    Private e_line As ArrayList
    ''' <summary>
    ''' Zoom value that the next pinch step multiplies. It is updated after every step.
    ''' </summary>
    Private org_zoom As Double
    Public lbl As Label
    ''' <summary>
    ''' True while the in-place text box txtlbl is being dragged to size. Mouse move and gesture pan
    ''' resize the box only while it is set.
    ''' </summary>
    Public lbl_flag As Boolean = False
    ''' <summary>
    ''' The single in-place text box for a free text entry. It is created on demand, and
    ''' TextBox_KeyDown or TextBox_LostFocus turns its text into an annotation through
    ''' frmForm1.MakeFreeText.
    ''' </summary>
    Public txtlbl As TextBox
    ''' <summary>
    ''' brush_flag is set while a freehand stroke is being drawn with the mouse. brush_points is
    ''' that stroke's point list, which is also stored in page_Brush.
    ''' </summary>
    Public brush_flag As Boolean = False
    Public brush_points As ArrayList = Nothing
    Private previousPoint1 As Point
    Private previousPoint2 As Point
    Private currentPoint As Point
    ''' <summary>
    ''' Position of the last mouse press in page-view coordinates, recorded for every button.
    ''' </summary>
    Public mouse_down_x As Integer
    Public mouse_down_y As Integer
    ''' <summary>
    ''' The three user32 imports let GID_PAN move the page view's scroll bars directly and then post
    ''' the scroll message so the view follows.
    ''' </summary>
    <DllImport("user32.dll")> _
    Private Shared Function GetScrollPos(ByVal hWnd As IntPtr, ByVal nBar As Integer) As Integer
    End Function
    <DllImport("user32.dll")> _
    Private Shared Function SetScrollPos(ByVal hWnd As IntPtr, ByVal nBar As Integer, ByVal nPos As Integer, ByVal bRedraw As Boolean) As Integer
    End Function
    <DllImport("user32.dll")> _
    Private Shared Function PostMessageA(ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Boolean
    End Function

    ''' <summary>
    ''' Common.setLocale runs before InitializeComponent, so whatever it sets is in effect while the
    ''' controls are built. MouseMove and MouseDown are attached here with AddHandler rather than
    ''' with Handles.
    ''' </summary>
    Sub New()
        ' デザイナがこの呼び出しを必要とします。
        Call Common.setLocale()
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        AddHandler PdfPageView1.MouseMove, AddressOf PdfPageView1_MouseMove
        AddHandler PdfPageView1.MouseDown, AddressOf PdfPageView1_MouseDown
    End Sub

    ''' <summary>
    ''' The document is closed first. The loop then counts the other document windows whose FileName
    ''' differs from this one, which leaves out this window even while it is still listed among the
    ''' MDI children. When the count is 0, Form1's document buttons and page counter are reset.
    ''' Example: with windows on a.pdf and b.pdf, closing a.pdf counts 1 and the toolbar stays as it
    ''' is.
    ''' </summary>
    Private Sub FormDocument_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        PdfDocument1.Close()
        Dim cnt As Integer = 0
        For Each frmChild As Form In frmForm1.MdiChildren
            If frmChild.Name = "FormDocument" Then
                Dim form_doc1 As FormDocument = CType(frmChild, FormDocument)
                If form_doc1.FileName <> FileName Then
                    cnt = cnt + 1
                End If
            End If
        Next

        If cnt = 0 Then
            frmForm1.ButtonItem_Open.Enabled = True
            frmForm1.ButtonItem_New.Enabled = True
            frmForm1.ButtonItem_QuickSave.Enabled = False
            frmForm1.ButtonItem_Save.Enabled = False
            frmForm1.ButtonItem_Save.Enabled = False
            frmForm1.ButtonItem_Close.Enabled = False
            frmForm1.ButtonItem_Left.Enabled = False
            frmForm1.ButtonItem_Right.Enabled = False
            frmForm1.LabelItem_TotalPage.Text = ""
            frmForm1.TextBoxItem_currpage.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Cancel keeps the window open and No closes it without saving. Yes first activates this
    ''' window so that it is the active child, then calls Form1's Save handler.
    ''' </summary>
    Private Sub FormDocument_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If DocumentChange Then
            Dim result As MsgBoxResult = MsgBox(String.Format(My.Resources.MSG_CONF_SAVE, Me.Text), MsgBoxStyle.YesNoCancel, frmForm1.oTitle)
            If result = MsgBoxResult.Cancel Then
                e.Cancel = True
                Exit Sub
            ElseIf result = MsgBoxResult.No Then

            Else
                Me.Activate()
                frmForm1.ButtonItem_Save_Click(frmForm1.ButtonItem_Save, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Meeting viewer types relabel the send menu item as sending an annotation. The window style
    ''' calls that follow give the note box a plain single border in place of the sunken client
    ''' edge.
    ''' </summary>
    Private Sub FormDocument_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        If frmForm1.g_viewertype = Form1.ViewerType.Meeting Or frmForm1.g_viewertype = Form1.ViewerType.Meeting_Easy Or frmForm1.g_viewertype = Form1.ViewerType.Meeting_SuperEasy Then
            ToolStripMenuItem_SendTo.Text = My.Resources.TEXT_SEND_ANNOTATION
        End If

        Dim style As Integer
        Dim exStyle As Integer

        ' Windowのスタイルを取得する
        style = Common.GetWindowLong((Me.RichTextBox1.Handle), Common.GWL_STYLE)
        exStyle = Common.GetWindowLong((Me.RichTextBox1.Handle), Common.GWL_EXSTYLE)
        style = style Or &H800000                 ' WS_BORDERを付与
        exStyle = exStyle And Not (&H200)         ' WS_EX_CLIENTEDGEを削除

        ' Windowのスタイルを設定する
        Common.SetWindowLong((Me.RichTextBox1.Handle), Common.GWL_STYLE, style)
        Common.SetWindowLong((Me.RichTextBox1.Handle), Common.GWL_EXSTYLE, exStyle)

        ' Windowの表示を更新する
        Common.SetWindowPos((Me.RichTextBox1.Handle), 0, 0, 0, 0, 0, &H237)

        ' Scroll bars of the page view are driven by the view itself and by the GID_PAN code, not
        ' by WinForms auto-scrolling.
        PdfPageView1.AutoScroll = False
        PdfDocument1.SerialNumber = "YOUR-PDFVIEW4NET-SERIAL-NUMBER"
        ' Lays out the thumbnail strip and page view before the note pane is collapsed.
        Call FormDocument_PreShown()
        ButtonX1_Tag = 0
        ' The note pane starts hidden by pushing the splitter to the full height. ButtonX1_Tag 0
        ' records that state.
        Me.RichTextBox1.Visible = False
        Me.SplitContainer1.SplitterDistance = Me.SplitContainer1.Height

        ' A value of "-1" keeps the page view's own default. Any other value is a hex RGB string
        ' without a leading '#', so "FF0000" is read as "#FF0000". Border and line widths are
        ' always copied.
        If frmForm1.g_Default_FreeLine_Color <> "-1" Then
            PdfPageView1.DefaultInkAnnotationColor = ColorTranslator.FromHtml("#" + frmForm1.g_Default_FreeLine_Color)
        End If
        PdfPageView1.DefaultInkAnnotationWidth = frmForm1.g_Default_FreeLine_Width

        If frmForm1.g_Default_Rectangle_Color <> "-1" Then
            PdfPageView1.DefaultRectangleAnnotationBorderColor = ColorTranslator.FromHtml("#" + frmForm1.g_Default_Rectangle_Color)
        End If
        If frmForm1.g_Default_Rectangle_BackColor <> "-1" Then
            PdfPageView1.DefaultRectangleAnnotationInteriorColor = ColorTranslator.FromHtml("#" + frmForm1.g_Default_Rectangle_BackColor)
        End If
        PdfPageView1.DefaultRectangleAnnotationBorderWidth = frmForm1.g_Default_Rectangle_Width

        If frmForm1.g_Default_Ellipse_Color <> "-1" Then
            PdfPageView1.DefaultEllipseAnnotationBorderColor = ColorTranslator.FromHtml("#" + frmForm1.g_Default_Ellipse_Color)
        End If
        If frmForm1.g_Default_Ellipse_BackColor <> "-1" Then
            PdfPageView1.DefaultEllipseAnnotationInteriorColor = ColorTranslator.FromHtml("#" + frmForm1.g_Default_Ellipse_BackColor)
        End If
        PdfPageView1.DefaultEllipseAnnotationBorderWidth = frmForm1.g_Default_Ellipse_Width

        If frmForm1.g_Default_Highlight_Color <> "-1" Then
            PdfPageView1.DefaultHighlightAnnotationColor = ColorTranslator.FromHtml("#" + frmForm1.g_Default_Highlight_Color)
        End If
    End Sub

    ''' <summary>
    ''' In thumbnail mode the page view is not docked, so it is sized by hand to the space right of
    ''' the 250 pixel strip. Example: a client area 1000 pixels wide gives a page view 750 pixels
    ''' wide.
    ''' </summary>
    Private Sub FormDocument_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        If Not frmForm1 Is Nothing Then
            If frmForm1.g_thumbnail Then
                PdfPageView1.Width = Me.ClientSize.Width - 250
                PdfPageView1.Height = Me.ClientSize.Height
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies each page's rotation from the document into page_Rotation, which must already hold
    ''' PageCount elements. PageNumberChanged later rotates relative to these saved values.
    ''' </summary>
    Sub BuildPDFPageTab()
        Dim i As Integer
        For i = 0 To PdfDocument1.PageCount - 1
            page_Rotation(i) = CInt(PdfDocument1.Pages(i).Rotation)

        Next
    End Sub
    ''' <summary>
    ''' With thumbnails, the strip is docked left at 250 pixels and the page view is undocked at
    ''' Left 250, and Resize then keeps its size. Without thumbnails, the view spans the client
    ''' width. page_left follows Left in both cases because gesture coordinates depend on it.
    ''' </summary>
    Public Sub FormDocument_PreShown()

        If frmForm1.g_thumbnail Then
            Me.PdfPageThumbnailView1.Dock = System.Windows.Forms.DockStyle.Left
            Me.PdfPageThumbnailView1.Visible = True
            Me.PdfPageThumbnailView1.Width = 250
            Me.PdfPageView1.Dock = DockStyle.None
            Me.PdfPageView1.Left = 250
            page_left = 250
        Else
            Me.PdfPageThumbnailView1.Visible = False
            Me.PdfPageThumbnailView1.Dock = System.Windows.Forms.DockStyle.None
            Me.PdfPageView1.Left = 0
            page_left = 0
            Me.PdfPageView1.Width = Me.ClientSize.Width

        End If
    End Sub
    ''' <summary>
    ''' Chooses an image pair from the node's state. 0/1 is plain, 2/3 has annotations, 6/7 has a
    ''' note, and 4/5 has both, since later tests overwrite earlier ones. Example: 3 annotations and
    ''' a non-empty note end at 4/5. idx indexes bookmark_info, and the note is looked up only when
    ''' that entry's page is not -1.
    ''' </summary>
    Sub setTreeIcon(ByVal node As TreeNode, ByVal annotation_count As Integer, ByVal idx As Integer)

        node.ImageIndex = 0
        node.SelectedImageIndex = 1

        If annotation_count > 0 Then
            node.ImageIndex = 2
            node.SelectedImageIndex = 3
        End If

        If bookmark_info(idx).page > -1 AndAlso notes_text(bookmark_info(idx).page) <> "" Then
            node.ImageIndex = 6
            node.SelectedImageIndex = 7

        End If
        If annotation_count > 0 And bookmark_info(idx).page > -1 AndAlso notes_text(bookmark_info(idx).page) <> "" Then
            node.ImageIndex = 4
            node.SelectedImageIndex = 5

        End If

    End Sub
    ''' <summary>
    ''' Sets the icons of the bookmark nodes FormBookmark listed from their pages' annotations and notes.
    ''' </summary>
    Sub BuildBookmarkIcon()
        ' Bookmarks without a target page (page -1) keep whatever icon they already had.
        For i As Integer = 0 To bookmark_count - 1
            If bookmark_info(i).page > -1 Then
                setTreeIcon(bookmark_info(i).node, PdfDocument1.Pages(bookmark_info(i).page).Annotations.Count, i)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Highlights the bookmark node of the current page. It is not selected in the tree, where a
    ''' selection jumps to its page and closes FormBookmark.
    ''' </summary>
    Sub selectBookmark()
        ' The previous highlight is cleared first, so at most one node is coloured. The loop stops
        ' at the first bookmark on the current page, so if several point to it only the earliest
        ' is marked.
        If Not selected_bookmark_node Is Nothing Then
            selected_bookmark_node.BackColor = Color.Empty
            selected_bookmark_node.ForeColor = Color.Empty
            selected_bookmark_node = Nothing
        End If
        For i As Integer = 0 To bookmark_count - 1
            If bookmark_info(i).page = PdfPageView1.PageNumber Then
                selected_bookmark_node = bookmark_info(i).node
                selected_bookmark_node.BackColor = SystemColors.Highlight
                selected_bookmark_node.ForeColor = SystemColors.HighlightText
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Low 16 bits of lParam. Example: &amp;H00C80064 gives x = 100 here and y = 200 from
    ''' GET_Y_LPARAM, which takes the bits above 16.
    ''' </summary>
    Private Function GET_X_LPARAM(ByVal lparam As Integer) As Integer
        Return lparam And &HFFFF

    End Function
    Private Function GET_Y_LPARAM(ByVal lparam As Integer) As Integer
        Return lparam >> 16

    End Function
    ''' <summary>
    ''' Without a touch device every message goes straight to the base procedure. Otherwise WM_TOUCH
    ''' is traced, WM_TABLET_QUERYSYSTEMGESTURESTATUS and WM_GESTURENOTIFY are answered here, and
    ''' WM_GESTURE drives gestures by work mode.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        If Not (frmForm1.g_touchdivice) Then

            MyBase.WndProc(m)
            Return

        End If
        Dim wParam As IntPtr = m.WParam
        Dim lParam As IntPtr = m.LParam
        ' Computed once per message and passed to AfterAnnotation, so each annotation created
        ' below is shared only when the user is the admin and Sync is checked.
        Dim sync As Boolean = frmForm1.viewer_admin And frmForm1.ButtonItem_Sync.Checked
        If m.Msg = &H240 Then ' WM_TOUCH
            Dim numInputs As Integer = Common.LoWord(wParam)
            Trace.WriteLine("WM_TOUCH " & numInputs)
            ' VB arrays take an upper bound, so this holds numInputs + 1 entries, and
            ' GetTouchInputInfo fills the first numInputs. The touch input handle is closed only
            ' when the info was read.
            Dim inputs As Common.TOUCHINPUT() = New Common.TOUCHINPUT(numInputs) {}
            Dim structSize As Integer = Marshal.SizeOf(New Common.TOUCHINPUT())
            If Common.GetTouchInputInfo(lParam, wParam, inputs, structSize) Then
                For i As Integer = 0 To numInputs - 1
                    If inputs(i).dwFlags = Common.TOUCHEVENTF_DOWN Then
                        Trace.WriteLine(" DOWN " & inputs(i).dwID & " pos=" & inputs(i).x & ":" & inputs(i).y)
                    End If
                    If inputs(i).dwFlags = Common.TOUCHEVENTF_UP Then
                        Trace.WriteLine(" UP " & inputs(i).dwID & " pos=" & inputs(i).x & ":" & inputs(i).y)
                    End If
                    If inputs(i).dwFlags = Common.TOUCHEVENTF_MOVE Then
                        Trace.WriteLine(" MOVE " & inputs(i).dwID & " pos=" & inputs(i).x & ":" & inputs(i).y)
                    End If


                Next
                Common.CloseTouchInputHandle(lParam)
            End If
            MyBase.WndProc(m)
        ElseIf m.Msg = &H2CC Then ' WM_TABLET_QUERYSYSTEMGESTURESTATUS
            ' Returns 65536 when both coordinates of the queried point are below 10 and 0
            ' otherwise. Either way the message is answered here and not passed to the base
            ' procedure.
            Dim ptx As Integer = GET_X_LPARAM(CInt(m.LParam))
            Dim pty As Integer = GET_Y_LPARAM(CInt(m.LParam))
            If ptx < 10 And pty < 10 Then
                m.Result = CType(65536, IntPtr)

                Return
            End If
            m.Result = CType(0, IntPtr)
        ElseIf m.Msg = &H11A Then ' WM_GESTURENOTIFY
            ' The same fixed gesture configuration is applied to this form's handle on every
            ' notification, and the message is not passed on.
            Dim gc As New Common.GESTURECONFIG
            gc.dwID = 4
            gc.dwWant = 7
            gc.dwBlock = 24
            Common.SetGestureConfig(Handle, 0, 1, gc, Marshal.SizeOf(New Common.GESTURECONFIG()))
            Trace.WriteLine("WM_GESTURENOTIFY")
        ElseIf m.Msg = &H119 Then ' WM_GESTURE
            Dim gi As New Common.GESTUREINFO()
            ' cbSize must be filled in before GetGestureInfo can fill the rest of the structure.
            gi.cbSize = CUInt(Marshal.SizeOf(New Common.GESTUREINFO()))
            Common.GetGestureInfo(lParam, gi)
            Dim handled As Boolean = False
            Trace.WriteLine("WM_GESTURE gi.dwID=" & gi.dwID)
            ' A gesture start is flagged to Form1 through msg_mousedown. The touch point is
            ' converted from screen to form coordinates and then shifted by page_left and page_top
            ' into page-view coordinates. Work-mode actions run only when the gesture targets the
            ' page view itself.
            If gi.dwID = Common.GID_BEGIN Then
                frmForm1.msg_mousedown = True
                Dim p As Point = PointToClient(New Point(gi.ptsLocation.x, gi.ptsLocation.y))
                Trace.WriteLine("GID_BEGIN pos=" & p.X & ":" & p.Y)
                If gi.hwndTarget = PdfPageView1.Handle Then
                    If frmForm1.g_workmode = UserInteractiveWorkMode.Normal Then
                        Dim r As New Rectangle()
                        r.X = p.X - page_left
                        r.Y = p.Y - page_top

                        e_x = r.X
                        e_y = r.Y
                    End If

                    If frmForm1.g_workmode = UserInteractiveWorkMode.CurrentPage Then
                        Dim r As New Rectangle()
                        r.X = p.X - page_left
                        r.Y = p.Y - page_top

                        e_x = r.X
                        e_y = r.Y
                    End If
                    ' Starts a stroke. The minimum and maximum corners both begin at the touch
                    ' point with a 1x1 size, and the first point goes into a fresh e_line.
                    If frmForm1.g_workmode = UserInteractiveWorkMode.Pencil Then

                        e_x = p.X - page_left
                        e_y = p.Y - page_top
                        e_x2 = p.X - page_left
                        e_y2 = p.Y - page_top

                        e_width = 1
                        e_height = 1
                        ' The previous gesture's Graphics is disposed before a new one is created,
                        ' so only one is held at a time.
                        If Not e_g Is Nothing Then e_g.Dispose()
                        e_g = PdfPageView1.CreateGraphics()
                        e_g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                        e_line = New ArrayList
                        Dim p1 As New Point
                        p1.X = e_x
                        p1.Y = e_y
                        e_line.Add(p1)
                    End If
                    If frmForm1.g_workmode = UserInteractiveWorkMode.AddHyperlink Then
                        If Not e_g Is Nothing Then e_g.Dispose()
                        e_g = PdfPageView1.CreateGraphics()
                        e_g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                        Dim r As New Rectangle()
                        r.X = p.X - page_left
                        r.Y = p.Y - page_top
                        r.Width = 1
                        r.Height = 1
                        e_x = r.X
                        e_y = r.Y

                        Dim brush As System.Drawing.Brush
                        Dim color As System.Drawing.Color
                        ' Alpha 50 makes the preview rectangle translucent over the page, in the
                        ' colour of Form1's background colour panel.
                        color = System.Drawing.Color.FromArgb(50, frmForm1.Panel_BackColor.Style.BackColor1.Color.R, frmForm1.Panel_BackColor.Style.BackColor1.Color.G, frmForm1.Panel_BackColor.Style.BackColor1.Color.B)
                        brush = New System.Drawing.SolidBrush(color)
                        e_g.FillRectangle(brush, r)
                        PdfPageView1.Invalidate()
                    End If

                    If frmForm1.g_workmode = UserInteractiveWorkMode.Circle Then
                        If Not e_g Is Nothing Then e_g.Dispose()
                        e_g = PdfPageView1.CreateGraphics()
                        e_g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                        Dim r As New Rectangle()
                        r.X = p.X - page_left
                        r.Y = p.Y - page_top
                        r.Width = 1
                        r.Height = 1
                        e_x = r.X
                        e_y = r.Y

                        Dim myPen As New Pen(PdfPageView1.DefaultEllipseAnnotationBorderColor, 2)
                        e_g.DrawEllipse(myPen, r)
                        myPen.Dispose()
                        PdfPageView1.Invalidate()
                    End If
                    If frmForm1.g_workmode = UserInteractiveWorkMode.Square Then
                        If Not e_g Is Nothing Then e_g.Dispose()
                        e_g = PdfPageView1.CreateGraphics()
                        e_g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                        Dim r As New Rectangle()
                        r.X = p.X - page_left
                        r.Y = p.Y - page_top
                        r.Width = 1
                        r.Height = 1
                        e_x = r.X
                        e_y = r.Y
                        Dim myPen As New Pen(frmForm1.Panel_LineColor.Style.BackColor1.Color, 2)
                        e_g.DrawRectangle(myPen, r.X, r.Y, r.Width, r.Height)
                        myPen.Dispose()
                        PdfPageView1.Invalidate()
                    End If
                    If frmForm1.g_workmode = UserInteractiveWorkMode.Line Then
                        If Not e_g Is Nothing Then e_g.Dispose()
                        e_g = PdfPageView1.CreateGraphics()
                        e_g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                        Dim r As New Rectangle()
                        r.X = p.X - page_left
                        r.Y = p.Y - page_top
                        r.Width = 1
                        r.Height = 1
                        e_x = r.X
                        e_y = r.Y
                        Dim myPen As New Pen(PdfPageView1.DefaultInkAnnotationColor, 2)
                        e_g.DrawLine(myPen, r.X, r.Y, r.X + r.Width, r.Y + r.Height)
                        myPen.Dispose()
                        PdfPageView1.Invalidate()
                    End If

                    ' Reuses txtlbl if it exists. Text still in it is first committed by calling
                    ' TextBox_LostFocus with Nothing as event args, which creates the annotation
                    ' but keeps the box so it can be cleared and moved here.
                    If frmForm1.g_workmode = UserInteractiveWorkMode.EditText Then
                        If txtlbl Is Nothing Then
                            txtlbl = New TextBox
                            AddHandler txtlbl.LostFocus, AddressOf TextBox_LostFocus
                            AddHandler txtlbl.KeyDown, AddressOf TextBox_KeyDown
                        Else
                            If txtlbl.Text <> "" Then
                                TextBox_LostFocus(txtlbl, Nothing)
                            End If
                        End If
                        txtlbl.Text = ""
                        txtlbl.Visible = True
                        txtlbl.Parent = PdfPageView1
                        txtlbl.Left = p.X - page_left
                        txtlbl.Top = p.Y - page_top
                        ' The box starts at zero size, and GID_PAN and GID_END stretch it from
                        ' this corner.
                        txtlbl.Width = 0
                        txtlbl.Height = 0
                        txtlbl.BorderStyle = BorderStyle.FixedSingle
                        txtlbl.Font = New Font(My.Resources.PRINT_FONT, 10, FontStyle.Regular)

                        txtlbl.Multiline = True
                        PdfPageView1.Controls.Add(txtlbl)
                        lbl_flag = True
                    End If

                End If

            End If
            ' Gesture end clears msg_mousedown and completes the gesture started at GID_BEGIN,
            ' using the end point in page-view coordinates.
            If gi.dwID = Common.GID_END Then
                frmForm1.msg_mousedown = False
                Dim p As Point = PointToClient(New Point(gi.ptsLocation.x, gi.ptsLocation.y))
                Trace.WriteLine("GID_END pos=" & p.X & ":" & p.Y)
                If gi.hwndTarget = PdfPageView1.Handle Then
                    ' In Normal mode a horizontal move beyond 60 pixels turns the page. Right to
                    ' left goes forward and left to right goes back, through Form1's arrow
                    ' buttons. Example: start x 300, end x 200 gives -100, which opens the next
                    ' page.
                    If frmForm1.g_workmode = UserInteractiveWorkMode.Normal Then
                        Dim r1 As New Rectangle()
                        r1.X = e_x
                        r1.Y = e_y
                        r1.Width = p.X - page_left - e_x
                        r1.Height = p.Y - page_top - e_y

                        Trace.WriteLine("GID_PAN flick=" & r1.Width)
                        If r1.Width < -60 Then
                            frmForm1.ButtonItem_Right_Click(frmForm1.ButtonItem_Right, Nothing)
                        End If
                        If r1.Width > 60 Then
                            frmForm1.ButtonItem_Left_Click(frmForm1.ButtonItem_Left, Nothing)
                        End If
                        handled = True
                    End If
                    ' Builds an ink annotation from the whole stroke. Its rectangle is the
                    ' bounding box kept during GID_PAN, and its points are converted to PDF space.
                    If frmForm1.g_workmode = UserInteractiveWorkMode.Pencil Then
                        annotation_Ink = New PDFInkAnnotation
                        annotation_Ink.Author = frmForm1.g_iesUserName
                        annotation_Ink.Color = Common.convertColorToPDFRgbColor(PdfPageView1.DefaultInkAnnotationColor)

                        annotation_Ink.InkWidth = 1

                        annotation_Ink.Flags = PDFAnnotationFlags.Print
                        Dim r As New Rectangle
                        r.X = e_x
                        r.Y = e_y
                        r.Width = e_width
                        r.Height = e_height
                        ' The points are flattened to x, y pairs in one Double array, so 3 points
                        ' give 6 values with an upper bound of 5.
                        Dim dbl(e_line.Count * 2 - 1) As Double
                        Dim idx As Integer = 0
                        For i As Integer = 0 To e_line.Count - 1
                            Dim point_var As Point = e_line(i)
                            Dim point1 As Point
                            point1 = point_var

                            Dim pdf_point1 As PDFPoint = PdfPageView1.ConvertScreenPointToPDFPoint(point1)
                            dbl(idx) = pdf_point1.X
                            idx = idx + 1
                            dbl(idx) = pdf_point1.Y
                            idx = idx + 1
                        Next

                        annotation_Ink.Points.Add(dbl)
                        annotation_Ink.PDFRectangle = PdfPageView1.ConvertScreenRectangleToPDFRectangle(r)

                        Trace.WriteLine("ink pos=" & annotation_Ink.PDFRectangle.LLX & ":" & annotation_Ink.PDFRectangle.LLY & " " & annotation_Ink.PDFRectangle.Width & ":" & annotation_Ink.PDFRectangle.Height)

                        PdfDocument1.Pages(PdfPageView1.PageNumber).Annotations.Add(annotation_Ink)
                        PdfPageView1.Invalidate()
                        Trace.WriteLine("ink end ")
                        ' Shared ending for every gesture annotation. Mark the document changed,
                        ' let Form1 handle or share the new annotation, read the page's count,
                        ' refresh it with save_AnnotationInfo, then grow the comment list by the
                        ' difference. Example: 4 annotations before and 5 after add one row. The
                        ' count must be read before save_AnnotationInfo or the difference is 0.
                        frmForm1.Document_Change(True, Me)
                        frmForm1.AfterAnnotation(annotation_Ink, sync, Me)

                        Dim cnt As Integer = all_annotation_cnt(PdfPageView1.PageNumber)
                        frmForm1.save_AnnotationInfo(PdfPageView1.PageNumber, Me)
                        If Not frmForm1.frmCommentList Is Nothing Then
                            With frmForm1.frmCommentList.ListViewEx_Annotation
                                .VirtualListSize = .VirtualListSize + (all_annotation_cnt(PdfPageView1.PageNumber) - cnt)

                            End With

                        End If
                    End If

                    ' This mode adds a highlight annotation over the dragged rectangle, in the
                    ' colour of the background colour panel.
                    If frmForm1.g_workmode = UserInteractiveWorkMode.AddHyperlink Then
                        annotation_Highlight = New PDFHighlightAnnotation
                        annotation_Highlight.Author = frmForm1.g_iesUserName
                        annotation_Highlight.Color = Common.convertColorToPDFRgbColor(frmForm1.Panel_BackColor.Style.BackColor1.Color)


                        If Not annotation_Highlight Is Nothing Then

                            Dim r As New Rectangle
                            r.X = e_x
                            r.Y = e_y
                            r.Width = p.X - page_left - e_x
                            r.Height = p.Y - page_top - e_y
                            ' Normalizes the rectangle when the drag went left or up so width and
                            ' height are positive. Example: start (200,150) and end (120,100) give
                            ' X 120, Y 100, width 80, height 50.
                            If p.X - page_left < e_x Then
                                r.X = p.X - page_left
                                r.Width = e_x - (p.X - page_left)
                            End If
                            If p.Y - page_top < e_y Then
                                r.Y = p.Y - page_top
                                r.Height = e_y - (p.Y - page_top)
                            End If
                            CType(annotation_Highlight, PDFTextMarkupAnnotation).PDFRectangle = PdfPageView1.ConvertScreenRectangleToPDFRectangle(r)

                            PdfDocument1.Pages(PdfPageView1.PageNumber).Annotations.Add(annotation_Highlight)
                            PdfPageView1.Invalidate()
                            frmForm1.Document_Change(True, Me)
                            frmForm1.AfterAnnotation(annotation_Highlight, sync, Me)

                            Dim cnt As Integer = all_annotation_cnt(PdfPageView1.PageNumber)
                            frmForm1.save_AnnotationInfo(PdfPageView1.PageNumber, Me)
                            If Not frmForm1.frmCommentList Is Nothing Then
                                With frmForm1.frmCommentList.ListViewEx_Annotation
                                    .VirtualListSize = .VirtualListSize + (all_annotation_cnt(PdfPageView1.PageNumber) - cnt)

                                End With

                            End If
                        End If

                    End If

                    ' Ellipse over the normalized drag rectangle, in the line colour panel's
                    ' colour. The border width set here is replaced by 1 before the rectangle is
                    ' converted.
                    If frmForm1.g_workmode = UserInteractiveWorkMode.Circle Then
                        annotation_Ellipse = New PDFEllipseAnnotation
                        annotation_Ellipse.Author = frmForm1.g_iesUserName
                        annotation_Ellipse.BorderWidth = 2
                        annotation_Ellipse.Color = Common.convertColorToPDFRgbColor(frmForm1.Panel_LineColor.Style.BackColor1.Color)


                        If Not annotation_Ellipse Is Nothing Then


                            Dim r As New Rectangle
                            r.X = e_x
                            r.Y = e_y
                            r.Width = p.X - page_left - e_x
                            r.Height = p.Y - page_top - e_y
                            If p.X - page_left < e_x Then
                                r.X = p.X - page_left
                                r.Width = e_x - (p.X - page_left)
                            End If
                            If p.Y - page_top < e_y Then
                                r.Y = p.Y - page_top
                                r.Height = e_y - (p.Y - page_top)
                            End If
                            annotation_Ellipse.BorderWidth = 1
                            annotation_Ellipse.PDFRectangle = PdfPageView1.ConvertScreenRectangleToPDFRectangle(r)

                            PdfDocument1.Pages(PdfPageView1.PageNumber).Annotations.Add(annotation_Ellipse)
                            PdfPageView1.Invalidate()
                            frmForm1.Document_Change(True, Me)
                            frmForm1.AfterAnnotation(annotation_Ellipse, sync, Me)
                            Dim cnt As Integer = all_annotation_cnt(PdfPageView1.PageNumber)
                            frmForm1.save_AnnotationInfo(PdfPageView1.PageNumber, Me)
                            If Not frmForm1.frmCommentList Is Nothing Then
                                With frmForm1.frmCommentList.ListViewEx_Annotation
                                    .VirtualListSize = .VirtualListSize + (all_annotation_cnt(PdfPageView1.PageNumber) - cnt)

                                End With

                            End If

                        End If

                    End If
                    ' Rectangle annotation. Widths and heights of 0 or less become 1 first, and a
                    ' drag to the left or up then replaces them with the normalized size. Example:
                    ' start (100,100) and end (100,180) give width 1 and height 80.
                    If frmForm1.g_workmode = UserInteractiveWorkMode.Square Then
                        annotation_Rectangle = New PDFRectangleAnnotation
                        annotation_Rectangle.Author = frmForm1.g_iesUserName
                        annotation_Rectangle.BorderWidth = 1
                        annotation_Rectangle.Color = Common.convertColorToPDFRgbColor(frmForm1.Panel_LineColor.BackColor)


                        If Not annotation_Rectangle Is Nothing Then


                            Dim r As New Rectangle
                            r.X = e_x
                            r.Y = e_y
                            r.Width = p.X - page_left - e_x
                            r.Height = p.Y - page_top - e_y
                            If r.Width <= 0 Then
                                r.Width = 1
                            End If
                            If r.Height <= 0 Then
                                r.Height = 1
                            End If
                            If p.X - page_left < e_x Then
                                r.X = p.X - page_left
                                r.Width = e_x - (p.X - page_left)
                            End If
                            If p.Y - page_top < e_y Then
                                r.Y = p.Y - page_top
                                r.Height = e_y - (p.Y - page_top)
                            End If
                            Dim p1 As New Point
                            p1.X = r.X
                            p1.Y = r.Y

                            Dim rp As PDFRectangle = PdfPageView1.ConvertScreenRectangleToPDFRectangle(r)

                            annotation_Rectangle.PDFRectangle = rp

                            annotation_Rectangle.Color = Common.convertColorToPDFRgbColor(frmForm1.Panel_LineColor.Style.BackColor1.Color)
                            PdfDocument1.Pages(PdfPageView1.PageNumber).Annotations.Add(annotation_Rectangle)
                            PdfPageView1.Invalidate()
                            frmForm1.Document_Change(True, Me)
                            frmForm1.AfterAnnotation(annotation_Rectangle, sync, Me)
                            Dim cnt As Integer = all_annotation_cnt(PdfPageView1.PageNumber)
                            frmForm1.save_AnnotationInfo(PdfPageView1.PageNumber, Me)
                            If Not frmForm1.frmCommentList Is Nothing Then
                                With frmForm1.frmCommentList.ListViewEx_Annotation
                                    .VirtualListSize = .VirtualListSize + (all_annotation_cnt(PdfPageView1.PageNumber) - cnt)

                                End With

                            End If

                        End If
                    End If
                    If frmForm1.g_workmode = UserInteractiveWorkMode.Line Then
                        ' The line takes the page's current rotation so it is laid out in the same
                        ' orientation as the page.
                        Dim lineRotationDegrees As Integer = CInt(PdfDocument1.Pages(PdfPageView1.PageNumber).Rotation)
                        annotation_Line = New PDFLineAnnotation
                        annotation_Line.Author = frmForm1.g_iesUserName
                        annotation_Line.LineWidth = 1
                        annotation_Line.Color = Common.convertColorToPDFRgbColor(frmForm1.Panel_LineColor.Style.BackColor1.Color)
                        annotation_Line.Rotation = CType(lineRotationDegrees, PDFRotationMode)
                        Dim r As New Rectangle
                        r.X = e_x
                        r.Y = e_y
                        Dim ld As PDFLineDirection
                        ' Each of the four drag directions sets a positive rectangle and the
                        ' matching diagonal. Example: start (50,80) and end (150,20) take the
                        ' second case, giving width 100, height 60, Y 20 and LeftToRightBottom. A
                        ' purely horizontal or vertical drag matches none of them, so r keeps zero
                        ' width and height and ld keeps its default value.
                        If e_x < p.X - page_left And e_y < p.Y - page_top Then
                            r.Width = p.X - page_left - e_x
                            r.Height = p.Y - page_top - e_y
                            ld = PDFLineDirection.LeftToRightTop
                            Trace.WriteLine("1 x=" & r.X & " y=" & r.Y & " w=" & r.Width & " h=" & r.Y)
                        End If
                        If e_x < p.X - page_left And e_y > p.Y - page_top Then
                            r.Width = p.X - page_left - e_x
                            r.Height = e_y - (p.Y - page_top)
                            r.Y = e_y - r.Height
                            ld = PDFLineDirection.LeftToRightBottom
                            Trace.WriteLine("2 x=" & r.X & " y=" & r.Y & " w=" & r.Width & " h=" & r.Y)
                        End If
                        If e_x > p.X - page_left And e_y > p.Y - page_top Then
                            r.Width = e_x - (p.X - page_left)
                            r.Height = e_y - (p.Y - page_top)
                            r.X = e_x - r.Width
                            r.Y = e_y - r.Height
                            ld = PDFLineDirection.RightToLeftBottom
                            Trace.WriteLine("3 x=" & r.X & " y=" & r.Y & " w=" & r.Width & " h=" & r.Y)
                        End If
                        If e_x > p.X - page_left And e_y < p.Y - page_top Then
                            r.Width = e_x - (p.X - page_left)
                            r.Height = p.Y - page_top - e_y
                            r.X = e_x - r.Width
                            ld = PDFLineDirection.RightToLeftTop
                            Trace.WriteLine("4 x=" & r.X & " y=" & r.Y & " w=" & r.Width & " h=" & r.Y)
                        End If
                        ' The Arrow line toolbar button adds an open arrow at the end point.
                        If frmForm1.ButtonItem_ArrowLine.Checked Then
                            annotation_Line.EndLineStyle = PDFLineEndingStyle.OpenArrow
                        End If
                        Dim r2 As PDFRectangle = PdfPageView1.ConvertScreenRectangleToPDFRectangle(r)

                        Trace.WriteLine("after LLX=" & r2.LLX & " LLY=" & r2.LLY)
                        annotation_Line.PDFRectangle = r2
                        annotation_Line.LineDirection = ld

                        PdfDocument1.Pages(PdfPageView1.PageNumber).Annotations.Add(annotation_Line)
                        PdfPageView1.Invalidate()
                        frmForm1.Document_Change(True, Me)
                        frmForm1.AfterAnnotation(annotation_Line, sync, Me)
                        Dim cnt As Integer = all_annotation_cnt(PdfPageView1.PageNumber)
                        frmForm1.save_AnnotationInfo(PdfPageView1.PageNumber, Me)
                        If Not frmForm1.frmCommentList Is Nothing Then
                            With frmForm1.frmCommentList.ListViewEx_Annotation
                                .VirtualListSize = .VirtualListSize + (all_annotation_cnt(PdfPageView1.PageNumber) - cnt)

                            End With

                        End If
                    End If

                    ' The box is sized from its top-left corner to the end point. A box of zero
                    ' width and height is discarded with its handlers. That branch calls the base
                    ' procedure itself before leaving, because Exit Sub skips the call at the end.
                    If frmForm1.g_workmode = UserInteractiveWorkMode.EditText Then
                        txtlbl.Width = p.X - page_left - txtlbl.Left
                        txtlbl.Height = p.Y - page_top - txtlbl.Top

                        lbl_flag = False
                        If txtlbl.Width = 0 And txtlbl.Height = 0 Then
                            RemoveHandler txtlbl.LostFocus, AddressOf TextBox_LostFocus
                            RemoveHandler txtlbl.KeyDown, AddressOf TextBox_KeyDown
                            PdfPageView1.Cursor = Cursors.Default
                            PdfPageView1.Controls.Remove(txtlbl)
                            txtlbl.Dispose()
                            txtlbl = Nothing
                            MyBase.WndProc(m)
                            Exit Sub
                        Else
                            PdfPageView1.Cursor = Cursors.Default
                        End If
                        ' Focus lets the user type. Escape (TextBox_KeyDown) or leaving the box
                        ' (TextBox_LostFocus) turns the text into an annotation.
                        txtlbl.Focus()
                        frmForm1.LabelItem_Status.Text = My.Resources.MSG_INPUT_ESC
                    End If
                End If

            End If
            ' Pinch zoom. A begin flag records the finger distance and the current zoom. Later
            ' messages scale the zoom by the ratio of distances.
            If gi.dwID = Common.GID_ZOOM Then
                Dim p As Point = PointToClient(New Point(gi.ptsLocation.x, gi.ptsLocation.y))
                If gi.dwFlags = 1 Then
                    e_x = p.X
                    e_y = p.Y
                    _dwArguments = CInt(gi.ullArguments)
                    org_zoom = PdfPageView1.Zoom
                    Trace.WriteLine(Date.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " GID_ZOOM GF_BEGIN pos=" & p.X & ":" & p.Y & " zoom=" & org_zoom)

                Else
                    ' diffc compares the current finger distance with the one from the previous
                    ' message, because _dwArguments is refreshed below on every step, and org_zoom
                    ' follows the zoom step by step. Example: a pinch starting at zoom 100 with
                    ' distance 200 sets zoom 110 at distance 220, then 110 × 231 / 220 = 115.5 at
                    ' distance 231.
                    Dim diffc = CDbl(gi.ullArguments) / _dwArguments
                    Trace.WriteLine(Date.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " GID_ZOOM pos=" & p.X & ":" & p.Y & "///" & diffc & " zoom=" & PdfPageView1.Zoom)
                    ' Zoom values of 30 or less are not applied. org_zoom still follows the ratio,
                    ' so pinching out again starts from the lower value. DoEvents repaints the
                    ' view between gesture messages.
                    If (org_zoom * diffc) > 30 Then
                        PdfPageView1.Zoom = org_zoom * diffc
                        Application.DoEvents()
                        Trace.WriteLine(Date.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " GID_ZOOM after zoom=" & PdfPageView1.Zoom)
                        frmForm1.msg_mousedown = False
                    End If
                    e_x = p.X
                    e_y = p.Y
                    org_zoom = org_zoom * diffc
                    _dwArguments = CInt(gi.ullArguments)
                End If

            End If
            ' Pan gestures first move the mouse cursor to 70 pixels below the touch point.
            If gi.dwID = Common.GID_PAN Then

                Dim p1 As Point = PointToClient(New Point(gi.ptsLocation.x, gi.ptsLocation.y))
                System.Windows.Forms.Cursor.Position = PointToScreen(New Point(p1.X, p1.Y + 70))

                Trace.WriteLine(Date.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " GID_PAN pos=" & p1.X & ":" & p1.Y & " flags=" & gi.dwFlags)
                If gi.hwndTarget = PdfPageView1.Handle Then
                    ' Drag scrolling. Vertical movement beyond 10 pixels takes priority, and
                    ' otherwise horizontal movement beyond 10 pixels scrolls at twice the finger
                    ' distance. Example: scroll position 500 and a 40 pixel drag down give 460.
                    ' The start point is reset on every message, so each step scrolls only by the
                    ' latest movement.
                    If frmForm1.g_workmode = UserInteractiveWorkMode.CurrentPage Then

                        Dim r1 As New Rectangle()
                        r1.X = e_x
                        r1.Y = e_y
                        r1.Width = p1.X - page_left - e_x
                        r1.Height = p1.Y - page_top - e_y

                        If r1.Height > 10 Or r1.Height < -10 Then
                            Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " GID_PAN scrolls diff_y=" & r1.Height)
                            Dim dwLoc As Integer = GetScrollPos(PdfPageView1.Handle, SBS_VERT) - r1.Height
                            Trace.WriteLine("GID_PAN scrolls after_y=" & dwLoc)

                            ' SetScrollPos moves only the scroll bar. Posting WM_VSCROLL with
                            ' SB_THUMBPOSITION and the new position in the high word makes the
                            ' view move its content to match.
                            If (SetScrollPos(PdfPageView1.Handle, SBS_VERT, dwLoc, True) <> -1) Then
                                PostMessageA(PdfPageView1.Handle, WM_VSCROLL, SB_THUMBPOSITION + &H10000 * dwLoc, 0)
                            End If

                        ElseIf r1.Width > 10 Or r1.Width < -10 Then

                            Trace.WriteLine("GID_PAN scrolls diff_x=" & r1.Width)
                            Dim dwLoc As Integer = GetScrollPos(PdfPageView1.Handle, SBS_HORZ) - r1.Width * 2
                            Trace.WriteLine("GID_PAN scrolls after_x=" & dwLoc)
                            If (SetScrollPos(PdfPageView1.Handle, SBS_HORZ, dwLoc, True) <> -1) Then
                                PostMessageA(PdfPageView1.Handle, WM_HSCROLL, SB_THUMBPOSITION + &H10000 * dwLoc, 0)
                            End If
                        End If
                        e_x = p1.X - page_left
                        e_y = p1.Y - page_top
                    End If
                    ' Extends the stroke's bounding box with the new point, adds the point, and
                    ' redraws the whole polyline on e_g from the first point.
                    If frmForm1.g_workmode = UserInteractiveWorkMode.Pencil Then
                        If e_x > p1.X - page_left Then
                            e_x = p1.X - page_left
                        End If
                        If e_y > p1.Y - page_top Then
                            e_y = p1.Y - page_top
                        End If
                        If e_x2 < p1.X - page_left Then
                            e_x2 = p1.X - page_left
                        End If
                        If e_y2 < p1.Y - page_top Then
                            e_y2 = p1.Y - page_top
                        End If
                        e_width = e_x2 - e_x
                        e_height = e_y2 - e_y
                        Dim p2 As New Point
                        p2.X = p1.X - page_left
                        p2.Y = p1.Y - page_top
                        e_line.Add(p2)

                        Dim myPen As New Pen(PdfPageView1.DefaultInkAnnotationColor, 2)
                        Dim point_var As Point = e_line(0)
                        Dim startp As Point
                        startp = point_var
                        For i As Integer = 1 To e_line.Count - 1
                            Dim point_var1 As Point = e_line(i)
                            Dim point1 As Point
                            point1 = point_var1

                            e_g.DrawLine(myPen, startp.X, startp.Y, point1.X, point1.Y)

                            startp = point1
                        Next
                        myPen.Dispose()
                        PdfPageView1.Invalidate()
                    End If

                    If frmForm1.g_workmode = UserInteractiveWorkMode.EditText Then

                        If lbl_flag Then
                            txtlbl.Width = p1.X - page_left - txtlbl.Left
                            txtlbl.Height = p1.Y - page_top - txtlbl.Top
                        End If
                    End If
                    ' Live previews for the shape modes. A zero width or height is raised to 1 so
                    ' something is drawn from the first movement.
                    If frmForm1.g_workmode = UserInteractiveWorkMode.AddHyperlink Then
                        Dim r As New Rectangle
                        r.X = e_x
                        r.Y = e_y
                        r.Width = p1.X - page_left - e_x
                        r.Height = p1.Y - page_top - e_y
                        If r.Height = 0 Then
                            r.Height = r.Height + 1
                        End If
                        If r.Width = 0 Then
                            r.Width = r.Width + 1
                        End If

                        Dim brush As System.Drawing.Brush
                        Dim color As System.Drawing.Color
                        color = System.Drawing.Color.FromArgb(50, PdfPageView1.DefaultHighlightAnnotationColor.R, PdfPageView1.DefaultHighlightAnnotationColor.G, PdfPageView1.DefaultHighlightAnnotationColor.B)
                        brush = New System.Drawing.SolidBrush(color)
                        e_g.FillRectangle(brush, r)
                        PdfPageView1.Invalidate()
                    End If

                    If frmForm1.g_workmode = UserInteractiveWorkMode.Circle Then
                        Dim r As New Rectangle
                        r.X = e_x
                        r.Y = e_y
                        r.Width = p1.X - page_left - e_x
                        r.Height = p1.Y - page_top - e_y
                        If r.Height = 0 Then
                            r.Height = r.Height + 1
                        End If
                        If r.Width = 0 Then
                            r.Width = r.Width + 1
                        End If

                        Dim myPen As New Pen(PdfPageView1.DefaultEllipseAnnotationBorderColor, 2)
                        e_g.DrawEllipse(myPen, r)
                        myPen.Dispose()
                        PdfPageView1.Invalidate()
                    End If
                    ' Stretches lbl to the drag. lbl has to exist before this mode pans.
                    If frmForm1.g_workmode = UserInteractiveWorkMode.RectAreaSelection Then
                        Dim r As New Rectangle
                        r.X = e_x
                        r.Y = e_y
                        r.Width = p1.X - page_left - e_x
                        r.Height = p1.Y - page_top - e_y
                        If r.Height = 0 Then
                            r.Height = r.Height + 1
                        End If
                        If r.Width = 0 Then
                            r.Width = r.Width + 1
                        End If
                        lbl.Width = r.Width
                        lbl.Height = r.Height
                        PdfPageView1.Invalidate()
                    End If
                    If frmForm1.g_workmode = UserInteractiveWorkMode.Square Then
                        Dim r As New Rectangle
                        r.X = e_x
                        r.Y = e_y
                        r.Width = p1.X - page_left - e_x
                        r.Height = p1.Y - page_top - e_y
                        If r.Height = 0 Then
                            r.Height = r.Height + 1
                        End If
                        If r.Width = 0 Then
                            r.Width = r.Width + 1
                        End If

                        Dim myPen As New Pen(frmForm1.Panel_LineColor.Style.BackColor1.Color, 2)
                        e_g.DrawRectangle(myPen, r.X, r.Y, r.Width, r.Height)
                        myPen.Dispose()
                        PdfPageView1.Invalidate()
                    End If
                    If frmForm1.g_workmode = UserInteractiveWorkMode.Line Then
                        Trace.WriteLine("GID_PAN p=" & p1.X & ":" & p1.Y)

                        Dim r As New Rectangle
                        r.X = e_x
                        r.Y = e_y
                        r.Width = p1.X - page_left - e_x
                        r.Height = p1.Y - page_top - e_y
                        If r.Height = 0 Then
                            r.Height = r.Height + 1
                        End If
                        PdfPageView1.Cursor = Cursors.Cross
                        Dim myPen As New Pen(PdfPageView1.DefaultInkAnnotationColor, 2)
                        e_g.DrawLine(myPen, r.X, r.Y, r.X + r.Width, r.Y + r.Height)
                        myPen.Dispose()
                        PdfPageView1.Invalidate()
                    End If

                End If

                ' GID_PAN closes the gesture info handle, passes the message to the base
                ' procedure and reports it as handled with Result 1. The other gesture ids are
                ' passed to MyBase.WndProc further below.
                Common.CloseGestureInfoHandle(lParam)
                MyBase.WndProc(m)
                m.Result = New IntPtr(1)
            End If
            ' Gesture ids 5 to 8 are only written to the trace.
            If gi.dwID = 5 Then
                Trace.WriteLine("GID_ROTATE ")
            End If
            If gi.dwID = 6 Then
                Trace.WriteLine("GID_TWOFINGERTAP ")
            End If
            If gi.dwID = 7 Then
                Trace.WriteLine("GID_PRESSANDTAP ")
            End If
            If gi.dwID = 8 Then
                Trace.WriteLine("GID_SCROLL gi.ullArguments=" & gi.ullArguments)
                If gi.ullArguments = 0 Then
                    Trace.WriteLine("ARG_SCROLL_NONE")
                End If
                If gi.ullArguments = 1 Then
                    Trace.WriteLine("ARG_SCROLL_DOWN")
                End If
                If gi.ullArguments = 2 Then
                    Trace.WriteLine("ARG_SCROLL_LEFT")
                End If
                If gi.ullArguments = 3 Then
                    Trace.WriteLine("ARG_SCROLL_UP")
                End If
                If gi.ullArguments = 4 Then
                    Trace.WriteLine("ARG_SCROLL_RIGHT")
                End If

            End If
            If gi.dwID <> Common.GID_PAN Then
                MyBase.WndProc(m)
            End If
        Else
            MyBase.WndProc(m)

        End If
    End Sub
    Private Sub PdfPageView1_AfterAnnotationResize(ByVal sender As Object, ByVal e As O2S.Components.PDFView4NET.AfterAnnotationResizeEventArgs) Handles PdfPageView1.AfterAnnotationResize
        frmForm1.AfterAnnotationResize(sender, e, Me)
    End Sub
    ''' <summary>
    ''' Alt with Left or Right turns one page and returns. Without the return, the plain Left and
    ''' Right tests below would turn a second page.
    ''' </summary>
    Private Sub PdfPageView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles PdfPageView1.KeyDown
        If e.KeyCode = Keys.Left And e.Alt Then
            PdfPageView1.GoToPrevPage()
            Exit Sub
        ElseIf e.KeyCode = Keys.Right And e.Alt Then
            PdfPageView1.GoToNextPage()
            Exit Sub
        End If
        If e.KeyCode = Keys.Right Then
            PdfPageView1.GoToNextPage()
        End If
        If e.KeyCode = Keys.Left Then
            PdfPageView1.GoToPrevPage()
        End If
        If e.KeyCode = Keys.Back Then
            PdfPageView1.GoToPrevPage()
        End If
        ' Delete removes the selected annotation through Form1. Ctrl+Alt+H and Ctrl+Alt+V tile the
        ' document windows, and Ctrl+Alt+M reapplies the thumbnail layout.
        If e.KeyCode = Keys.Delete Then
            If Not selected_annotation Is Nothing Then
                frmForm1.delete_Annotation_Object(Me)
            End If
        End If
        If e.KeyCode = Keys.H And e.Alt And e.Control Then
            frmForm1.LayoutMdi(MdiLayout.TileHorizontal)
        End If
        If e.KeyCode = Keys.V And e.Alt And e.Control Then
            frmForm1.LayoutMdi(MdiLayout.TileVertical)
        End If
        If e.KeyCode = Keys.M And e.Alt And e.Control Then
            Call FormDocument_PreShown()
        End If
        If e.KeyCode = Keys.C And e.Control Then
            If Not selected_text Is Nothing Then
                Clipboard.SetDataObject(selected_text.Text)
                frmForm1.LabelItem_Status.Text = My.Resources.STATUS_CLIPBOARD_COPY
            End If
        End If
    End Sub
    ''' <summary>
    ''' Clicking the page clears both selections, so ContextMenuStrip1 will cancel until something
    ''' is selected again.
    ''' </summary>
    Private Sub PdfPageView1_PageClick(ByVal sender As Object, ByVal e As O2S.Components.PDFView4NET.PageClickEventArgs) Handles PdfPageView1.PageClick
        selected_annotation = Nothing
        selected_text = Nothing

    End Sub
    Private Sub PdfPageView1_AfterAnnotationAdd(ByVal sender As Object, ByVal e As O2S.Components.PDFView4NET.AfterAnnotationAddEventArgs) Handles PdfPageView1.AfterAnnotationAdd

        frmForm1.AfterAnnotationAdd(sender, e, Me)

    End Sub
    ''' <summary>
    ''' Before a link leaves the page, the typed note is stored for the current page, because
    ''' PageNumberChanged would otherwise read the new page from the counter. A URI that is not http
    ''' or https is treated as the name of a document to bring forward in Form1, and it is broadcast
    ''' as "control-tab" when synced.
    ''' </summary>
    Private Sub PdfPageView1_BeforeLinkExecute(ByVal sender As Object, ByVal e As O2S.Components.PDFView4NET.BeforeLinkExecuteEventArgs) Handles PdfPageView1.BeforeLinkExecute
        If notes_text(PdfPageView1.PageNumber) <> RichTextBox1.Text Then
            notes_text(PdfPageView1.PageNumber) = RichTextBox1.Text
            If notes_creationDate(PdfPageView1.PageNumber) = "" Then
                notes_creationDate(PdfPageView1.PageNumber) = Now.ToString("yyyy/MM/dd HH:mm:ss")
            End If
            notes_modifiedDate(PdfPageView1.PageNumber) = Now.ToString("yyyy/MM/dd HH:mm:ss")

        End If
        If e.Link.Action.Type = PDFActionType.LaunchAction AndAlso TypeOf e.Link.Action Is PDFUriAction Then
            Dim pdfuriAction As PDFUriAction = CType(e.Link.Action, PDFUriAction)
            If Not (pdfuriAction.URI.StartsWith("http://") Or pdfuriAction.URI.StartsWith("https://")) Then
                frmForm1.change_ActiveDocuemnt(pdfuriAction.URI)
                If frmForm1.viewer_admin And frmForm1.ButtonItem_Sync.Checked Then
                    frmForm1.sendBroadcastMessage("control-tab", pdfuriAction.URI)

                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' After a link has run, the page counter shows the landing page and the note box shows that
    ''' page's note.
    ''' </summary>
    Private Sub PdfPageView1_AfterLinkExecute(ByVal sender As Object, ByVal e As O2S.Components.PDFView4NET.AfterLinkExecuteEventArgs) Handles PdfPageView1.AfterLinkExecute
        frmForm1.LabelItem_TotalPage.Text = " / " & PdfDocument1.PageCount
        frmForm1.TextBoxItem_currpage.Text = PdfPageView1.PageNumber + 1

        RichTextBox1.Text = notes_text(PdfPageView1.PageNumber)
    End Sub
    Private Sub PdfPageView1_AfterAnnotationMove(ByVal sender As Object, ByVal e As O2S.Components.PDFView4NET.AfterAnnotationMoveEventArgs) Handles PdfPageView1.AfterAnnotationMove
        frmForm1.AfterAnnotationMove(sender, e, Me)

    End Sub
    Public Sub PdfPageView1_AnnotationDoubleClick(ByVal sender As Object, ByVal e As O2S.Components.PDFView4NET.AnnotationClickEventArgs) Handles PdfPageView1.AnnotationDoubleClick

        frmForm1.AnnotationDoubleClick(sender, e, Me)

    End Sub
    Private Sub PdfPageView1_AnnotationClick(ByVal sender As Object, ByVal e As O2S.Components.PDFView4NET.AnnotationClickEventArgs) Handles PdfPageView1.AnnotationClick

        frmForm1.AnnotationClick(sender, e, Me)

    End Sub
    Private Sub PdfPageView1_PageNumberChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PdfPageView1.PageNumberChanged
        ' An empty counter means no page is displayed, as after the last document closes, and the
        ' handler does nothing.
        If frmForm1.TextBoxItem_currpage.Text = "" Then
            Exit Sub
        End If
        If PdfPageView1.PageNumber = 0 Then
            frmForm1.ButtonItem_Left.Enabled = False

        Else
            frmForm1.ButtonItem_Left.Enabled = True

        End If
        If PdfPageView1.PageNumber + 1 = PdfDocument1.PageCount Then
            frmForm1.ButtonItem_Right.Enabled = False

        Else
            frmForm1.ButtonItem_Right.Enabled = True

        End If
        ' The counter still shows the page being left, one-based, so the box's note is stored
        ' there before the new page's note is loaded. Example: counter "3" moving to page index 4
        ' stores the note at index 2, loads index 4, then shows "5".
        Dim page_no As Integer
        page_no = CInt(frmForm1.TextBoxItem_currpage.Text)
        If notes_text(page_no - 1) <> RichTextBox1.Text Then
            notes_text(page_no - 1) = RichTextBox1.Text
            If notes_creationDate(page_no - 1) = "" Then
                notes_creationDate(page_no - 1) = Now.ToString("yyyy/MM/dd HH:mm:ss")

            End If
            notes_modifiedDate(page_no - 1) = Now.ToString("yyyy/MM/dd HH:mm:ss")

        End If
        selectBookmark()
        ' program_change stops RichTextBox1_TextChanged from storing the loaded note again and
        ' marking the document changed.
        program_change = True
        RichTextBox1.Text = notes_text(PdfPageView1.PageNumber)
        program_change = False
        ' With the Rotate90 switch on, the page is turned 90 degrees past its saved rotation, with
        ' 270 wrapping to 0. Otherwise the saved rotation is restored. The four tests read
        ' page_Rotation, which is not changed here, so only one of them applies.
        If frmForm1.SwitchButtonItem_Rotate90.Value Then

            If page_Rotation(PdfPageView1.PageNumber) = 0 Then
                PdfDocument1.Pages(PdfPageView1.PageNumber).Rotation = CType(90, PDFPageRotation)
            End If
            If page_Rotation(PdfPageView1.PageNumber) = 90 Then
                PdfDocument1.Pages(PdfPageView1.PageNumber).Rotation = CType(180, PDFPageRotation)
            End If

            If page_Rotation(PdfPageView1.PageNumber) = 180 Then
                PdfDocument1.Pages(PdfPageView1.PageNumber).Rotation = CType(270, PDFPageRotation)
            End If

            If page_Rotation(PdfPageView1.PageNumber) = 270 Then
                PdfDocument1.Pages(PdfPageView1.PageNumber).Rotation = CType(0, PDFPageRotation)
            End If

        Else
            PdfDocument1.Pages(PdfPageView1.PageNumber).Rotation = CType(page_Rotation(PdfPageView1.PageNumber), PDFPageRotation)

        End If
        frmForm1.TextBoxItem_currpage.Text = PdfPageView1.PageNumber + 1
        ' In thumbnail mode the strip's selection follows the page. It is cleared to Nothing
        ' before the one-page array is assigned.
        If frmForm1.g_thumbnail Then
            PdfPageThumbnailView1.SelectedPages = Nothing
            Dim ac As Integer() = New Integer(0) {}
            ac(0) = PdfPageView1.PageNumber
            PdfPageThumbnailView1.SelectedPages = ac
        End If
        ' A page change that came from a received message only clears msg_rec and is not broadcast
        ' back.
        If frmForm1.msg_rec Then
            frmForm1.msg_rec = False
            Exit Sub
        End If
        If frmForm1.viewer_admin And frmForm1.ButtonItem_Sync.Checked Then
            frmForm1.LabelItem_Status.Text = String.Format(My.Resources.TEXT_PAGECHANGE, PdfPageView1.PageNumber + 1)

            ' Broadcasts the zero-based page index and the PDF file name, separated by a comma.
            frmForm1.sendBroadcastMessage("control-page", PdfPageView1.PageNumber & "," & PdfFileName)
        End If
        ' Pages with freehand strokes are repainted so PdfPageView1_Paint draws them over the new
        ' page.
        If Not page_Brush Is Nothing Then
            If Not page_Brush(PdfPageView1.PageNumber) Is Nothing Then
                If page_Brush(PdfPageView1.PageNumber).Count > 0 Then
                    PdfPageView1.Invalidate()
                End If
            End If

        End If
    End Sub
    ''' <summary>
    ''' Both menu items take the same path as a double-click on the annotation, with Nothing as
    ''' sender and event args, after checking that one is selected.
    ''' </summary>
    Private Sub ToolStripMenuItem_Property_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_Property.Click, ToolStripMenuItem_Edit.Click
        If selected_annotation Is Nothing Then
            MsgBox(My.Resources.MSG_ERROR_NOSELECT_ANNOTATIN, MsgBoxStyle.OkOnly, frmForm1.oTitle)
            Exit Sub
        End If
        PdfPageView1_AnnotationDoubleClick(Nothing, Nothing)
    End Sub

    Private Sub ToolStripMenuItem_Delete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem_Delete.Click
        If selected_annotation Is Nothing Then
            MsgBox(My.Resources.MSG_ERROR_NOSELECT_ANNOTATIN, MsgBoxStyle.OkOnly, frmForm1.oTitle)
            Exit Sub
        End If
        ' Only pages that hold annotations are passed to Form1 for deletion. The document is then
        ' marked changed.
        If PdfDocument1.Pages(PdfPageView1.PageNumber).Annotations.Count > 0 Then
            frmForm1.delete_Annotation_Object(Me)
            frmForm1.Document_Change(True, Me)
            frmForm1.LabelItem_Status.Text = My.Resources.STATUS_CLEAR
        End If
    End Sub
    Private Sub ToolStripMenuItem_EditCopy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem_EditCopy.Click, ToolStripMenuItem_TextCopy.Click
        ' Copy from the menu builds a Ctrl+C key event and sends it through the page view's key
        ' handler.
        PdfPageView1_KeyDown(PdfPageView1, New KeyEventArgs(Keys.C Or Keys.Control))
    End Sub

    ''' <summary>
    ''' Writes the selected attachment to the capture folder and shows it as the property dialog's
    ''' Preview button does.
    ''' </summary>
    Private Sub ToolStripMenuItem_Preview_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem_Preview.Click
        Dim fa As PDFFileAttachmentAnnotation = TryCast(selected_annotation, PDFFileAttachmentAnnotation)
        If fa Is Nothing OrElse fa.Data Is Nothing Then Exit Sub
        ' Only the file name of the attachment is kept, and it is appended straight to
        ' g_screencapturepath, so that path is expected to end with a separator. An existing file
        ' of that name is overwritten.
        IO.File.WriteAllBytes(frmForm1.g_screencapturepath & IO.Path.GetFileName(fa.FileName), fa.Data)
        Dim frm2 As New Form2
        frm2.frmForm1 = frmForm1
        frm2.TextBox_FileName.Text = IO.Path.GetFileName(fa.FileName)
        frm2.Button_Preview_Click(Nothing, Nothing)
        frm2.Dispose()
    End Sub

    ''' <summary>
    ''' Sends the selected annotation with the share flag forced to True, whatever the Sync button's
    ''' state.
    ''' </summary>
    Private Sub ToolStripMenuItem_SendTo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem_SendTo.Click
        If selected_annotation Is Nothing Then
            MsgBox(My.Resources.MSG_ERROR_NOSELECT_ANNOTATIN, MsgBoxStyle.OkOnly, frmForm1.oTitle)
            Exit Sub
        End If
        frmForm1.AfterAnnotation(selected_annotation, True, Me)
    End Sub

    ''' <summary>
    ''' The menu opens only with a selected annotation or text. In Normal and None modes, Edit is
    ''' shown only for text annotations. Send and ToolStripMenuItem1 appear together for the admin,
    ''' except for rich media, attachments and movies when ipaduse is set, and for stamps whose icon
    ''' is "VideoFile". Work modes other than the three tested cancel the menu.
    ''' </summary>
    Private Sub ContextMenuStrip1_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        If selected_annotation Is Nothing And selected_text Is Nothing Then
            e.Cancel = True
            Exit Sub
        End If
        If PdfPageView1.WorkMode = UserInteractiveWorkMode.Normal Then
            If selected_annotation Is Nothing Then
                e.Cancel = True
                Exit Sub
            End If
            If selected_annotation.Type = PDFAnnotationType.Text Then
                Me.ToolStripMenuItem_Edit.Visible = True
            Else
                Me.ToolStripMenuItem_Edit.Visible = False
            End If
            If frmForm1.viewer_admin Then
                Me.ToolStripMenuItem_SendTo.Visible = True
                Me.ToolStripMenuItem1.Visible = True
                If frmForm1.ipaduse Then
                    If selected_annotation.Type = PDFAnnotationType.RichMedia Then
                        Me.ToolStripMenuItem_SendTo.Visible = False
                        Me.ToolStripMenuItem1.Visible = False
                    End If
                    If selected_annotation.Type = PDFAnnotationType.FileAttachment Then
                        Me.ToolStripMenuItem_SendTo.Visible = False
                        Me.ToolStripMenuItem1.Visible = False
                    End If
                    If selected_annotation.Type = PDFAnnotationType.Movie Then
                        Me.ToolStripMenuItem_SendTo.Visible = False
                        Me.ToolStripMenuItem1.Visible = False
                    End If
                End If
                If selected_annotation.Type = PDFAnnotationType.Stamp Then
                    Dim stampAnnotation As PDFStampAnnotation = CType(selected_annotation, PDFStampAnnotation)
                    If stampAnnotation.IconName = "VideoFile" Then
                        Me.ToolStripMenuItem_SendTo.Visible = False
                        Me.ToolStripMenuItem1.Visible = False
                    End If
                End If

            Else
                Me.ToolStripMenuItem_SendTo.Visible = False
                Me.ToolStripMenuItem1.Visible = False

            End If
            Me.ToolStripMenuItem_EditCopy.Visible = False
            ' Preview shows an attached file, as the annotation click sets it.
            If selected_annotation.Type = PDFAnnotationType.FileAttachment Then
                Me.ToolStripMenuItem_Preview.Visible = True
            Else
                Me.ToolStripMenuItem_Preview.Visible = False

            End If
        ElseIf PdfPageView1.WorkMode = UserInteractiveWorkMode.TextSelection Then
            Me.ToolStripMenuItem_Preview.Visible = False
            Me.ToolStripMenuItem_EditCopy.Visible = True
            Me.ToolStripMenuItem_Edit.Visible = False
            If frmForm1.viewer_admin Then
                Me.ToolStripMenuItem_SendTo.Visible = True
                Me.ToolStripMenuItem1.Visible = True
                If frmForm1.ipaduse AndAlso Not selected_annotation Is Nothing Then
                    If selected_annotation.Type = PDFAnnotationType.RichMedia Then
                        Me.ToolStripMenuItem_SendTo.Visible = False
                        Me.ToolStripMenuItem1.Visible = False
                    End If
                    If selected_annotation.Type = PDFAnnotationType.FileAttachment Then
                        Me.ToolStripMenuItem_SendTo.Visible = False
                        Me.ToolStripMenuItem1.Visible = False
                    End If
                    If selected_annotation.Type = PDFAnnotationType.Movie Then
                        Me.ToolStripMenuItem_SendTo.Visible = False
                        Me.ToolStripMenuItem1.Visible = False
                    End If
                End If
                If Not selected_annotation Is Nothing AndAlso selected_annotation.Type = PDFAnnotationType.Stamp Then
                    Dim stampAnnotation As PDFStampAnnotation = CType(selected_annotation, PDFStampAnnotation)
                    If stampAnnotation.IconName = "VideoFile" Then
                        Me.ToolStripMenuItem_SendTo.Visible = False
                        Me.ToolStripMenuItem1.Visible = False
                    End If
                End If

            Else
                Me.ToolStripMenuItem_SendTo.Visible = False
                Me.ToolStripMenuItem1.Visible = False

            End If
            If Not selected_text Is Nothing Then
                Me.ToolStripMenuItem_EditCopy.Visible = True
            Else
                Me.ToolStripMenuItem_EditCopy.Visible = False
            End If

        ElseIf PdfPageView1.WorkMode = UserInteractiveWorkMode.None Then
            Me.ToolStripMenuItem_Preview.Visible = False
            If selected_annotation.Type = PDFAnnotationType.Text Then
                Me.ToolStripMenuItem_Edit.Visible = True
            Else
                Me.ToolStripMenuItem_Edit.Visible = False
            End If
            If frmForm1.viewer_admin Then
                Me.ToolStripMenuItem_SendTo.Visible = True
                Me.ToolStripMenuItem1.Visible = True
                If frmForm1.ipaduse Then
                    If selected_annotation.Type = PDFAnnotationType.RichMedia Then
                        Me.ToolStripMenuItem_SendTo.Visible = False
                        Me.ToolStripMenuItem1.Visible = False
                    End If
                    If selected_annotation.Type = PDFAnnotationType.FileAttachment Then
                        Me.ToolStripMenuItem_SendTo.Visible = False
                        Me.ToolStripMenuItem1.Visible = False
                    End If
                    If selected_annotation.Type = PDFAnnotationType.Movie Then
                        Me.ToolStripMenuItem_SendTo.Visible = False
                        Me.ToolStripMenuItem1.Visible = False
                    End If
                End If
                If selected_annotation.Type = PDFAnnotationType.Stamp Then
                    Dim stampAnnotation As PDFStampAnnotation = CType(selected_annotation, PDFStampAnnotation)
                    If stampAnnotation.IconName = "VideoFile" Then
                        Me.ToolStripMenuItem_SendTo.Visible = False
                        Me.ToolStripMenuItem1.Visible = False
                    End If
                End If

            Else
                Me.ToolStripMenuItem_SendTo.Visible = False
                Me.ToolStripMenuItem1.Visible = False

            End If
            Me.ToolStripMenuItem_EditCopy.Visible = False
        Else

            e.Cancel = True
        End If
    End Sub
    ''' <summary>
    ''' The note pane's menu. Course viewer types leave the send item's text unchanged. Other types
    ''' name the group when one is entered, or everyone otherwise.
    ''' </summary>
    Private Sub ContextMenuStrip2_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip2.Opening
        If frmForm1.g_viewertype = Form1.ViewerType.Course Or frmForm1.g_viewertype = Form1.ViewerType.Course_Easy Then

        Else
            If frmForm1.TextBox_Group.Text <> "" Then
                ToolStripMenuItem_NoteSendTo.Text = String.Format(My.Resources.MSG_SEND_GROUP, frmForm1.TextBox_Group.Text)

            Else
                ToolStripMenuItem_NoteSendTo.Text = My.Resources.MSG_SEND_ALL

            End If
        End If
        If RichTextBox1.SelectionLength > 0 Then
            ToolStripMenuItem_Cut.Enabled = True
        Else
            ToolStripMenuItem_Cut.Enabled = False

        End If
        ' Mono gives no data object for an empty clipboard.
        If Clipboard.GetDataObject()?.GetDataPresent(DataFormats.Text) Then
            ToolStripMenuItem_Past.Enabled = True
        Else
            ToolStripMenuItem_Past.Enabled = False
        End If
        If frmForm1.viewer_admin Then
            ToolStripMenuItem2.Visible = True
            ToolStripMenuItem_NoteSendTo.Visible = True
        Else
            ToolStripMenuItem2.Visible = False
            ToolStripMenuItem_NoteSendTo.Visible = False
        End If
    End Sub

    Private Sub ToolStripMenuItem_Cut_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem_Cut.Click
        If RichTextBox1.SelectionLength > 0 Then
            RichTextBox1.Cut()
        End If
    End Sub

    Private Sub ToolStripMenuItem_Copy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem_Copy.Click
        If RichTextBox1.SelectionLength > 0 Then
            RichTextBox1.Copy()
        End If
    End Sub

    Private Sub ToolStripMenuItem_Past_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem_Past.Click
        If Clipboard.GetDataObject()?.GetDataPresent(DataFormats.Text) Then
            RichTextBox1.Paste()

        End If
    End Sub

    ''' <summary>
    ''' Sends the selected note text, or the whole note when nothing is selected, headed by
    ''' "&lt;&lt;user&gt;&gt;" and a line break and Base64 encoded. Base64 holds no commas, so the
    ''' comma-separated payload of text, PDF name and page splits cleanly.
    ''' </summary>
    Private Sub ToolStripMenuItem_NoteSendTo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem_NoteSendTo.Click
        If RichTextBox1.Text = "" Then
            Exit Sub
        End If
        Dim b64txt As String
        Dim target As String

        target = ""

        If RichTextBox1.SelectionLength > 0 Then
            b64txt = Common.EncodeBase64("<<" & frmForm1.g_username & ">>" & vbCrLf + RichTextBox1.SelectedText)
        Else
            b64txt = Common.EncodeBase64("<<" & frmForm1.g_username & ">>" & vbCrLf + RichTextBox1.Text)
        End If

        ' Notes larger than g_socket_packet_size are not sent inline. Without a relay URL the user
        ' is told the limit. With one, the text is uploaded as a file and only its download URL is
        ' broadcast.
        If b64txt.Length > frmForm1.g_socket_packet_size Then
            Dim strfile As String = "note_page" + PdfPageView1.PageNumber.ToString + ".txt"
            If frmForm1.serverRelayURL Is Nothing Or frmForm1.serverRelayURL = "" Then
                MsgBox(String.Format(My.Resources.MSG_NOTESIZE_ERR, frmForm1.g_socket_packet_size), MsgBoxStyle.OkOnly, frmForm1.oTitle)

                Exit Sub
            End If
            Dim strUrl As String = frmForm1.serverRelayURL & "/upload.php"
            ' strfile is a bare name, so its directory part is empty and it is placed in the
            ' capture folder.
            If System.IO.Path.GetDirectoryName(strfile).Length = 0 Then
                strfile = frmForm1.g_screencapturepath & strfile
            End If

            Dim iArray() As Byte = System.Text.Encoding.GetEncoding("UTF-8").GetBytes(b64txt)
            Dim strm As System.IO.FileStream = New System.IO.FileStream(strfile, IO.FileMode.Create, IO.FileAccess.Write)
            strm.Write(iArray, 0, iArray.Length)
            strm.Close()

            Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("UTF-8")
            Dim boundary As String = Environment.TickCount.ToString()
            Dim xmlDoc As New System.Xml.XmlDocument
            Try

                Dim req As System.Net.HttpWebRequest = DirectCast(System.Net.WebRequest.Create(strUrl), HttpWebRequest)
                ' g_ProxySetting False uses Form1's configured proxy, and True uses the system
                ' default. Accept-Language falls back to "ja" when no locale is set.
                If frmForm1.g_ProxySetting = False Then
                    req.Proxy = frmForm1.g_Proxy
                Else
                    req.Proxy = WebRequest.DefaultWebProxy
                End If
                If frmForm1.g_Locale = "" Then
                    req.Headers.Add("Accept-Language", "ja")
                Else
                    req.Headers.Add("Accept-Language", frmForm1.g_Locale)
                End If

                req.Method = "POST"
                req.ContentType = "multipart/form-data; boundary=" & boundary

                ' Multipart body: a "room" field with my_room, then the file part. The closing
                ' boundary is built separately because the file bytes go between the two.
                Dim formData As String = ""
                formData = "--" & boundary & vbCrLf & _
                            "Content-Disposition: form-data; name=""room""" & vbCrLf + vbCrLf & _
                            frmForm1.my_room & vbCrLf & _
                            "--" & boundary & vbCrLf & _
                            "Content-Disposition: form-data; name=""upfile""; filename=""" & strfile & """" & vbCrLf & _
                            "Content-Type: application/octet-stream" & vbCrLf & _
                            "Content-Transfer-Encoding: binary" & vbCrLf + vbCrLf

                Dim add_ary As Byte() = enc.GetBytes(formData)
                formData = vbCrLf & "--" & boundary & "--" & vbCrLf
                Dim last_ary As Byte() = enc.GetBytes(formData)
                Using fs As New System.IO.FileStream(strfile, IO.FileMode.Open, IO.FileAccess.Read)
                ' ContentLength must equal the header, file and closing boundary bytes together,
                ' because all three are written in that order.
                req.ContentLength = add_ary.Length + last_ary.Length + fs.Length

                Using reqStrm As System.IO.Stream = req.GetRequestStream()
                reqStrm.Write(add_ary, 0, add_ary.Length)
                Dim buffer As Byte() = New Byte(4096) {}
                Dim readSize As Integer = 0
                Dim totalSize As Integer = 0
                ' The file is copied in chunks, and DoEvents keeps the window responsive during
                ' the upload.
                Do
                    readSize = fs.Read(buffer, 0, buffer.Length)
                    If readSize = 0 Then Exit Do
                    reqStrm.Write(buffer, 0, readSize)
                    totalSize += readSize
                    Application.DoEvents()
                Loop
                fs.Close()
                reqStrm.Write(last_ary, 0, last_ary.Length)
                reqStrm.Close()
                End Using
                End Using

                Using hres As System.Net.HttpWebResponse = DirectCast(req.GetResponse(), HttpWebResponse)
                Dim resStrm As System.IO.Stream = hres.GetResponseStream()
                Dim sr As New System.IO.StreamReader(resStrm, enc)
                Dim msg1 As String = sr.ReadToEnd()
                sr.Close()
                If msg1 Is Nothing Then
                    Exit Sub

                End If
                End Using
            Catch ex As Exception
                ' Any failure in the upload or the response shows the error and sends nothing.
                MsgBox(My.Resources.MSG_FILEATT_SEND_ERR & ex.Message, MsgBoxStyle.OkOnly, frmForm1.oTitle)
                Exit Sub
            End Try


            ' The broadcast carries a download URL built from the relay, the room and the file
            ' name, in place of the text.
            Dim url1 As String = frmForm1.serverRelayURL & "/getfile.php?room=" & frmForm1.my_room & "&file=" + System.IO.Path.GetFileName(strfile)


            frmForm1.sendBroadcastMessage("note_text_s", url1 & "," & PdfFileName & "," & PdfPageView1.PageNumber)
        Else
            frmForm1.sendBroadcastMessage("note_text", b64txt & "," & PdfFileName & "," & PdfPageView1.PageNumber)
        End If


        frmForm1.LabelItem_Status.Text = My.Resources.STATUS_SEND_NOTE

    End Sub


    ''' <summary>
    ''' Toggles the note pane. Shown, it takes the bottom 200 pixels and the splitter can be moved.
    ''' Hidden, the splitter goes to the full height.
    ''' </summary>
    Sub ButtonX1_Click()
        If ButtonX1_Tag = 0 Then
            Me.SplitContainer1.SplitterDistance = Me.SplitContainer1.Height - 200
            Me.SplitContainer1.IsSplitterFixed = False
            RichTextBox1.Visible = True
            ButtonX1_Tag = 1
        Else
            Me.SplitContainer1.SplitterDistance = Me.SplitContainer1.Height
            Me.SplitContainer1.IsSplitterFixed = False
            RichTextBox1.Visible = False
            ButtonX1_Tag = 0
        End If
    End Sub
    Private Function midPoint(ByVal p1 As Point, ByVal p2 As Point) As Point
        Dim p As New Point

        p.X = CInt((p1.X + p2.X) / 2.0)
        p.Y = CInt((p1.Y + p2.Y) / 2.0)

        Return p

    End Function
    ''' <summary>
    ''' Escape commits the box. tag is 0 for plain text, 1 for free text mode and 2 for sticky-note
    ''' mode, and sticky-note mode wins when both are set. All values are read before the box is
    ''' disposed. The LostFocus handler is removed before the box leaves the view, so losing focus
    ''' cannot commit the same text a second time.
    ''' </summary>
    Sub TextBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Escape Then
            Dim tag As Integer = 0
            If frmForm1.g_freetextmode Then tag = 1
            If frmForm1.g_fusenmode Then tag = 2

            Dim t As String = txtlbl.Text
            Dim x As Integer = txtlbl.Left
            Dim y As Integer = txtlbl.Top
            Dim width As Integer = txtlbl.Width
            Dim height As Integer = txtlbl.Height
            Dim fontname = txtlbl.Font.FontFamily.Name
            Dim fontsize = txtlbl.Font.Size
            Dim fontcolor As Color
            If Not e Is Nothing Then
                RemoveHandler txtlbl.LostFocus, AddressOf TextBox_LostFocus
                RemoveHandler txtlbl.KeyDown, AddressOf TextBox_KeyDown
                PdfPageView1.Controls.Remove(txtlbl)
                txtlbl.Dispose()
                txtlbl = Nothing

            End If
            If t <> "" Then
                frmForm1.MakeFreeText(t, fontname, fontsize, 0, fontcolor, frmForm1.Panel_TextColor.Style.BackColor1.Color, System.Drawing.Color.Empty, x, y, width, height, tag, Me)
            End If
            frmForm1.LabelItem_Status.Text = ""

        End If
    End Sub

    ''' <summary>
    ''' Commits the text box when it loses focus, in black. Called with Nothing as event args, as
    ''' GID_BEGIN does, it keeps the box for reuse. Otherwise it detaches and disposes it. Empty
    ''' text creates no annotation.
    ''' </summary>
    Sub TextBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim tag As Integer = 0
        If frmForm1.g_freetextmode Then tag = 1
        If frmForm1.g_fusenmode Then tag = 2

        Dim t As String = txtlbl.Text
        Dim x As Integer = txtlbl.Left
        Dim y As Integer = txtlbl.Top
        Dim width As Integer = txtlbl.Width
        Dim height As Integer = txtlbl.Height
        Dim fontname = txtlbl.Font.FontFamily.Name
        Dim fontsize = txtlbl.Font.Size
        If Not e Is Nothing Then
            RemoveHandler txtlbl.LostFocus, AddressOf TextBox_LostFocus
            RemoveHandler txtlbl.KeyDown, AddressOf TextBox_KeyDown
            PdfPageView1.Controls.Remove(txtlbl)
            txtlbl.Dispose()
            txtlbl = Nothing
        End If


        If t <> "" Then
            frmForm1.MakeFreeText(t, fontname, fontsize, 0, System.Drawing.Color.Empty, System.Drawing.Color.Black, System.Drawing.Color.Empty, x, y, width, height, tag, Me)
        End If

        frmForm1.LabelItem_Status.Text = ""


    End Sub

    ''' <summary>
    ''' Added with AddHandler in New. A left press starts the free-text or sticky-note box that
    ''' PDFViewMouseUp sizes, or a brush stroke that PDFViewMouseUp sends; mouse_down_x and
    ''' mouse_down_y place pictures and videos.
    ''' </summary>
    Private Sub PdfPageView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Position and msg_mousedown are recorded for every button. Only the left button starts a
        ' text box or a stroke.
        frmForm1.msg_mousedown = True
        mouse_down_x = e.X
        mouse_down_y = e.Y
        If e.Button <> MouseButtons.Left Then Exit Sub
        ' A new box is started only when none exists, so a second press while one is open does not
        ' replace it.
        If (frmForm1.g_freetextmode Or frmForm1.g_fusenmode) And txtlbl Is Nothing Then
            txtlbl = New TextBox
            AddHandler txtlbl.LostFocus, AddressOf TextBox_LostFocus
            AddHandler txtlbl.KeyDown, AddressOf TextBox_KeyDown
            txtlbl.Left = e.X
            txtlbl.Top = e.Y
            txtlbl.Width = 0
            txtlbl.Height = 0
            txtlbl.BorderStyle = BorderStyle.FixedSingle
            txtlbl.Font = New Font(My.Resources.PRINT_FONT, 10, FontStyle.Regular)
            txtlbl.Multiline = True
            PdfPageView1.Controls.Add(txtlbl)
            lbl_flag = True
        ElseIf frmForm1.g_brushmode Then
            ' A stroke gets its colour and width now, in step with page_Brush as PdfPageView1_Paint needs.
            Dim pg As Integer = PdfPageView1.PageNumber
            If page_Brush(pg) Is Nothing Then page_Brush(pg) = New ArrayList
            If page_Brush_Color(pg) Is Nothing Then page_Brush_Color(pg) = New ArrayList
            If page_Brush_LineWidth(pg) Is Nothing Then page_Brush_LineWidth(pg) = New ArrayList
            page_Brush_Color(pg).Add(frmForm1.Panel_LineColor.Style.BackColor1.Color)
            page_Brush_LineWidth(pg).Add(CDbl(frmForm1.g_Default_FreeLine_Width))
            brush_points = New ArrayList
            page_Brush(pg).Add(brush_points)
            brush_flag = True
            PdfPageView1_MouseMove(sender, e)
        End If
    End Sub

    Private Sub PdfPageView1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' The box follows the cursor from its top-left corner. Dragging up or left leaves it at
        ' size 0 instead of a negative size.
        If lbl_flag And txtlbl IsNot Nothing Then
            txtlbl.Width = Math.Max(0, e.X - txtlbl.Left)
            txtlbl.Height = Math.Max(0, e.Y - txtlbl.Top)
        End If
        If brush_flag And brush_points IsNot Nothing Then
            ' Points are kept in page units from the page's top-left corner, as PdfPageView1_Paint reads them.
            Dim ratio() As Single = getPDFDisplayRation()
            If ratio(2) = 0 Then Exit Sub
            brush_points.Add(New Point(CInt((e.X - ratio(0)) * ratio(2)), CInt((e.Y - ratio(1)) * ratio(2))))
            PdfPageView1.Invalidate()
        End If
    End Sub

    Private Sub PdfPageView1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PdfPageView1.MouseUp
        ' The text selection is read when the mouse is released, before Form1 handles the release.
        If PdfPageView1.WorkMode = UserInteractiveWorkMode.TextSelection Then selected_text = PdfPageView1.SelectedText
        frmForm1.PDFViewMouseUp(sender, e, Me)

    End Sub

    Private Sub PdfPageView1_BeforeAnnotationAdd(ByVal sender As Object, ByVal e As O2S.Components.PDFView4NET.BeforeAnnotationAddEventArgs) Handles PdfPageView1.BeforeAnnotationAdd
        frmForm1.BeforeAnnotationAdd(sender, e, Me)
    End Sub

    ''' <summary>
    ''' Edits by the user are stored for the current page, the document is marked changed, and the
    ''' icons of bookmarks on this page are refreshed to show the note.
    ''' </summary>
    Private Sub RichTextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RichTextBox1.TextChanged
        If program_change Then Exit Sub

        If notes_text(PdfPageView1.PageNumber) <> RichTextBox1.Text Then
            notes_text(PdfPageView1.PageNumber) = RichTextBox1.Text
            If notes_creationDate(PdfPageView1.PageNumber) = "" Then
                notes_creationDate(PdfPageView1.PageNumber) = Now.ToString("yyyy/MM/dd HH:mm:ss")


            End If
            notes_modifiedDate(PdfPageView1.PageNumber) = Now.ToString("yyyy/MM/dd HH:mm:ss")

        End If
        frmForm1.Document_Change(True, Me)
        For i As Integer = 0 To bookmark_count - 1
            If bookmark_info(i).page = PdfPageView1.PageNumber Then
                setTreeIcon(bookmark_info(i).node, PdfDocument1.Pages(PdfPageView1.PageNumber).Annotations.Count, i)
            End If
        Next


    End Sub
    ''' <summary>
    ''' Mirrors the view's zoom into Form1's zoom slider, shown as a percentage. Nothing is done
    ''' while frmForm1 is unset.
    ''' </summary>
    Private Sub PdfPageView1_ZoomChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PdfPageView1.ZoomChanged
        If frmForm1 Is Nothing Then
            Exit Sub
        End If
        frmForm1.SliderItem_Zoom.Value = CInt(PdfPageView1.Zoom)
        frmForm1.SliderItem_Zoom.Text = frmForm1.SliderItem_Zoom.Value & "%"

    End Sub
    Private Sub PdfPageView1_ZoomModeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PdfPageView1.ZoomModeChanged

        If frmForm1 Is Nothing Then
            Exit Sub
        End If

        frmForm1.SliderItem_Zoom.Value = CInt(PdfPageView1.Zoom)
        frmForm1.SliderItem_Zoom.Text = frmForm1.SliderItem_Zoom.Value & "%"

    End Sub
    ''' <summary>
    ''' Scrolls that do not move are ignored, and nothing is broadcast while Form1's g_SyncScroll is
    ''' set. When synced, both orientations send the full X,Y scroll position with the PDF file
    ''' name.
    ''' </summary>
    Private Sub PdfPageView1_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles PdfPageView1.Scroll
        If e.NewValue = e.OldValue Then

            Exit Sub
        End If
        If frmForm1.g_SyncScroll Then
            Exit Sub
        End If
        If e.ScrollOrientation = ScrollOrientation.HorizontalScroll Then
            If frmForm1.viewer_admin And frmForm1.ButtonItem_Sync.Checked Then
                frmForm1.LabelItem_Status.Text = My.Resources.STATUS_HSCROLL & (e.NewValue - e.OldValue)

                frmForm1.sendBroadcastMessage("control-scroll", PdfPageView1.ScrollPosition.X & "," & PdfPageView1.ScrollPosition.Y & "," & PdfFileName)
            End If

        End If
        If e.ScrollOrientation = ScrollOrientation.VerticalScroll Then
            If frmForm1.viewer_admin And frmForm1.ButtonItem_Sync.Checked Then
                frmForm1.LabelItem_Status.Text = My.Resources.STATUS_VSCROLL & (e.NewValue - e.OldValue)

                frmForm1.sendBroadcastMessage("control-scroll", PdfPageView1.ScrollPosition.X & "," & PdfPageView1.ScrollPosition.Y & "," & PdfFileName)
            End If

        End If

    End Sub
    ''' <summary>
    ''' Cancel or an empty password cancels opening. The typed text is passed on as UTF-8
    ''' bytes.
    ''' </summary>
    Private Sub PdfDocument1_PasswordRequired(ByVal sender As Object, ByVal e As O2S.Components.PDFView4NET.PasswordRequiredEventArgs) Handles PdfDocument1.PasswordRequired

        Dim SF As New FormPassword()

        If SF.ShowDialog(Me) = DialogResult.Cancel Then

            e.Cancel = True


        End If
        If SF.TextBoxX1.Text = "" Then
            e.Cancel = True
        End If
        e.Password = Encoding.UTF8.GetBytes(SF.TextBoxX1.Text)

    End Sub
    ''' <summary>
    ''' Returns the screen position of the PDF point (0, page height) in elements 0 and 1, and page
    ''' units per screen pixel in element 2. Example: a page 600 units wide shown 1200 pixels wide
    ''' gives 0.5. If the conversion throws, all values stay 0, and callers test element 2 for 0
    ''' before using it.
    ''' </summary>
    Private Function getPDFDisplayRation() As Single()
        Dim ret(3) As Single
        Try
            Dim pdfLowerLeftCorner As PDFPoint = New PDFPoint(0, PdfDocument1.Pages(PdfPageView1.PageNumber).Height)
            Dim pdfUpperRightCorner As PDFPoint = New PDFPoint(PdfDocument1.Pages(PdfPageView1.PageNumber).Width, 0)

            Dim viewLowerLeftCorner As Point = PdfPageView1.ConvertPDFPointToScreenPoint(PdfPageView1.PageNumber, pdfLowerLeftCorner)
            Dim viewUpperRightCorner As Point = PdfPageView1.ConvertPDFPointToScreenPoint(PdfPageView1.PageNumber, pdfUpperRightCorner)
            Dim displayRation As Single = CSng(PdfDocument1.Pages(PdfPageView1.PageNumber).Width / (viewUpperRightCorner.X - viewLowerLeftCorner.X))
            ret(0) = viewLowerLeftCorner.X
            ret(1) = viewLowerLeftCorner.Y
            ret(2) = displayRation
        Catch ex As System.Exception
        End Try

        Return ret

    End Function

    ''' <summary>
    ''' Redraws the current page's freehand strokes, each with its own colour and width, converting
    ''' stored page units back to screen as unit / ratio + origin.
    ''' </summary>
    Private Sub PdfPageView1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PdfPageView1.Paint
        If Not page_Brush Is Nothing Then
            If Not page_Brush(PdfPageView1.PageNumber) Is Nothing Then
                If page_Brush(PdfPageView1.PageNumber).Count > 0 Then
                    Dim ratio() As Single = getPDFDisplayRation()

                    If ratio(2) = 0 Then
                        Exit Sub
                    End If
                    Trace.WriteLine("Paint!! width=" & ratio(2))

                    e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                    Dim myPen As Pen

                    Dim arry As ArrayList
                    For idx1 As Integer = 0 To page_Brush(PdfPageView1.PageNumber).Count - 1
                        myPen = New Pen(CType(page_Brush_Color(PdfPageView1.PageNumber)(idx1), Color), CSng(page_Brush_LineWidth(PdfPageView1.PageNumber)(idx1)))
                        myPen.LineJoin = Drawing2D.LineJoin.Round
                        Dim path As New Drawing2D.GraphicsPath()
                        path.StartFigure()
                        arry = page_Brush(PdfPageView1.PageNumber)(idx1)

                        Dim cnt As Integer = 0
                        Dim idx As Integer = 0
                        ' Points are taken in consecutive triples (0-2, 3-5, ...). Each triple
                        ' becomes a cubic Bezier from the first to the third point, with control
                        ' points two thirds of the way toward the middle one. Example: (0,0),
                        ' (30,60), (60,0) give controls (20,40) and (40,40). One or two trailing
                        ' points are not drawn until the triple is complete.
                        While cnt < arry.Count
                            If (cnt + 1) Mod 3 = 0 Then

                                Dim p1 As Point = arry(cnt - 2)
                                Dim p2 As Point = arry(cnt - 1)
                                Dim p3 As Point = arry(cnt)
                                p1.X = CInt(p1.X / ratio(2) + ratio(0))
                                p1.Y = CInt(p1.Y / ratio(2) + ratio(1))
                                p2.X = CInt(p2.X / ratio(2) + ratio(0))
                                p2.Y = CInt(p2.Y / ratio(2) + ratio(1))
                                p3.X = CInt(p3.X / ratio(2) + ratio(0))
                                p3.Y = CInt(p3.Y / ratio(2) + ratio(1))
                                Dim p4 As New Point(0, 0)
                                Dim p5 As New Point(0, 0)
                                p4.X = CInt(p2.X * (2 / 3) + p1.X * (1 / 3))
                                p4.Y = CInt(p2.Y * (2 / 3) + p1.Y * (1 / 3))
                                p5.X = CInt(p2.X * (2 / 3) + p3.X * (1 / 3))
                                p5.Y = CInt(p2.Y * (2 / 3) + p3.Y * (1 / 3))
                                path.AddBezier(p1, p4, p5, p3)
                            End If

                            cnt = cnt + 1
                        End While
                        e.Graphics.DrawPath(myPen, path)

                    Next
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Mouse wheel scrolling is broadcast like scroll bar changes when synced, unless Form1's
    ''' g_SyncScroll is set.
    ''' </summary>
    Private Sub PdfPageView1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PdfPageView1.MouseWheel
        If frmForm1.g_SyncScroll Then
            Exit Sub
        End If
        Dim sync As Boolean = frmForm1.viewer_admin And frmForm1.ButtonItem_Sync.Checked

        If (sync) Then
            frmForm1.LabelItem_Status.Text = String.Format(My.Resources.STATUS_VSCROLL, e.Delta)

            frmForm1.sendBroadcastMessage("control-scroll", PdfPageView1.ScrollPosition.X & "," & PdfPageView1.ScrollPosition.Y & "," & PdfFileName)
        End If

    End Sub

    ''' <summary>
    ''' Once shown, a hidden note pane is collapsed again and its splitter is locked. ButtonX1_Click
    ''' unlocks it.
    ''' </summary>
    Private Sub FormDocument_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        If ButtonX1_Tag = 0 Then
            RichTextBox1.Visible = False
            SplitContainer1.IsSplitterFixed = True
            SplitContainer1.SplitterDistance = SplitContainer1.Height
        End If
    End Sub
    ''' <summary>
    ''' Clears the thumbnail selection, then selects the current page. Exceptions are ignored.
    ''' </summary>
    Sub setThumbnailView()
        PdfPageThumbnailView1.SelectedPages = Nothing

        Dim ac As Integer() = New Integer(0) {}
        Try
            ac(0) = PdfPageView1.PageNumber
            PdfPageThumbnailView1.SelectedPages = ac
        Catch ex As Exception
        End Try

    End Sub

    Private Sub PdfPageThumbnailView1_PageClick(ByVal sender As Object, ByVal e As O2S.Components.PDFView4NET.PageClickEventArgs) Handles PdfPageThumbnailView1.PageClick
        Call setThumbnailView()

    End Sub
    ''' <summary>
    ''' One entry of all_annotation: the annotation itself with its id, type, texts, icon, an
    ''' orginal flag and its rectangle corners and size.
    ''' </summary>
    Structure annotation_item_info
        Dim ID As String
        Dim Type As Integer
        Dim Subject As String
        Dim Contents As String
        Dim IconName As String
        Dim orginal As Boolean
        Dim annotation As PDFAnnotation
        Dim LLX As Double
        Dim LLY As Double
        Dim URX As Double
        Dim URY As Double
        Dim Width As Double
        Dim Height As Double

    End Structure
    ''' <summary>
    ''' A bookmark tree node and its zero-based target page, or -1 when it has none.
    ''' </summary>
    Structure bookmark_item_info
        Dim page As Integer
        Dim title As String
        Dim node As TreeNode
    End Structure

End Class
