Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDFView4NET.Annotations

Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

#Region "Tun annotation"

#End Region
#Region "process file"

#End Region

#Region "New method for PDF annotation"
#Region "Method for Text annotation"
    ''' <summary>
    ''' Applies a text (sticky-note) annotation received from another participant. str_val(0) only
    ''' labels the status text, str_val(1) carries the annotation fields separated by Chr(1),
    ''' str_val(2) is the room and str_val(3) the target group. The message is dropped when the room
    ''' differs from my_room, or when a group is given and it is not g_group. An empty group means
    ''' every participant in the room applies it.
    ''' </summary>
    Private Sub Process_Annotation_Text(ByVal newForm As FormDocument, ByVal str_val() As String)

        If str_val(2) <> my_room Then
            Exit Sub
        End If

        If str_val(3) <> "" And str_val(3) <> g_group Then
            Exit Sub
        End If

        LabelItem_Status.Text = My.Resources.STATUS_REMOTE_ACTION & str_val(0)

        Dim str_data As String = str_val(1)
        ' Field layout: 0 author (Base64), 1 colour, 2 creation date, 3 flags, 4 icon, 5 icon
        ' name, 6 modified date, 7 opacity, 8 rotation, 9 state, 10 subject (Base64), rectangle
        ' read from index 11 on, 17 contents (Base64), 18 document, 19 page, and an optional 20
        ' sender-side annotation id.
        Dim str_Split() As String = str_data.Split(Chr(1))

        ' The parameter is overwritten here, so the document named in the message is used rather
        ' than the one passed in. When no open document matches, the status shows the
        ' invalid-action text and nothing is added.
        newForm = change_ActiveDocuemnt(str_Split(18))
        If newForm Is Nothing Then
            LabelItem_Status.Text = My.Resources.STATUS_REMOTE_INVALID & str_val(0)
            Exit Sub
        End If

        ' The page must be made current before the annotation is built, because every later
        ' Pages(...) access uses PdfPageView1.PageNumber.
        SharedPageCount(newForm, str_Split(19))
        change_PageNumber(newForm, str_Split(19))

        Dim newItem As New PDFTextAnnotation()
        newItem.Author = Common.DecodeBase64(str_Split(0))
        If str_Split(1) <> "" Then
            newItem.Color = Common.ColorToRGB(str_Split(1))
        Else
            ' A missing colour falls back to white so the note always has a colour.
            newItem.Color = Common.ColorToRGB("#ffffff")
        End If

        newItem.CreationDate = str_Split(2)
        newItem.Flags = str_Split(3)
        newItem.Icon = str_Split(4)
        newItem.IconName = str_Split(5)
        newItem.ModifiedDate = str_Split(6)
        newItem.Opacity = str_Split(7)
        newItem.Rotation = str_Split(8)
        If str_Split(9) <> "" Then
            newItem.State = str_Split(9)
        Else
            ' An empty state field defaults to Accept.
            newItem.State = PDFTextAnnotationState.Accept
        End If

        newItem.Subject = Common.DecodeBase64(str_Split(10))
        newItem.PDFRectangle = Common.convertStringRECT(str_Split, 11)
        newItem.Contents = Common.DecodeBase64(str_Split(17))

        'Check to duplicate
        For i As Integer = 0 To newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.Count - 1
            ' An annotation of the same type with exactly the same four rectangle corners counts
            ' as already present. A repeated broadcast of the same note therefore leaves the page
            ' unchanged.
            Dim theAnnotation As PDFAnnotation = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(i)
            If theAnnotation.Type = newItem.Type And theAnnotation.PDFRectangle.LLX = newItem.PDFRectangle.LLX And theAnnotation.PDFRectangle.LLY = newItem.PDFRectangle.LLY _
                    And theAnnotation.PDFRectangle.URX = newItem.PDFRectangle.URX And theAnnotation.PDFRectangle.URY = newItem.PDFRectangle.URY Then
                Exit Sub
            End If
        Next

        ' With a sender id (more than 20 fields), the id is mapped to this annotation's local ID,
        ' and an id already in the map stops processing. Later modify messages look the annotation
        ' up through that id. Without a sender id, the local ID maps to itself.
        If str_Split.Length > 20 Then
            If newForm.ha_annotation_indexid.ContainsKey(str_Split(20)) = True Then
                Exit Sub
            Else
                newForm.ha_annotation_indexid.Add(str_Split(20), newItem.ID)
            End If
        Else
            newForm.ha_annotation_indexid.Add(newItem.ID, newItem.ID)
        End If

        newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.Add(newItem)
        'function: addAnnotation
        Document_Change(True, newForm)
        newForm.admin_annotation = True
        'function: save_AnnotationInfo
        Dim cnt_page As Integer = newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber)
        save_AnnotationInfo(newForm.PdfPageView1.PageNumber, newForm)
        newForm.all_annotation_total = newForm.all_annotation_total + (newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber) - cnt_page)
        If frmCommentList IsNot Nothing Then
            frmCommentList.ListViewEx_Annotation.VirtualListSize = newForm.all_annotation_total
        End If

        ' When the full-screen view is open, it is moved to the same page and repainted so it
        ' shows the new annotation.
        If full IsNot Nothing AndAlso full.newForm IsNot Nothing Then
            full.PdfPageView1.PageNumber = newForm.PdfPageView1.PageNumber

            full.PdfPageView1.Refresh()

        End If

    End Sub

#End Region
#Region "Method for TextAnnotationModify"
    ''' <summary>
    ''' Applies a remote edit to an existing text annotation. Room and group filtering work as in
    ''' Process_Annotation_Text. Fields: 0 editor name (Base64, stored in g_adminname), 1–4 lookup
    ''' values for findAnnotation, 5 colour, 6 icon, 7 icon name, 8 opacity, 9 subject, 10 contents,
    ''' 11 document, 12 page, and an optional 13 sender id.
    ''' </summary>
    Private Sub Process_Annotation_Text_Modify(ByVal newForm As FormDocument, ByVal str_val() As String)

        If str_val(2) <> my_room Then
            Exit Sub
        End If

        If str_val(3) <> "" And str_val(3) <> g_group Then
            Exit Sub
        End If
        LabelItem_Status.Text = My.Resources.STATUS_REMOTE_ACTION & str_val(0)
        Dim str_data As String = str_val(1)
        Dim str_Split() As String = str_data.Split(Chr(1))
        Dim textAnnotation As PDFTextAnnotation = Nothing

        newForm = change_ActiveDocuemnt(str_Split(11))

        If newForm Is Nothing Then
            LabelItem_Status.Text = My.Resources.STATUS_REMOTE_INVALID & str_val(0)
            Exit Sub
        End If

        change_PageNumber(newForm, str_Split(12))

        g_adminname = Common.DecodeBase64(str_Split(0))

        ' With a sender id, the annotation is found only through ha_annotation_indexid. An unknown
        ' id leaves textAnnotation Nothing, so no change is made, but the full-screen view is
        ' still refreshed. Without an id, findAnnotation searches for a Text annotation using
        ' fields 1–4.
        If str_Split.Length > 13 Then
            If newForm.ha_annotation_indexid.ContainsKey(str_Split(13)) = True Then
                textAnnotation = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.FindByID(newForm.ha_annotation_indexid.Item(str_Split(13)))
            End If
        Else
            textAnnotation = findAnnotation(newForm, str_Split(1), str_Split(2), str_Split(3), str_Split(4), PDFAnnotationType.Text)
        End If

        If textAnnotation Is Nothing = False Then
            ' The property changes are bracketed by BeginContentUpdate/EndContentUpdate so the
            ' page view redraws once after all of them.
            newForm.PdfPageView1.BeginContentUpdate()

            ' An empty colour keeps the current colour instead of resetting it, unlike the add
            ' path, which defaults to white.
            If str_Split(5) <> "" Then
                textAnnotation.Color = Common.ColorToRGB(str_Split(5))
            End If

            textAnnotation.Icon = str_Split(6)
            textAnnotation.IconName = str_Split(7)
            textAnnotation.Opacity = str_Split(8)
            textAnnotation.Subject = Common.DecodeBase64(str_Split(9))
            textAnnotation.Contents = Common.DecodeBase64(str_Split(10))
            ' The modified date is this machine's current time, not a value from the message. The
            ' annotation count does not change, so the counters are left alone.
            textAnnotation.ModifiedDate = Now
            newForm.PdfPageView1.EndContentUpdate()

            'function: addAnnotation
            Call Document_Change(True, newForm)
            newForm.admin_annotation = True

        End If

        If full IsNot Nothing AndAlso full.newForm IsNot Nothing Then
            full.PdfPageView1.PageNumber = newForm.PdfPageView1.PageNumber

            full.PdfPageView1.Refresh()

        End If

    End Sub
#End Region
#Region "Method for FreeText annotation"
    ''' <summary>
    ''' Adds a remote free-text annotation. The annotation is drawn into a bitmap and stored on the
    ''' page as a Stamp annotation with an image appearance. The iViewerPDFFreeTextAnnotation
    ''' holding the text settings is kept in ha_annotation, and its font name and size in
    ''' ha_fontname/ha_fontsize, all keyed by the stamp's ID, so an edit can redraw the bitmap.
    ''' </summary>
    Private Sub Process_Annotation_Freetext(ByVal newForm As FormDocument, ByVal str_val() As String)
        If str_val(2) <> my_room Then
            Exit Sub
        End If

        If str_val(3) <> "" And str_val(3) <> g_group Then
            Exit Sub
        End If

        LabelItem_Status.Text = My.Resources.STATUS_REMOTE_ACTION & str_val(0)
        Dim str_data As String = str_val(1)
        ' Field layout: 0 author, 1 background colour, 2 creation date, 3 flags, 4 modified date,
        ' 5 rotation, 6 subject, 7 text colour, rectangle read from index 8 on, 14 contents, 15
        ' document, 16 page, 17 font size, 18 font name, 19 border width, 20 border style, 21
        ' border colour. An optional sender id sits at 22, or at 24 when more than 24 fields are
        ' present.
        Dim str_Split() As String = str_data.Split(Chr(1))

        newForm = change_ActiveDocuemnt(str_Split(15))

        If newForm Is Nothing Then
            LabelItem_Status.Text = My.Resources.STATUS_REMOTE_INVALID & str_val(0)
            Exit Sub
        End If

        SharedPageCount(newForm, str_Split(16))
        change_PageNumber(newForm, str_Split(16))

        Dim newItem As New iViewerPDFFreeTextAnnotation()
        newItem.Author = Common.DecodeBase64(str_Split(0))
        If str_Split(1) <> "" Then
            newItem.Color = Common.ColorToRGB(str_Split(1))
        End If
        newItem.CreationDate = str_Split(2)
        newItem.Flags = str_Split(3)
        newItem.ModifiedDate = str_Split(4)
        newItem.Rotation = str_Split(5)
        newItem.Subject = Common.DecodeBase64(str_Split(6))
        If str_Split(7) <> "" Then
            newItem.TextColor = Common.ColorToRGB(str_Split(7))
        End If
        newItem.PDFRectangle = Common.convertStringRECT(str_Split, 8)
        newItem.Contents = Common.DecodeBase64(str_Split(14))

        Dim freeTextFontName As String = str_Split(18)
        Dim freeTextFontSize As Integer = str_Split(17)

        newItem.BorderWidth = str_Split(19)
        newItem.BorderStyle = str_Split(20)
        If str_Split(21) <> "" Then
            newItem.BorderColor = Common.ColorToRGB(str_Split(21))
        End If

        'Check to duplicate
        For i As Integer = 0 To newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.Count - 1
            Dim theAnnotation As PDFAnnotation = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(i)
            ' Both FreeText and Stamp types count as duplicates, because free text from this code
            ' is itself stored as a Stamp.
            If (theAnnotation.Type = PDFAnnotationType.FreeText Or theAnnotation.Type = PDFAnnotationType.Stamp) And _
                    theAnnotation.PDFRectangle.LLX = newItem.PDFRectangle.LLX And theAnnotation.PDFRectangle.LLY = newItem.PDFRectangle.LLY _
                    And theAnnotation.PDFRectangle.URX = newItem.PDFRectangle.URX And theAnnotation.PDFRectangle.URY = newItem.PDFRectangle.URY Then
                Exit Sub
            End If
        Next

        ' The stamp copies the metadata of the free-text object. Opacity is fixed at 1 because
        ' transparency comes from the bitmap itself.
        Dim annotStamp As PDFStampAnnotation = New PDFStampAnnotation()
        annotStamp.Author = newItem.Author
        annotStamp.CreationDate = newItem.CreationDate
        annotStamp.Icon = PDFStampAnnotationIcon.Draft
        annotStamp.ModifiedDate = newItem.ModifiedDate
        annotStamp.Flags = newItem.Flags
        annotStamp.Opacity = 1
        annotStamp.Subject = newItem.Subject
        annotStamp.Contents = newItem.Contents

        annotStamp.PDFRectangle = newItem.PDFRectangle

        ' The sender id chosen here is the key that Process_Annotation_Freetext_Modify looks up at
        ' index 15 of its own message.
        If str_Split.Length > 24 Then
            newForm.ha_annotation_indexid.Add(str_Split(24), annotStamp.ID)
        ElseIf str_Split.Length > 22 Then
            newForm.ha_annotation_indexid.Add(str_Split(22), annotStamp.ID)
        Else
            newForm.ha_annotation_indexid.Add(annotStamp.ID, annotStamp.ID)
        End If

        ' The bitmap is the rectangle size divided by 0.7. For example, a 140×70 rectangle gives a
        ' 200×100 image. On pages rotated 90 or 270 degrees, width and height are swapped so the
        ' drawing fits the rotated page.
        Dim rotationMode As Integer = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Rotation
        Dim imageWidth As Integer
        Dim imageHeight As Integer
        If rotationMode = 0 Or rotationMode = 180 Then
            imageWidth = CInt(annotStamp.PDFRectangle.Width / 0.7)
            imageHeight = CInt(annotStamp.PDFRectangle.Height / 0.7)
        Else
            imageHeight = CInt(annotStamp.PDFRectangle.Width / 0.7)
            imageWidth = CInt(annotStamp.PDFRectangle.Height / 0.7)
        End If
        Dim appearance As PDFImageAppearance = New PDFImageAppearance()
        Dim image As New Bitmap(imageWidth, imageHeight)
        Dim galTemp As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(image)

        Dim brush As SolidBrush = New SolidBrush(Common.convertPDFRgbColorToColor(newItem.TextColor))
        If newItem.Color IsNot Nothing Then
            Dim brushBG As SolidBrush = New SolidBrush(Common.convertPDFRgbColorToColor(newItem.Color))
            galTemp.FillRectangle(brushBG, 0, 0, imageWidth, imageHeight)
            brushBG.Dispose()
        End If
        ' Text is laid out inside the image inset by the border width on every side. For example,
        ' a width of 2 on a 200×100 image gives a text box at (2,2) of 196×96.
        Dim rectText As Rectangle = New Rectangle()
        rectText.X = CInt(newItem.BorderWidth)
        rectText.Y = CInt(newItem.BorderWidth)
        rectText.Width = imageWidth - (CInt(newItem.BorderWidth) * 2)
        rectText.Height = imageHeight - (CInt(newItem.BorderWidth) * 2)

        Dim newFont As New Font(freeTextFontName, freeTextFontSize, FontStyle.Regular)

        galTemp.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
        galTemp.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        galTemp.DrawString(newItem.Contents, newFont, brush, rectText)

        ' A border is drawn only for a positive width. It uses black unless a border colour was
        ' given.
        If CInt(newItem.BorderWidth) > 0 Then
            Dim penColor As Color = Color.Black
            If newItem.BorderColor IsNot Nothing Then
                penColor = Common.convertPDFRgbColorToColor(newItem.BorderColor)
            End If
            Dim penBorder As Pen = New Pen(penColor, CInt(newItem.BorderWidth))
            galTemp.DrawRectangle(penBorder, CInt(newItem.BorderWidth), CInt(newItem.BorderWidth), imageWidth - (CInt(newItem.BorderWidth) * 2), imageHeight - (CInt(newItem.BorderWidth) * 2))
            penBorder.Dispose()
        End If
        galTemp.Dispose()
        brush.Dispose()
        newFont.Dispose()

        ' The appearance gets a copy of the bitmap, which lets the original image be disposed at
        ' the end of the method.
        appearance.Image = New Bitmap(image)
        annotStamp.Appearance = appearance
        annotStamp.IconName = "FreeText"
        ' The stamp takes the page's rotation so the bitmap, drawn with swapped dimensions,
        ' displays upright.
        annotStamp.Rotation = CType(rotationMode, PDFRotationMode)
        newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.Add(annotStamp)

        newForm.ha_annotation.Add(annotStamp.ID, newItem)
        newForm.ha_fontname.Add(annotStamp.ID, freeTextFontName)
        newForm.ha_fontsize.Add(annotStamp.ID, CStr(freeTextFontSize))
        'function: addAnnotation
        Call Document_Change(True, newForm)
        newForm.admin_annotation = True
        ' Same counter update as the text path: only the change in this page's count is added to
        ' all_annotation_total.
        Dim cnt_page As Integer = newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber)
        save_AnnotationInfo(newForm.PdfPageView1.PageNumber, newForm)
        newForm.all_annotation_total = newForm.all_annotation_total + (newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber) - cnt_page)

        If frmCommentList IsNot Nothing Then
            frmCommentList.ListViewEx_Annotation.VirtualListSize = newForm.all_annotation_total
        End If

        image.Dispose()

        If full IsNot Nothing AndAlso full.newForm IsNot Nothing Then
            full.PdfPageView1.PageNumber = newForm.PdfPageView1.PageNumber
            full.PdfPageView1.Refresh()

        End If
    End Sub


#End Region
#Region "Method for FreeText Annotation Modify"
    ''' <summary>
    ''' Applies a remote edit to a free-text annotation by updating its stored data object and
    ''' redrawing the stamp bitmap. Fields: 0 editor name, 1–4 lookup values, 5 background colour, 6
    ''' subject, 7 contents, 8 document, 9 page, 10 font size, 11 font name, 12 border width, 13
    ''' border style, 14 border colour, and an optional 15 sender id. Author, creation date, flags,
    ''' text colour and rectangle stay as stored.
    ''' </summary>
    Private Sub Process_Annotation_Freetext_Modify(ByVal newForm As FormDocument, ByVal str_val() As String)

        If str_val(2) <> my_room Then
            Exit Sub
        End If

        If str_val(3) <> "" And str_val(3) <> g_group Then
            Exit Sub
        End If

        LabelItem_Status.Text = My.Resources.STATUS_REMOTE_ACTION & str_val(0)
        Dim str_data As String = str_val(1)
        Dim str_Split() As String = str_data.Split(Chr(1))
        Dim annotFreeTextData As iViewerPDFFreeTextAnnotation = Nothing
        Dim annotStamp As PDFStampAnnotation = Nothing
        newForm = change_ActiveDocuemnt(str_Split(8))

        If newForm Is Nothing Then
            LabelItem_Status.Text = My.Resources.STATUS_REMOTE_INVALID & str_val(0)
            Exit Sub
        End If

        change_PageNumber(newForm, str_Split(9))

        g_adminname = Common.DecodeBase64(str_Split(0))

        ' A sender id resolves only through ha_annotation_indexid. Without one, findAnnotation
        ' looks for a Stamp, because free text is stored as a stamp.
        If str_Split.Length > 15 Then

            If newForm.ha_annotation_indexid.ContainsKey(str_Split(15)) = True Then
                annotStamp = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.FindByID(newForm.ha_annotation_indexid.Item(str_Split(15)))
            End If
        Else
            annotStamp = findAnnotation(newForm, str_Split(1), str_Split(2), str_Split(3), str_Split(4), PDFAnnotationType.Stamp)
        End If

        Dim freeTextFontName As String
        Dim freeTextFontSize As Integer
        If annotStamp Is Nothing = False Then
            ' The stamp's ID must exist in ha_annotation, because the redraw needs the text
            ' colour, rectangle and other settings kept there.
            annotFreeTextData = newForm.ha_annotation.Item(annotStamp.ID)
            newForm.PdfPageView1.BeginContentUpdate()
            If str_Split(5) <> "" Then
                annotFreeTextData.Color = Common.ColorToRGB(str_Split(5))
            End If
            annotFreeTextData.Subject = Common.DecodeBase64(str_Split(6))
            annotFreeTextData.Contents = Common.DecodeBase64(str_Split(7))
            annotFreeTextData.BorderWidth = str_Split(12)
            annotFreeTextData.BorderStyle = str_Split(13)
            If str_Split(14) <> "" Then
                annotFreeTextData.BorderColor = Common.ColorToRGB(str_Split(14))
            End If
            annotFreeTextData.ModifiedDate = Now

            ' The font used for the redraw comes from this message, not from
            ' ha_fontname/ha_fontsize.
            freeTextFontName = str_Split(11)
            freeTextFontSize = str_Split(10)

            ' The stamp metadata is copied again from the updated data object so both stay in
            ' step.
            annotStamp.Author = annotFreeTextData.Author
            annotStamp.CreationDate = annotFreeTextData.CreationDate
            annotStamp.Icon = PDFStampAnnotationIcon.Draft
            annotStamp.ModifiedDate = annotFreeTextData.ModifiedDate
            annotStamp.Flags = annotFreeTextData.Flags
            annotStamp.Opacity = 1
            annotStamp.Subject = annotFreeTextData.Subject
            annotStamp.Contents = annotFreeTextData.Contents
            annotStamp.PDFRectangle = annotFreeTextData.PDFRectangle

            ' Sizing, inset, text drawing and border follow the same rules as
            ' Process_Annotation_Freetext, so an edited stamp looks like a newly added one with
            ' the same settings.
            Dim rotationMode As Integer = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Rotation
            Dim imageWidth As Integer
            Dim imageHeight As Integer
            If rotationMode = 0 Or rotationMode = 180 Then
                imageWidth = CInt(annotStamp.PDFRectangle.Width / 0.7)
                imageHeight = CInt(annotStamp.PDFRectangle.Height / 0.7)
            Else
                imageHeight = CInt(annotStamp.PDFRectangle.Width / 0.7)
                imageWidth = CInt(annotStamp.PDFRectangle.Height / 0.7)
            End If
            Dim appearance As PDFImageAppearance = New PDFImageAppearance()
            Dim image As New Bitmap(imageWidth, imageHeight)
            Dim galTemp As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(image)

            Dim brush As SolidBrush = New SolidBrush(Common.convertPDFRgbColorToColor(annotFreeTextData.TextColor))
            If annotFreeTextData.Color IsNot Nothing Then
                Dim brushBG As SolidBrush = New SolidBrush(Common.convertPDFRgbColorToColor(annotFreeTextData.Color))
                galTemp.FillRectangle(brushBG, 0, 0, imageWidth, imageHeight)
                brushBG.Dispose()
            End If
            Dim rectText As Rectangle = New Rectangle()
            rectText.X = CInt(annotFreeTextData.BorderWidth)
            rectText.Y = CInt(annotFreeTextData.BorderWidth)
            rectText.Width = imageWidth - (CInt(annotFreeTextData.BorderWidth) * 2)
            rectText.Height = imageHeight - (CInt(annotFreeTextData.BorderWidth) * 2)

            Dim newFont As New Font(freeTextFontName, freeTextFontSize, FontStyle.Regular)

            galTemp.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            galTemp.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

            galTemp.DrawString(annotFreeTextData.Contents, newFont, brush, rectText)
            If CInt(annotFreeTextData.BorderWidth) > 0 Then
                Dim penColor As Color = Color.Black
                If annotFreeTextData.BorderColor IsNot Nothing Then
                    penColor = Common.convertPDFRgbColorToColor(annotFreeTextData.BorderColor)
                End If
                Dim penBorder As Pen = New Pen(penColor, CInt(annotFreeTextData.BorderWidth))
                galTemp.DrawRectangle(penBorder, CInt(annotFreeTextData.BorderWidth), CInt(annotFreeTextData.BorderWidth), imageWidth - (CInt(annotFreeTextData.BorderWidth) * 2), imageHeight - (CInt(annotFreeTextData.BorderWidth) * 2))
                penBorder.Dispose()
            End If
            galTemp.Dispose()
            brush.Dispose()
            newFont.Dispose()

            appearance.Image = image
            annotStamp.Appearance = appearance
            annotStamp.IconName = "FreeText"
            annotStamp.Rotation = CType(rotationMode, PDFRotationMode)
            newForm.PdfPageView1.EndContentUpdate()

            ' The updated data object is written back under the stamp's ID for the next edit.
            newForm.ha_annotation(annotStamp.ID) = annotFreeTextData

            Document_Change(True, newForm)
            newForm.admin_annotation = True
        End If

        If full IsNot Nothing AndAlso full.newForm IsNot Nothing Then
            full.PdfPageView1.PageNumber = newForm.PdfPageView1.PageNumber

            full.PdfPageView1.Refresh()

        End If

    End Sub

#End Region
#End Region

End Class
