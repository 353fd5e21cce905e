' Applies incoming annotation messages to the open PDF documents: it creates ellipse, highlight
' and strikeout annotations, and it edits existing ellipse and highlight annotations. Each handler
' first drops messages for another room or for a group other than g_group. It then splits the
' payload on Chr(1), switches to the target document and page, and builds or updates the
' annotation there. The create handlers skip duplicates in two ways: they match type and exact
' rectangle on the page, and they check ha_annotation_indexid, which maps a sender-supplied id to
' the local annotation ID so that later modify messages can find it. After a change, the handlers
' mark the document changed and update the per-page and total annotation counts and the comment
' list size. They also move the full-screen view to the same page.
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDFView4NET.Annotations
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Metro

Imports System.Runtime.InteropServices

Partial Public Class Form1
    Inherits MetroAppForm






  

    ''' <summary>
    ''' str_val(0) is only echoed in the status text, str_val(1) is the payload, str_val(2) is the
    ''' room and str_val(3) is the target group. Payload fields: 0 author, 1 border width, 2 color,
    ''' 3 created, 4 flags, 5 interior color, 6 modified, 7 opacity, 8 rotation, 9 subject, from 10
    ''' the rectangle, 16 contents, 17 document key, 18 page, and an optional 19 id.
    ''' </summary>
    Private Sub Process_Annotation_Ellipse(ByVal newForm As FormDocument, ByVal str_val() As String) '타원 이벤트 처리

        If str_val(2) <> my_room Then '현재 사용자 방과 일치하지 않으면 return
            Exit Sub
        End If
        ' An empty group field lets the message through for everyone; otherwise the group must
        ' equal g_group exactly.
        If (Not str_val(3) = "") And (Not str_val(3) = g_group) Then '그룹을 가지고 있는 사람과 관리자만
            Exit Sub
        End If

        Me.LabelItem_Status.Text = My.Resources.STATUS_REMOTE_ACTION & str_val(0)

        Dim key As String = str_val(1)
        Dim vals() As String = key.Split(Chr(1))
        ' Index 18 (the page) is the last required field, so fewer than 19 fields cannot be
        ' applied.
        If vals.Length < 19 Then
            Me.LabelItem_Status.Text = My.Resources.STATUS_REMOTE_INVALID & str_val(0)
            Exit Sub
        End If
        ' The newForm argument is replaced by the document that vals(17) selects; Nothing means no
        ' matching document, and the message is reported as invalid.
        newForm = change_ActiveDocuemnt(vals(17))
        If newForm Is Nothing Then
            Me.LabelItem_Status.Text = My.Resources.STATUS_REMOTE_INVALID & str_val(0)
            Exit Sub
        End If
        ' Both calls take the page from vals(18), and they must run before the annotation is
        ' built. Every later lookup uses newForm.PdfPageView1.PageNumber, so the annotation lands
        ' on whichever page the view now shows.
        SharedPageCount(newForm, vals(18))
        change_PageNumber(newForm, vals(18))
        Dim ellipse As New PDFEllipseAnnotation()
        ellipse.Author = Common.DecodeBase64(vals(0))
        ' String fields go into numeric, date and flag properties through implicit conversion, so
        ' text that does not parse raises an exception at that assignment.
        ellipse.BorderWidth = vals(1)
        ' An empty color field leaves the annotation's default color in place; interior color is
        ' handled the same way below.
        If Not vals(2) = "" Then
            ellipse.Color = Common.ColorToRGB(vals(2))
        End If
        ellipse.CreationDate = vals(3)
        ellipse.Flags = vals(4)
        If Not vals(5) = "" Then
            ellipse.InteriorColor = Common.ColorToRGB(vals(5))
        End If
        ellipse.ModifiedDate = vals(6)
        ellipse.Opacity = vals(7)
        ellipse.Rotation = vals(8)
        ellipse.Subject = Common.DecodeBase64(vals(9))
        ellipse.PDFRectangle = Common.convertStringRECT(vals, 10)
        ellipse.Contents = Common.DecodeBase64(vals(16))
        ' A matching type with all four rectangle corners equal counts as the same annotation, so
        ' a repeated message adds nothing. The corner values are compared exactly.
        For i As Integer = 0 To newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.Count - 1
            Dim anno As PDFAnnotation = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(i)
            If anno.Type = ellipse.Type And (anno.PDFRectangle.LLX = ellipse.PDFRectangle.LLX And _
                                             anno.PDFRectangle.LLY = ellipse.PDFRectangle.LLY And _
                                             anno.PDFRectangle.URX = ellipse.PDFRectangle.URX And _
                                             anno.PDFRectangle.URY = ellipse.PDFRectangle.URY) Then
                Exit Sub
            End If

        Next
        ' When a 20th field is present, it is the sender's id. A known id means the annotation was
        ' already applied; a new id is mapped to the local ellipse.ID for later modify messages.
        ' Without that field, the local ID is mapped to itself.
        If vals.Length > 19 Then
            If newForm.ha_annotation_indexid.ContainsKey(vals(19)) Then
                Exit Sub
            Else
                newForm.ha_annotation_indexid.Add(vals(19), ellipse.ID)
            End If
        Else
            newForm.ha_annotation_indexid.Add(ellipse.ID, ellipse.ID)
        End If

        newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.Add(ellipse)
        Document_Change(True, newForm)
        newForm.admin_annotation = True

        ' The page count is read before save_AnnotationInfo, and only the difference is added to
        ' the total. For example, if the page had 3 annotations and has 4 after saving,
        ' all_annotation_total grows by 1.
        Dim all_cnt As Integer = newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber)
        save_AnnotationInfo(newForm.PdfPageView1.PageNumber, newForm)
        newForm.all_annotation_total = newForm.all_annotation_total + (newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber) - all_cnt)

        ' The comment list is virtual, so its row count must follow all_annotation_total or the
        ' new entry would not appear.
        If Not Me.frmCommentList Is Nothing Then
            Me.frmCommentList.ListViewEx_Annotation.VirtualListSize = newForm.all_annotation_total
        End If

        ' Keeps the full-screen view on the same page as the document, then redraws it so the new
        ' annotation shows.
        If (Not Me.full Is Nothing) Then
            If Not Me.full.newForm Is Nothing Then

                Me.full.PdfPageView1.PageNumber = newForm.PdfPageView1.PageNumber
                Me.full.PdfPageView1.Refresh()

            End If


        End If


    End Sub
 

    ''' <summary>
    ''' Payload fields: 0 editor name, 1–4 rectangle used for lookup, 5 color, 6 interior color, 7
    ''' border width, 8 opacity, 9 subject, 10 contents, 11 document key, 12 page, and an optional
    ''' 13 id.
    ''' </summary>
    Private Sub Process_Annotation_Ellipse_Modify(ByVal newForm As FormDocument, ByVal str_val As String()) '타원 수정 이벤트 처리
        Dim ellipse As PDFEllipseAnnotation = Nothing

        If str_val(2) <> my_room Then '현재 사용자 방과 일치하지 않으면 return
            Exit Sub
        End If
        If (Not str_val(3) = "") And (Not str_val(3) = g_group) Then '그룹을 가지고 있는 사람과 관리자만
            Exit Sub
        End If

        Me.LabelItem_Status.Text = My.Resources.STATUS_REMOTE_ACTION & str_val(0)

        Dim key As String = str_val(1)
        Dim vals() As String = key.Split(Chr(1))

        If vals.Length < 13 Then
            Me.LabelItem_Status.Text = My.Resources.STATUS_REMOTE_INVALID & str_val(0)
            Exit Sub
        End If
        newForm = change_ActiveDocuemnt(vals(11))
        If newForm Is Nothing Then
            Me.LabelItem_Status.Text = My.Resources.STATUS_REMOTE_INVALID & str_val(0)
            Exit Sub
        End If

        change_PageNumber(newForm, vals(12))
        ' g_adminname is updated from the message even if no matching annotation is found
        ' afterwards.
        g_adminname = Common.DecodeBase64(vals(0))
        ' With an id field, lookup goes only through ha_annotation_indexid. An unknown id leaves
        ' ellipse as Nothing, and the edit is skipped rather than falling back to the rectangle
        ' search.
        If vals.Length > 13 Then
            If newForm.ha_annotation_indexid.ContainsKey(vals(13)) Then
                ' The map value is the local ID stored by the create handler, found on the page
                ' the view currently shows.
                ellipse = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.FindByID(CStr(newForm.ha_annotation_indexid.Item(vals(13))))
            End If
        Else
            ' Without an id, the annotation is matched by its rectangle fields and type.
            ellipse = findAnnotation(newForm, vals(1), vals(2), vals(3), vals(4), PDFAnnotationType.Ellipse)
        End If

        If ellipse IsNot Nothing Then
            ' Property edits are wrapped in Begin/EndContentUpdate so the view redraws once after
            ' all of them.
            newForm.PdfPageView1.BeginContentUpdate()
            If Not vals(5) = "" Then
                ellipse.Color = Common.ColorToRGB(vals(5))
            End If
            If Not vals(6) = "" Then
                ellipse.InteriorColor = Common.ColorToRGB(vals(6))

            End If
            ' Border width and opacity are assigned unconditionally, so empty fields here fail to
            ' convert, unlike the color fields, which are skipped when empty.
            ellipse.BorderWidth = vals(7)
            ellipse.Opacity = vals(8)
            ellipse.Subject = Common.DecodeBase64(vals(9))
            ellipse.Contents = Common.DecodeBase64(vals(10))
            ' The modified date is the local time of applying the change, not a value from the
            ' message.
            ellipse.ModifiedDate = Now
            newForm.PdfPageView1.EndContentUpdate()
            Document_Change(True, newForm)
            newForm.admin_annotation = True
        End If

        ' This runs even when no annotation was found, so the full-screen view still follows the
        ' page change.
        If (Not Me.full Is Nothing) Then
            If Not Me.full.newForm Is Nothing Then

                Me.full.PdfPageView1.PageNumber = newForm.PdfPageView1.PageNumber
                Me.full.PdfPageView1.Refresh()

            End If


        End If


    End Sub


    ''' <summary>
    ''' Payload fields: 0 author, 1 color, 2 created, 3 flags, 4 modified, 5 opacity, 6 quad points
    ''' separated by ';', 7 rotation, 8 subject, from 9 the rectangle, 15 contents, 16 document key,
    ''' 17 page, and an optional 18 id.
    ''' </summary>
    Private Sub Process_Annotation_Highlight(ByVal newForm As FormDocument, ByVal str_val As String())
        If str_val(2) <> my_room Then '현재 사용자 방과 일치하지 않으면 return
            Exit Sub
        End If
        If (Not str_val(3) = "") And (Not str_val(3) = g_group) Then '그룹을 가지고 있는 사람과 관리자만
            Exit Sub
        End If

        Me.LabelItem_Status.Text = My.Resources.STATUS_REMOTE_ACTION & str_val(0)

        Dim key As String = str_val(1)
        Dim vals() As String = key.Split(Chr(1))
        If vals.Length < 18 Then
            Me.LabelItem_Status.Text = My.Resources.STATUS_REMOTE_INVALID & str_val(0)
            Exit Sub
        End If
        ' New Double(8) gives nine slots, 0 through 8. For example, "1;2;3;4;5;6;7;8" fills slots
        ' 0–7 and leaves slot 8 at 0, and values past the ninth are dropped.
        Dim quad As Double() = New Double(8) {}
        newForm = change_ActiveDocuemnt(vals(16))
        If newForm Is Nothing Then
            Me.LabelItem_Status.Text = My.Resources.STATUS_REMOTE_INVALID & str_val(0)
            Exit Sub
        End If
        SharedPageCount(newForm, vals(17))
        change_PageNumber(newForm, vals(17))
        Dim highlight As New PDFHighlightAnnotation()
        highlight.Author = Common.DecodeBase64(vals(0))
        If Not vals(1) = "" Then
            highlight.Color = Common.ColorToRGB(vals(1))
        End If
        highlight.CreationDate = vals(2)
        highlight.Flags = vals(3)
        highlight.ModifiedDate = vals(4)
        highlight.Opacity = vals(5)
        If Not vals(6) = "" Then
            ' An empty quad field skips this block, so QuadPoints keeps the default of a new
            ' annotation.
            Dim temp As String() = vals(6).Split(";"c)
            Dim i As Integer = 0
            While i < temp.Length AndAlso i < quad.Length
                ' Each piece is converted implicitly from String to Double; a non-numeric piece
                ' throws.
                quad(i) = temp(i)
                i += 1
            End While

            highlight.QuadPoints = quad
        End If
        highlight.Rotation = vals(7)
        highlight.Subject = Common.DecodeBase64(vals(8))
        highlight.PDFRectangle = Common.convertStringRECT(vals, 9)
        highlight.Contents = Common.DecodeBase64(vals(15))

        ' The duplicate test compares the rectangle only; quad points play no part in it.
        For i As Integer = 0 To newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.Count - 1
            Dim anno As PDFAnnotation = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(i)
            If anno.Type = highlight.Type And (anno.PDFRectangle.LLX = highlight.PDFRectangle.LLX And _
                                             anno.PDFRectangle.LLY = highlight.PDFRectangle.LLY And _
                                             anno.PDFRectangle.URX = highlight.PDFRectangle.URX And _
                                             anno.PDFRectangle.URY = highlight.PDFRectangle.URY) Then
                Exit Sub
            End If

        Next

        ' Index 18 is the optional sender id, checked and mapped the same way as for ellipses.
        If vals.Length > 18 Then
            If newForm.ha_annotation_indexid.ContainsKey(vals(18)) Then
                Exit Sub
            Else
                newForm.ha_annotation_indexid.Add(vals(18), highlight.ID)
            End If
        Else
            newForm.ha_annotation_indexid.Add(highlight.ID, highlight.ID)
        End If


        newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.Add(highlight)
        Document_Change(True, newForm)
        newForm.admin_annotation = True
        ' The count is taken before saving so only this page's change is added to the running
        ' total.
        Dim all_cnt As Integer = newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber)
        save_AnnotationInfo(newForm.PdfPageView1.PageNumber, newForm)
        newForm.all_annotation_total = newForm.all_annotation_total + (newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber) - all_cnt)


        If Not Me.frmCommentList Is Nothing Then
            Me.frmCommentList.ListViewEx_Annotation.VirtualListSize = newForm.all_annotation_total

        End If

        If (Not Me.full Is Nothing) Then
            If Not Me.full.newForm Is Nothing Then

                Me.full.PdfPageView1.PageNumber = newForm.PdfPageView1.PageNumber
                Me.full.PdfPageView1.Refresh()

            End If


        End If

    End Sub

  
    ''' <summary>
    ''' Payload fields: 0 editor name, 1–4 rectangle for lookup, 5 color, 6 opacity, 7 subject, 8
    ''' contents, 9 document key, 10 page, and an optional 11 id. Quad points and rotation are not
    ''' edited here.
    ''' </summary>
    Private Sub Process_Annotation_Highlight_Modify(ByVal newForm As FormDocument, ByVal str_val As String())

        If str_val(2) <> my_room Then '현재 사용자 방과 일치하지 않으면 return
            Exit Sub
        End If
        If (Not str_val(3) = "") And (Not str_val(3) = g_group) Then '그룹을 가지고 있는 사람과 관리자만
            Exit Sub
        End If

        Me.LabelItem_Status.Text = My.Resources.STATUS_REMOTE_ACTION & str_val(0)

        Dim key As String = str_val(1)
        Dim vals() As String = key.Split(Chr(1))
        Dim highlight As PDFHighlightAnnotation = Nothing
        If vals.Length < 11 Then
            Me.LabelItem_Status.Text = My.Resources.STATUS_REMOTE_INVALID & str_val(0)
            Exit Sub
        End If
        newForm = change_ActiveDocuemnt(vals(9))
        If newForm Is Nothing Then
            Me.LabelItem_Status.Text = My.Resources.STATUS_REMOTE_INVALID & str_val(0)
            Exit Sub
        End If
        change_PageNumber(newForm, vals(10))
        g_adminname = Common.DecodeBase64(vals(0))
        ' An id that is present but unmapped leaves highlight as Nothing, and the rectangle search
        ' is not tried.
        If vals.Length > 11 Then
            If newForm.ha_annotation_indexid.ContainsKey(vals(11)) Then
                highlight = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.FindByID(CStr(newForm.ha_annotation_indexid.Item(vals(11))))

            End If
        Else

            ' The rectangle-based lookup is restricted to highlight annotations.
            highlight = findAnnotation(newForm, vals(1), vals(2), vals(3), vals(4), PDFAnnotationType.Highlight)

        End If



        If highlight IsNot Nothing Then
            newForm.PdfPageView1.BeginContentUpdate()
            If Not vals(5) = "" Then
                highlight.Color = Common.ColorToRGB(vals(5))
            End If

            ' Opacity is assigned even when empty, so an empty field fails to convert.
            highlight.Opacity = vals(6)
            highlight.Subject = Common.DecodeBase64(vals(7))
            highlight.Contents = Common.DecodeBase64(vals(8))
            highlight.ModifiedDate = Now
            newForm.PdfPageView1.EndContentUpdate()
            Document_Change(True, newForm)
            newForm.admin_annotation = True
        End If
        ' The full-screen view is moved and refreshed whether or not an annotation was changed.
        If (Not Me.full Is Nothing) Then
            If Not Me.full.newForm Is Nothing Then

                Me.full.PdfPageView1.PageNumber = newForm.PdfPageView1.PageNumber
                Me.full.PdfPageView1.Refresh()

            End If


        End If

    End Sub

  
    ''' <summary>
    ''' Uses the same field layout as the highlight handler: 6 holds the quad points, 16 the
    ''' document key, 17 the page and 18 an optional id.
    ''' </summary>
    Private Sub Process_Annotation_Strikeout(ByVal newForm As FormDocument, ByVal str_val As String())

        If str_val(2) <> my_room Then '현재 사용자 방과 일치하지 않으면 return
            Exit Sub
        End If
        If (Not str_val(3) = "") And (Not str_val(3) = g_group) Then '그룹을 가지고 있는 사람과 관리자만
            Exit Sub
        End If

        Me.LabelItem_Status.Text = My.Resources.STATUS_REMOTE_ACTION & str_val(0)

        Dim key As String = str_val(1)
        Dim vals() As String = key.Split(Chr(1))
        If vals.Length < 18 Then
            Me.LabelItem_Status.Text = My.Resources.STATUS_REMOTE_INVALID & str_val(0)
            Exit Sub
        End If
        ' Nine slots as in the highlight handler; slots not given in the message stay 0.
        Dim quad As Double() = New Double(8) {}
        newForm = change_ActiveDocuemnt(vals(16))
        If newForm Is Nothing Then
            Me.LabelItem_Status.Text = My.Resources.STATUS_REMOTE_INVALID & str_val(0)
            Exit Sub
        End If
        SharedPageCount(newForm, vals(17))
        change_PageNumber(newForm, vals(17))
        Dim strikeout As New PDFStrikeOutAnnotation()
        strikeout.Author = Common.DecodeBase64(vals(0))
        If Not vals(1) = "" Then
            strikeout.Color = Common.ColorToRGB(vals(1))
        End If
        strikeout.CreationDate = vals(2)
        strikeout.Flags = vals(3)
        strikeout.ModifiedDate = vals(4)
        strikeout.Opacity = vals(5)
        ' As with highlight, an empty quad field leaves QuadPoints unset.
        Dim i As Integer = 0
        If Not vals(6) = "" Then
            Dim temp As String() = vals(6).Split(";"c)
            While i < temp.Length AndAlso i < quad.Length
                quad(i) = temp(i)
                i += 1
            End While

            strikeout.QuadPoints = quad
        End If
        strikeout.Rotation = vals(7)
        strikeout.Subject = Common.DecodeBase64(vals(8))
        strikeout.PDFRectangle = Common.convertStringRECT(vals, 9)
        strikeout.Contents = Common.DecodeBase64(vals(15))
        ' The loop reuses i, which the quad copy left at the piece count; the For statement resets
        ' it to 0.
        For i = 0 To newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.Count - 1
            Dim anno As PDFAnnotation = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(i)
            If anno.Type = strikeout.Type And (anno.PDFRectangle.LLX = strikeout.PDFRectangle.LLX And _
                                             anno.PDFRectangle.LLY = strikeout.PDFRectangle.LLY And _
                                             anno.PDFRectangle.URX = strikeout.PDFRectangle.URX And _
                                             anno.PDFRectangle.URY = strikeout.PDFRectangle.URY) Then
                Exit Sub
            End If

        Next

        ' Sender ids share the same ha_annotation_indexid map as the other annotation types, so an
        ' id already used by any type stops this one.
        If vals.Length > 18 Then
            If newForm.ha_annotation_indexid.ContainsKey(vals(18)) Then
                Exit Sub
            Else
                newForm.ha_annotation_indexid.Add(vals(18), strikeout.ID)
            End If
        Else
            newForm.ha_annotation_indexid.Add(strikeout.ID, strikeout.ID)
        End If


        newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.Add(strikeout)
        Document_Change(True, newForm)
        newForm.admin_annotation = True
        ' Same before-and-after count used to add only this page's change to all_annotation_total.
        Dim all_cnt As Integer = newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber)
        save_AnnotationInfo(newForm.PdfPageView1.PageNumber, newForm)
        newForm.all_annotation_total = newForm.all_annotation_total + (newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber) - all_cnt)


        If Not Me.frmCommentList Is Nothing Then
            Me.frmCommentList.ListViewEx_Annotation.VirtualListSize = newForm.all_annotation_total
        End If


        ' Mirrors the page onto the full-screen view after the strikeout is added.
        If (Not Me.full Is Nothing) Then
            If Not Me.full.newForm Is Nothing Then

                Me.full.PdfPageView1.PageNumber = newForm.PdfPageView1.PageNumber
                Me.full.PdfPageView1.Refresh()

            End If


        End If


    End Sub

  
End Class
