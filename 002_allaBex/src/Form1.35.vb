' Builds annotations on the active PDF document of a multi-document viewer form and keeps the
' toolbar, the comment list and the change state in step with them. MakeFreeText and the
' paint-mode close handler render content to a bitmap and wrap it in an image-appearance stamp on
' the current page. They then call Document_Change and save_AnnotationInfo and, when admin sync is
' on, pass the annotation on. Document_Change is the shared point that marks a document dirty and
' arms the one-shot autosave timer, whose tick writes recovery copies. Tab-change handlers refresh
' page navigation, sync, save and print buttons from the newly active FormDocument, and a second
' timer polls the server for meeting elapsed time and cost.
Imports System.IO
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDFView4NET.Annotations


Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm


    '-------------------------
    ' リッチテキスト注釈の配置に伴うフリーテキスト注釈を作成

    Public Sub MakeFreeText(ByVal txt As String, _
                                ByVal fontname As String, ByVal fontsize As Single, ByVal borderWidth As Double, _
                                ByVal colorx As Color, ByVal txtcolor As Color, ByVal borderColor As Color, _
                                ByVal xLeft As Integer, ByVal xTop As Integer, ByVal xWidth As Integer, ByVal xHeight As Integer, ByVal mode As Integer, _
                                ByVal newForm As FormDocument)

        ' The text is drawn onto a bitmap that becomes the stamp's image appearance. A parallel
        ' free-text record with the same author, text, colours and rectangle is stored in the
        ' form's tables under the stamp's ID, along with the font name and size.
        Dim rotatex, stext_len, stext_hei, font_space As Integer
        Dim scolor As Drawing.SolidBrush
        Dim sfont As Drawing.Font
        Dim grap As Drawing.Graphics
        Dim rect As Rectangle

        Dim textImage As Image
        Dim fcolor As Pen

        Dim annots As New O2S.Components.PDFView4NET.Annotations.PDFStampAnnotation
        Dim myformimage As PDFImageAppearance
        Dim all_annotation As Integer

        Dim free_annot As iViewerPDFFreeTextAnnotation

        ' フリーテキスト 定義
        annots.Author = g_iesUserName
        annots.CreationDate = Now.ToString("yyyy/MM/dd HH:mm:ss")
        annots.Icon = PDFStampAnnotationIcon.Approved
        annots.ModifiedDate = Now.ToString("yyyy/MM/dd HH:mm:ss")

        annots.Opacity = 1


        ' "&" binds more loosely than "+", so the count plus one is computed first: with 3
        ' annotations already on the page, the subject ends in "4". A mode other than 1 or 2
        ' leaves the subject unset.
        If mode = 1 Then
            annots.Subject = My.Resources.TEXT_FREETEXT & newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.Count + 1
        End If
        If mode = 2 Then
            annots.Subject = My.Resources.TEXT_STICKY_SUBJECT & newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.Count + 1
        End If

        Dim newRect As New Rectangle()

        newRect.X = xLeft
        newRect.Y = xTop
        newRect.Width = xWidth
        newRect.Height = xHeight

        ' xLeft to xHeight are screen coordinates in the page view; the stored rectangle is in PDF
        ' units, and the bitmap size below is derived from that rectangle.
        annots.PDFRectangle = newForm.PdfPageView1.ConvertScreenRectangleToPDFRectangle(newRect)

        annots.Contents = txt

        rotatex = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Rotation

        ' For a page rotated 90 or 270 degrees the bitmap's width and height swap. Dividing by 0.7
        ' and assigning to Integer rounds, so a PDF rectangle 70 wide and 35 high gives a 100 x 50
        ' bitmap at rotation 0, or 50 x 100 at rotation 90.
        If rotatex = 0 Or rotatex = 180 Then
            stext_len = annots.PDFRectangle.Width / 0.7
            stext_hei = annots.PDFRectangle.Height / 0.7
        Else
            stext_hei = annots.PDFRectangle.Width / 0.7
            stext_len = annots.PDFRectangle.Height / 0.7
        End If

        myformimage = New PDFImageAppearance()

        'button Appearance
        textImage = New Bitmap(stext_len, stext_hei)
        grap = System.Drawing.Graphics.FromImage(textImage)
        scolor = New Drawing.SolidBrush(txtcolor)

        ' Comparing a Color with Nothing tests against the default Color value, so the background
        ' is filled only when a real colour was passed; otherwise the bitmap keeps its blank
        ' pixels.
        If colorx <> Nothing Then
            Dim b As New Drawing.SolidBrush(colorx)
            grap.FillRectangle(b, 0, 0, stext_len, stext_hei)
        End If

        font_space = 10

        ' The text area is inset by the border width on every side: borderWidth 2 on a 100 x 50
        ' bitmap gives a 96 x 46 area starting at (2, 2). Fractional widths are rounded by CInt,
        ' so 0.4 draws no frame at all.
        rect = New Rectangle()
        rect.X = borderWidth
        rect.Y = borderWidth
        rect.Width = stext_len - CInt(borderWidth) * 2
        rect.Height = stext_hei - CInt(borderWidth) * 2

        sfont = New Drawing.Font( _
                    fontname, _
                    fontsize, _
                    Drawing.FontStyle.Regular)

        grap.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
        grap.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias


        grap.DrawString(txt, sfont, scolor, rect)

        ' 枠線
        If CInt(borderWidth) > 0 Then
            fcolor = New Pen(borderColor, CInt(borderWidth))

            ' The frame uses the same inset rectangle as the text, so the pen runs along the edge
            ' of the text area.
            grap.DrawRectangle(fcolor, CInt(borderWidth), CInt(borderWidth), stext_len - CInt(borderWidth) * 2, stext_hei - CInt(borderWidth) * 2)

        End If


        sfont.Dispose()
        myformimage.Image = textImage
        annots.Appearance = myformimage
        annots.IconName = "FreeText"
        annots.Rotation = rotatex

        ' The stamp must be on the page before the count is taken. That count is compared with the
        ' one refreshed by save_AnnotationInfo, and the difference is how many rows the comment
        ' list grows by.
        newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.Add(annots)
        all_annotation = newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber)

        save_AnnotationInfo(newForm.PdfPageView1.PageNumber, newForm)

        If frmCommentList IsNot Nothing Then
            frmCommentList.ListViewEx_Annotation.VirtualListSize = frmCommentList.ListViewEx_Annotation.VirtualListSize + (newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber) - all_annotation)
        End If

        grap.Dispose()
        textImage.Dispose()

        free_annot = New iViewerPDFFreeTextAnnotation()
        free_annot.Author = annots.Author
        free_annot.Contents = annots.Contents
        free_annot.Subject = annots.Subject
        free_annot.BorderWidth = borderWidth
        free_annot.Color = annots.Color
        free_annot.TextColor = convertColorToPDFRgbColor(txtcolor)
        free_annot.BorderColor = convertColorToPDFRgbColor(borderColor)
        free_annot.ModifiedDate = annots.ModifiedDate
        free_annot.Rotation = annots.Rotation
        free_annot.PDFRectangle = annots.PDFRectangle

        ' The three form tables are keyed by the stamp's ID, so the free-text record, font name
        ' and font size can all be found for this annotation later.
        newForm.ha_annotation.Add(annots.ID, free_annot)
        newForm.ha_fontname.Add(annots.ID, fontname)
        newForm.ha_fontsize.Add(annots.ID, CStr(fontsize))

        Document_Change(True, newForm)

        myformimage = Nothing
        textImage = Nothing

        ' admin sync
        Dim flag As Boolean
        ' The annotation is passed on only for an admin viewer with the sync button checked;
        ' AfterAnnotation receives both the stamp and the flag.
        flag = viewer_admin And ButtonItem_Sync.Checked
        AfterAnnotation(annots, flag, newForm)

        newForm.ha_annotation_indexid.Add(annots.ID, annots.ID)

        System.GC.Collect()

    End Sub


    ''' <summary>
    ''' The save and quick-save buttons and the form's DocumentChange all follow the flag; clearing
    ''' it also clears admin_annotation.
    ''' </summary>
    Public Sub Document_Change(ByVal flag As Boolean, ByVal newForm As FormDocument)

        ButtonItem_Save.Enabled = flag
        ButtonItem_Save.Enabled = flag
        ButtonItem_QuickSave.Enabled = flag
        newForm.DocumentChange = flag
        If flag = False Then
            newForm.admin_annotation = False
        End If

        If flag = True Then

            ButtonItem_AllDelete.Enabled = True
            ' The timer starts only when idle, so a stream of edits doesn't push the save back:
            ' the first change schedules it. The interval is minutes times 60000 ms with a floor
            ' of 1, so a setting of 0 or less gives 60000 ms and 5 gives 300000 ms.
            If Not Timer_AutoSave.Enabled Then Timer_AutoSave.Interval = Math.Max(1, g_AutoSave_Interval) * 60000 : Timer_AutoSave.Start()

        End If

    End Sub

    ' Autosave for recovery (MSG_CONF_RECOV): g_AutoSave_Interval minutes after a change, each changed document in the
    ' user's temp folder is saved as <file>.sav and its notes as <file>.note, which Download_Contents/Load_Contents read back.
    Friend WithEvents Timer_AutoSave As New System.Windows.Forms.Timer
    Private Sub Timer_AutoSave_Tick(sender As Object, e As EventArgs) Handles Timer_AutoSave.Tick
        ' Stopping first makes each tick one-shot; the timer runs again only when a later
        ' Document_Change(True) finds it stopped. The IsDisposed check covers a tick arriving
        ' while the form is closing.
        Timer_AutoSave.Stop()
        If IsDisposed Then Return
        For Each doc As FormDocument In MdiChildren.OfType(Of FormDocument)()
            ' Only changed documents whose file sits in the per-user folder under the temp path
            ' are saved; that folder is named by the Base64 of the UTF-8 user name. DocumentChange
            ' is left as it is.
            If Not (doc.DocumentChange AndAlso doc.FileName.StartsWith(Path.GetTempPath & Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(g_username)) & "\")) Then Continue For
            ' The PDF goes to a side file next to the document, so the document's own file is not
            ' replaced.
            doc.PdfDocument1.Save(doc.FileName & ".sav")
            Using w As New System.Xml.XmlTextWriter(doc.FileName & ".note", System.Text.Encoding.UTF8)
                ' The note file has one root element, then one element per key of ha_origianl_id,
                ' then one page element per page. Each page element wraps a notes element whose
                ' dates are attributes and whose text is its content; index p of the notes arrays
                ' is written as page p+1.
                w.WriteStartElement("telnoNorView_View")
                For Each id As String In doc.ha_origianl_id.Keys
                    w.WriteStartElement("telnoNorView_OriginalAnnotation") : w.WriteAttributeString("ID", id) : w.WriteEndElement()
                Next
                For p As Integer = 0 To doc.PdfDocument1.PageCount - 1
                    w.WriteStartElement("telnoNorView_Page") : w.WriteAttributeString("page", CStr(p + 1))
                    w.WriteStartElement("telnoNorView_Notes") : w.WriteAttributeString("CreationDate", doc.notes_creationDate(p)) : w.WriteAttributeString("ModifiedDate", doc.notes_modifiedDate(p))
                    w.WriteString(doc.notes_text(p)) : w.WriteEndElement() : w.WriteEndElement()
                Next
                w.WriteEndElement()
            End Using
        Next
    End Sub


    '----
    '  新規注釈作成後処理
    '

    Public Sub AfterAnnotationAdd(ByVal sender As System.Object, ByVal e As AfterAnnotationAddEventArgs, ByVal newForm As FormDocument)

        ' Runs once a page view has added a new annotation. It marks the document changed,
        ' refreshes bookmark icons, passes the annotation on when sync applies, updates counts,
        ' and may return the view to edit mode.
        Dim sub_item As DevComponents.AdvTree.Node

        Dim top_item As DevComponents.AdvTree.Node
        Dim oNode As DevComponents.AdvTree.Node

        Document_Change(True, newForm)

        Dim i As Integer
        ' Each bookmark pointing at the current page gets the page's new annotation count, which
        ' setTreeIcon uses for its tree icon.
        For i = 0 To newForm.bookmark_count - 1
            If newForm.bookmark_info(i).page = newForm.PdfPageView1.PageNumber Then
                newForm.setTreeIcon(newForm.bookmark_info(i).node, newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.Count, i)
            End If
        Next

        Dim flag As Boolean
        Dim all_annotation As Integer
        flag = viewer_admin And ButtonItem_Sync.Checked

        ' On the shared whiteboard document every new annotation is passed on, whatever the admin
        ' or sync state.
        If newForm.Text = My.Resources.TEXT_SHAREDWHITEBOARD Then
            flag = True
        End If

        AfterAnnotation(e.Annotation, flag, newForm)
        ' A sent annotation is known by its own ID, which its later edits, moves and deletion carry to the others.
        If flag AndAlso Not newForm.ha_annotation_indexid.ContainsKey(e.Annotation.ID) Then newForm.ha_annotation_indexid.Add(e.Annotation.ID, e.Annotation.ID)

        ' This uses the same before/after count scheme as MakeFreeText. Here all_annotation_total
        ' is also taken from the list's new size, but only when the comment list form exists.
        all_annotation = newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber)
        save_AnnotationInfo(newForm.PdfPageView1.PageNumber, newForm)

        If frmCommentList IsNot Nothing Then
            frmCommentList.ListViewEx_Annotation.VirtualListSize = frmCommentList.ListViewEx_Annotation.VirtualListSize + (newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber) - all_annotation)
            newForm.all_annotation_total = frmCommentList.ListViewEx_Annotation.VirtualListSize
        End If

        ' リンク注釈の時はすぐにコメントリンクのドロップダウンメニューにも追加する
        If e.Annotation.Type = PDFAnnotationType.Link Then

            Dim first_flag As Boolean
            Dim before_pageno As Integer

            first_flag = False
            before_pageno = 0
            oNode = Nothing

            If first_flag = False Then

                sub_item = New DevComponents.AdvTree.Node
                sub_item.Tag = e.Annotation
                sub_item.Text = convertLinkText(CType(e.Annotation, PDFLinkAnnotation), newForm.PdfDocument1)

                top_item = New DevComponents.AdvTree.Node
                top_item.Tag = newForm.PdfPageView1.PageNumber
                top_item.Text = String.Format(My.Resources.MSG_PAGE, CStr(newForm.PdfPageView1.PageNumber + 1))

                oNode = sub_item

            End If

        End If

        '----

        If newForm.FA_InsertFalg = True Or GetSwitchButton_Repeate() = False Then

            ' When an insert was flagged or the repeat switch is off, the view returns to edit
            ' mode with the hand tool checked. With repeat on and no insert flag, the current tool
            ' stays active for the next annotation.
            newForm.PdfPageView1.WorkMode = UserInteractiveWorkMode.Edit


            ' オブジェクトボタンをオンにする

            Call resetButtonItem()
            ButtonItem_EditHand.Checked = True
            ButtonItem_EditHand2.Checked = True
            newForm.PdfPageView1.Cursor = System.Windows.Forms.Cursors.Default

            newForm.FA_InsertFalg = False

        End If

        ' The last added annotation and type 1 are recorded on the form, marking that the most
        ' recent action was an addition.
        newForm.reset_annotation = e.Annotation
        newForm.reset_Type = 1          ' 注釈追加判断

    End Sub


    '******************************************
    '
    '   サーバーへのHTTP 通信 -ミーティング関連の処理
    '
    '******************************************


    Private Sub Timer3_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer3.Tick

        ' Polls the server for the meeting's elapsed time and cost. The timer is off while the
        ' request runs and is re-enabled only when a non-empty reply comes back, so a Nothing or
        ' empty reply stops polling until Timer3 is enabled again elsewhere.
        Dim szResult As String
        Dim arrData As String()
        Timer3.Enabled = False
        ' 会議のコストを計算する
        Dim postDataCol As System.Collections.Specialized.NameValueCollection
        Dim xmlx As System.Collections.Specialized.NameValueCollection
        Dim url As String


        url = server_URL & "/RestViewer.php?mode=cost"
        postDataCol = New System.Collections.Specialized.NameValueCollection
        xmlx = New System.Collections.Specialized.NameValueCollection
        ' The user, course and room IDs are packed by MakeRestXML into a single "xml" form field.
        xmlx.Add("UserID", g_iesUserID)
        xmlx.Add("CourseID", g_courseid)        ' 2016.02.09 add course
        xmlx.Add("RoomID", my_room)
        postDataCol.Add("xml", MakeRestXML(xmlx))
        szResult = HTTPSend_PostData(url, postDataCol, -1)

        Trace.WriteLine(Date.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " 会議コスト ")  ' 2015/09/02 ログ追記
        If (Not szResult Is Nothing) AndAlso (szResult <> "") Then

            ' 各カテゴリの情報に分解 (|で区切られている)
            arrData = szResult.Split("|"c)
            ' The reply is expected as "elapsed|cost". A reply without a "|" leaves the status
            ' as it is, and the timer goes on.
            If arrData.Length > 1 Then LabelItem_MeetingStatus.Text = My.Resources.TEXT_HAED_ELAPSE & arrData(0) & " " & My.Resources.TEXT_HEAD_COST & My.Resources.TEXT_CURENCY & arrData(1)
            Timer3.Enabled = True

        End If

    End Sub


    '  標準マウスモード (手)
    Private Sub ButtonItem_Pointer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonItem_Pointer.Click

        ' Switches the active document to pointer mode. All tool buttons are reset first so that
        ' only the pointer stays checked, and the cursor is built from an icon resource's handle.
        Dim newForm As FormDocument
        newForm = GetFormDocument()
        If newForm Is Nothing Then Exit Sub

        Call resetButtonItem()

        ButtonItem_Pointer.Checked = True
        g_pointermode = True

        newForm.PdfPageView1.Cursor = New Cursor(My.Resources.Icon11.Handle)
        newForm.PdfPageView1.Focus()

    End Sub

    Private Sub ButtonItem_Option_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonItem_Option.Click

        Dim frm As FormOption

        ' The menu popup is closed before the modal dialog opens, and the dialog gets a reference
        ' back to this form.
        ButtonItem_Menu.ClosePopup()

        frm = New FormOption()
        frm.frmForm1 = Me
        frm.ShowDialog(Me)

    End Sub


    ''' <summary>
    ''' Shows or hides the Home, Tool and View tabs and the page and sync buttons together. It then
    ''' selects Home when they are shown or Admin when they are hidden, so the selected tab is one
    ''' that stays visible.
    ''' </summary>
    Private Sub showToolbar_Minutes(ByVal flag As Boolean)

        MetroTabItem_Home.Visible = flag
        MetroTabItem_Tool.Visible = flag
        MetroTabItem_View.Visible = flag

        ButtonItem_Left.Visible = flag
        ButtonItem_Right.Visible = flag
        ButtonItem_Sync.Visible = flag

        If flag = True Then
            MetroTabItem_Home.Select()
        Else
            MetroTabItem_Admin.Select()
        End If

    End Sub

    ' Tab変更処理
    Private Sub TabStrip1_SelectedTabChanged1(ByVal sender As System.Object, ByVal ee As DevComponents.DotNetBar.SuperTabStripSelectedTabChangedEventArgs) Handles TabStrip1.SelectedTabChanged

        ' Runs after the tab strip switches. The minutes child gets the reduced toolbar and
        ' nothing else, while a document child has its whole toolbar state rebuilt from its own
        ' fields.
        Dim newForm As FormDocument

        If Not Me.ActiveMdiChild Is Nothing AndAlso Me.ActiveMdiChild.Name = "FormMinutes" Then
            showToolbar_Minutes(False)
            Exit Sub
        End If

        newForm = GetFormDocument()

        If newForm Is Nothing Then Exit Sub

        Trace.WriteLine("ch file=" & newForm.Tag)

        showToolbar_Minutes(True)      ' 原紙のページに切り替わっている

        ' パスワード確認処理。    2013.09.25 add
        If Not newForm.PdfDocument1 Is Nothing AndAlso newForm.PdfDocument1.FilePath Is Nothing Or newForm.PdfDocument1.FilePath = "" Then

            ' A document with no file path is loaded from doc_filename here. A wrong password
            ' shows a message; any other failure is ignored and the path stays as it was.
            Try
                newForm.PdfDocument1.FilePath = newForm.doc_filename
            Catch ex As O2S.Components.PDFView4NET.InvalidPasswordException
                ' パスワード処理
                MsgBox(My.Resources.MSG_PASSWORD, , oTitle)
            Catch ex As Exception

            End Try

        End If

        ' A file ending in "_whiteshare.pdf" forces the sync button on, shows the active image and
        ' disables the button. Other files follow the global g_syncmode and stay toggleable. A
        ' dpiSaclae of exactly 1.5 picks the _15 images.
        If newForm.FileName IsNot Nothing AndAlso newForm.FileName.EndsWith("_whiteshare.pdf") Then

            ButtonItem_Sync.Checked = True

            If Me.dpiSaclae = 1.5 Then
                ButtonItem_Sync.Image = My.Resources.sinchronize_main_26_15
            Else
                ButtonItem_Sync.Image = My.Resources.sinchronize_main_26

            End If

            ButtonItem_Sync.Enabled = False

        Else
            ButtonItem_Sync.Checked = g_syncmode
            If g_syncmode Then
                If Me.dpiSaclae = 1.5 Then
                    ButtonItem_Sync.Image = My.Resources.sinchronize_main_26_15
                Else
                    ButtonItem_Sync.Image = My.Resources.sinchronize_main_26

                End If

            Else

                If Me.dpiSaclae = 1.5 Then
                    ButtonItem_Sync.Image = My.Resources.sinchronize_26_15
                Else
                    ButtonItem_Sync.Image = My.Resources.sinchronize_26
                End If

            End If

            ButtonItem_Sync.Enabled = True


        End If

        If TabStrip1.SelectedTabIndex > -1 Then

            '****
            ' ページ変更
            TextBoxItem_currpage.Text = newForm.PdfPageView1.PageNumber + 1

            ' PageNumber is zero-based. With 5 pages, page 0 disables Left and page 4 (5 = 4 + 1)
            ' disables Right, and a single-page document disables both.
            If newForm.PdfPageView1.PageNumber > 0 Then

                ButtonItem_Left.Enabled = True

            Else
                ButtonItem_Left.Enabled = False


            End If

            If newForm.PdfDocument1.PageCount = newForm.PdfPageView1.PageNumber + 1 Then
                ButtonItem_Right.Enabled = False
            Else
                ButtonItem_Right.Enabled = True
            End If

            Me.Text = oTitle & " - [" & newForm.Text & "]"

            LabelItem_TotalPage.Text = " / " & newForm.PdfDocument1.PageCount
            SliderItem_Zoom.Value = newForm.PdfPageView1.Zoom

            ' The save buttons reflect the newly active document's own change state, not that of
            ' the previous tab.
            ButtonItem_QuickSave.Enabled = newForm.DocumentChange
            ButtonItem_Save.Enabled = newForm.DocumentChange

            '****
            ' スライダーオフセット/ズーム初期化
            SliderItem_Zoom.Value = newForm.PdfPageView1.Zoom
            ' A ButtonX1_Tag of 0 unchecks the note button, and any other value checks it.
            If newForm.ButtonX1_Tag = 0 Then
                ButtonItem_Note.Checked = False
            Else
                ButtonItem_Note.Checked = True
            End If

            ' Print and preview are enabled when the PDF allows printing (or has no security
            ' manager) and either g_opencourse is False or g_cashe is True; otherwise both are
            ' disabled.
            If Not newForm.PdfDocument1.SecurityManager Is Nothing Then
                If newForm.PdfDocument1.SecurityManager.AllowPrint = True Then     ' 印刷可
                    If Me.g_opencourse = False Then
                        ButtonItem_Print.Enabled = True
                        ButtonItem_Preview.Enabled = True
                    Else
                        If Me.g_cashe = True Then
                            ButtonItem_Print.Enabled = True
                            ButtonItem_Preview.Enabled = True
                        Else
                            ButtonItem_Print.Enabled = False
                            ButtonItem_Preview.Enabled = False
                        End If
                    End If
                Else          ' 印刷禁止
                    ButtonItem_Print.Enabled = False
                    ButtonItem_Preview.Enabled = False
                End If

            Else     ' セキュアされていない場合は、ボタンを押せるようにしておく

                If Me.g_opencourse = True Then
                    If Me.g_cashe = True Then
                        ButtonItem_Print.Enabled = True
                        ButtonItem_Preview.Enabled = True
                    Else
                        ButtonItem_Print.Enabled = False
                        ButtonItem_Preview.Enabled = False
                    End If
                Else
                    ButtonItem_Print.Enabled = True
                    ButtonItem_Preview.Enabled = True
                End If

            End If

            ' Calling the hand-tool click handler directly resets the tool state for the newly
            ' shown document.
            ButtonItem_EditHand_Click(ButtonItem_EditHand, Nothing)

            SwitchButtonItem_Rotate90.Value = newForm.rotate90                ' 回転状態

        End If

        MetroShell1.Refresh()

    End Sub


    ''' <summary>
    ''' Activates the MDI child whose caption equals the new tab's text; the first match wins, and
    ''' no match leaves the active child as it is. Unless g_synconly is set, the sync button is
    ''' reset to the global mode with the matching image.
    ''' </summary>
    Private Sub TabStrip1_SelectedTabChanging1(ByVal sender As System.Object, ByVal e As DevComponents.DotNetBar.SuperTabStripSelectedTabChangingEventArgs) Handles TabStrip1.SelectedTabChanging

        Dim ff As Form

        For Each ff In Me.MdiChildren
            If ff.Text = e.NewValue.Text Then
                ff.Activate()
                Exit For
            End If
        Next


        If g_synconly = False Then

            ButtonItem_Sync.Checked = g_syncmode
            If g_syncmode Then

                If Me.dpiSaclae = 1.5 Then
                    ButtonItem_Sync.Image = My.Resources.sinchronize_main_26_15
                Else
                    ButtonItem_Sync.Image = My.Resources.sinchronize_main_26
                End If

            Else

                If Me.dpiSaclae = 1.5 Then
                    ButtonItem_Sync.Image = My.Resources.sinchronize_26_15
                Else
                    ButtonItem_Sync.Image = My.Resources.sinchronize_26
                End If

            End If
        End If

    End Sub

    '
    '   描画モード終了
    '
    ' Tablet.modify_flag
    Public Sub ButtonItem_Paint_Close_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonItem_Paint_Close.Click

        ' Ends paint mode. If the drawing was modified, the tablet saves its screen to
        ' paint_png_file, and that image becomes a stamp annotation on the current page. For a
        ' syncing admin, the annotation and the compressed PNG bytes are broadcast. On every path
        ' that reaches the end, the tablet is closed and released and the Tool tab is selected.
        Dim newForm As FormDocument
        newForm = GetFormDocument()
        If newForm Is Nothing Then Exit Sub

        Me.MetroTabItem_Home.Enabled = True
        Me.MetroTabItem_Tool.Enabled = True
        Me.MetroTabItem_View.Enabled = True
        Me.MetroTabItem_Admin.Enabled = True

        newForm.PdfPageView1.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' 描画モード処理 

        If Tablet.modify_flag = True Then

            Tablet.SaveScreen()

            ' If no image file exists after saving, the method returns at this point.
            If File.Exists(paint_png_file) = False Then
                Exit Sub
            End If

            Dim paint_image As Image
            paint_image = Image.FromFile(paint_png_file)

            Dim createAnnot As New O2S.Components.PDFView4NET.Annotations.PDFStampAnnotation()
            Dim imageAppearance As New PDFImageAppearance()

            imageAppearance.Image = paint_image
            createAnnot.Appearance = imageAppearance
            createAnnot.Contents = My.Resources.TEXT_PAINT_IMAGEFILE
            createAnnot.Icon = PDFStampAnnotationIcon.Approved
            createAnnot.IconName = Path.GetFileNameWithoutExtension(paint_png_file)


            Dim rect As New O2S.Components.PDFView4NET.PDFRectangle()
            Dim newRect As New Rectangle()


            ' The stamp is placed at the left edge, offset down by the tablet's top margin, at the
            ' image's pixel size, and then converted to PDF units for the current page.
            newRect.Y = Tablet.topmarging
            newRect.X = 0
            newRect.Width = paint_image.Width
            newRect.Height = paint_image.Height

            createAnnot.PDFRectangle = newForm.PdfPageView1.ConvertScreenRectangleToPDFRectangle(newRect)
            newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.Add(createAnnot)

            Document_Change(True, newForm)
            paint_image.Dispose()

            Dim all_annotation As Integer
            all_annotation = newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber)
            save_AnnotationInfo(newForm.PdfPageView1.PageNumber, newForm)

            ' Unlike the other paths, the running total here is advanced directly by the count
            ' difference instead of being read from the comment list.
            newForm.all_annotation_total = newForm.all_annotation_total + (newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber) - all_annotation)

            ' The new stamp is selected and edit mode is set, so the user can move or resize it
            ' straight away.
            newForm.PdfPageView1.SelectAnnotation(createAnnot)
            newForm.selected_annotation = createAnnot

            newForm.PdfPageView1.WorkMode = UserInteractiveWorkMode.Edit
            newForm.PdfPageView1.Cursor = System.Windows.Forms.Cursors.Arrow


            '---------
            Dim fi As FileStream
            Dim bindat() As Byte


            ' The PNG bytes are read back from disk for the broadcast, where they are compressed
            ' and sent as the last field.
            fi = New FileStream(paint_png_file, FileMode.Open, FileAccess.Read, FileShare.Read)
            ReDim bindat(fi.Length)
            fi.Read(bindat, 0, bindat.Length)
            fi.Close()

            Dim flag As Boolean
            Dim str As String

            flag = viewer_admin And ButtonItem_Sync.Checked

            If flag = True Then

                ' Fields go in a fixed order: setMessageString adds most of them, then the
                ' rectangle, the file name and the zero-based page number each end with Chr(1).
                ' Adding or moving a field changes the layout of every "annotation-paint" message.
                str = ""
                str = setMessageString(str, EncodeBase64(createAnnot.Author))
                str = setMessageString(str, ColorToHext(createAnnot.Color))
                str = setMessageString(str, createAnnot.CreationDate)
                str = setMessageString(str, createAnnot.Flags)
                str = setMessageString(str, PDFStampAnnotationIcon.Approved)
                str = setMessageString(str, createAnnot.IconName)
                str = setMessageString(str, createAnnot.ModifiedDate)
                str = setMessageString(str, createAnnot.Opacity)
                str = setMessageString(str, createAnnot.Rotation)
                str = setMessageString(str, EncodeBase64(createAnnot.Subject))
                str = str & convertRECTString(createAnnot.PDFRectangle)
                str = setMessageString(str, EncodeBase64(createAnnot.Contents))
                str = str & newForm.PdfFileName & Chr(1)
                str = str & newForm.PdfPageView1.PageNumber & Chr(1)
                str = str & compressData(bindat)

                sendBroadcastMessage("annotation-paint", str)

            End If

        End If

        Tablet.Close()

        ' DoEvents lets pending window messages run after the tablet closes and before it is
        ' disposed. Once the reference is cleared, any later use of Tablet needs a new instance.
        Application.DoEvents()

        ButtonItem_PaintTool.Checked = False
        newForm.PdfPageView1.Cursor = System.Windows.Forms.Cursors.Default

        Tablet.Dispose()
        Tablet = Nothing

        Me.MetroTabItem_Paint.Visible = False
        Me.MetroShell1.SelectedTab = Me.MetroTabItem_Tool


    End Sub


    ' ペン
    Public Sub ButtonItem_Paint_Pen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonItem_Paint_Pen.Click

        ' Selects the pen in paint mode: mode 0, the pen cursor, pen checked and text unchecked.
        ' If the tablet-pen button was on, tablet input is switched off and the button unchecked,
        ' and the text box is disabled.
        Tablet.mode = 0

        Tablet.Cursor = Tablet.icon7

        ButtonItem_Paint_Pen.Checked = True
        ButtonItem_Paint_Text.Checked = False
        If ButtonItem_Paint_TabPen.Checked = True Then
            Tablet.TabletControl(False)
            ButtonItem_Paint_TabPen.Checked = False
        End If
        TextBoxItem_Text.Enabled = False

    End Sub


End Class
