Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDFView4NET.Annotations

Partial Class Form1
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    ''' <summary>
    ''' Applies a remote edit to an existing strikeout annotation. str_val holds the sender label at
    ''' 0, the Chr(1)-delimited payload at 1, the target room at 2 and an optional group at 3. A
    ''' message for another room, or one naming a group other than g_group, is dropped before
    ''' anything is touched.
    ''' </summary>
    Private Sub Process_Annotation_Strikeout_Modify(ByVal newForm As FormDocument, ByVal str_val() As String)
        If str_val(2) <> my_room Then
            Return
        End If

        ' An empty group field means the message is for everyone in the room.
        If str_val(3) <> "" And str_val(3) <> g_group Then
            Return
        End If

        LabelItem_Status.Text = My.Resources.STATUS_REMOTE_ACTION & str_val(0)

        Dim str_command As String = str_val(1)

        ' Payload layout for a strikeout edit: 0 admin name (Base64), 1-4 rectangle used for
        ' lookup, 5 colour, 6 opacity, 7 subject, 8 contents, 9 document key, 10 page, and an
        ' optional 11 holding the sender's annotation id.
        Dim str_values() As String = str_command.Split(Chr(1))

        Dim annotation As PDFStrikeOutAnnotation = Nothing

        ' The incoming newForm argument is replaced by the document chosen by the payload. Nothing
        ' means the key matched no document, so the status shows the invalid-action text and
        ' nothing else runs.
        newForm = change_ActiveDocuemnt(str_values(9))

        If newForm Is Nothing Then
            LabelItem_Status.Text = My.Resources.STATUS_REMOTE_INVALID & str_val(0)
            Exit Sub
        End If

        change_PageNumber(newForm, str_values(10))

        g_adminname = DecodeBase64(str_values(0))
        ' With 12 or more fields, the sender's id is translated through ha_annotation_indexid to
        ' the local id and looked up on the current page; an unknown id leaves annotation Nothing.
        ' With exactly 11 fields, the rectangle search through findAnnotation is used instead.
        If str_values.Length > 11 Then
            If newForm.ha_annotation_indexid.ContainsKey(str_values(11)) Then
                ' DirectCast throws InvalidCastException if the mapped id belongs to an annotation
                ' of another type.
                annotation = DirectCast(newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.FindByID(CStr(newForm.ha_annotation_indexid.Item(str_values(11)))), PDFStrikeOutAnnotation)
            End If
        Else


            annotation = DirectCast(findAnnotation(newForm, CDbl(str_values(1)), CDbl(str_values(2)), CDbl(str_values(3)), CDbl(str_values(4)), PDFAnnotationType.Strikeout), PDFStrikeOutAnnotation)

        End If

        If Not annotation Is Nothing Then
            ' BeginContentUpdate and EndContentUpdate bracket the property changes so the view
            ' takes them as one batch.
            newForm.PdfPageView1.BeginContentUpdate()

            ' An empty colour field keeps the annotation's current colour.
            If str_values(5) <> "" Then
                annotation.Color = ColorToRGB(str_values(5))
            End If
            annotation.Opacity = CDbl(str_values(6))
            annotation.Subject = DecodeBase64(str_values(7))

            annotation.Contents = DecodeBase64(str_values(8))
            ' The modification time is the receiver's clock, not a value taken from the payload.
            annotation.ModifiedDate = Now


            newForm.PdfPageView1.EndContentUpdate()
            Document_Change(True, newForm)

            ' Reached only when a matching annotation was changed; a miss leaves the document and
            ' this flag untouched.
            newForm.admin_annotation = True
        End If

        ' The full-screen viewer, when open with a document, is moved to the same page and
        ' redrawn, even if no annotation was found.
        If Not full Is Nothing Then
            If Not full.newForm Is Nothing Then
                full.PdfPageView1.PageNumber = newForm.PdfPageView1.PageNumber
                full.PdfPageView1.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates an underline annotation from a remote message, with the same room and group
    ''' filtering as the modify handlers.
    ''' </summary>
    Private Sub Process_Annotation_Underline(ByVal newForm As FormDocument, ByVal str_val() As String)
        If str_val(2) <> my_room Then
            Return
        End If

        If str_val(3) <> "" And str_val(3) <> g_group Then
            Return
        End If

        LabelItem_Status.Text = My.Resources.STATUS_REMOTE_ACTION & str_val(0)

        Dim str_command As String = str_val(1)

        ' Payload layout: 0 author, 1 colour, 2 creation date, 3 flags, 4 modified date, 5
        ' opacity, 6 quad points as a semicolon list, 7 rotation, 8 subject, a rectangle read by
        ' convertStringRECT from index 9, 15 contents, 16 document key, 17 page, and an optional
        ' 18 sender id.
        Dim str_values() As String = str_command.Split(Chr(1))

        Dim annotation As PDFUnderlineAnnotation = New PDFUnderlineAnnotation()
        Dim ind1 As Integer
        ' Holds eight doubles, indices 0 to 7.
        Dim coordinates(7) As Double

        newForm = change_ActiveDocuemnt(str_values(16))

        If newForm Is Nothing Then
            LabelItem_Status.Text = My.Resources.STATUS_REMOTE_INVALID & str_val(0)
            Exit Sub
        End If
        SharedPageCount(newForm, str_values(17))
        change_PageNumber(newForm, str_values(17))

        annotation.Author = DecodeBase64(str_values(0))
        If str_values(1) <> "" Then
            annotation.Color = ColorToRGB(str_values(1))
        End If
        annotation.CreationDate = CDate(str_values(2))
        annotation.Flags = CInt(str_values(3))
        annotation.ModifiedDate = CDate(str_values(4))
        annotation.Opacity = CDbl(str_values(5))
        Dim pos As String = str_values(6)
        Dim allcoords() As String = pos.Split(";"c)

        ' Copies at most eight values. "10;20;30" fills the first three and leaves the other five
        ' at 0, and any values after the eighth are ignored. An empty field splits into one empty
        ' string, which CDbl rejects with InvalidCastException.
        For ind1 = 0 To Math.Min(allcoords.Length, coordinates.Length) - 1
            coordinates(ind1) = CDbl(allcoords(ind1))
        Next
        annotation.QuadPoints = coordinates
        annotation.Rotation = CInt(str_values(7))

        annotation.Subject = DecodeBase64(str_values(8))

        annotation.PDFRectangle = convertStringRECT(str_values, 9)


        annotation.Contents = DecodeBase64(str_values(15))


        ' A new annotation whose type and all four rectangle corners exactly equal those of an
        ' existing one on the current page is discarded before it is registered or added.
        For ind1 = 0 To newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.Count - 1
            Dim annotation1 As PDFAnnotation = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.Item(ind1)
            If annotation1.Type = annotation.Type And _
               annotation1.PDFRectangle.LLX = annotation.PDFRectangle.LLX And _
               annotation1.PDFRectangle.LLY = annotation.PDFRectangle.LLY And _
               annotation1.PDFRectangle.URX = annotation.PDFRectangle.URX And _
               annotation1.PDFRectangle.URY = annotation.PDFRectangle.URY Then
                Exit Sub
            End If
        Next
        ' Sender ids are mapped to the locally generated annotation.ID so later modify messages
        ' can find the annotation. A sender id already in the map means this creation was already
        ' applied, so it is skipped. Without a sender id, the local id is registered as its own
        ' key.
        If str_values.Length > 18 Then
            If newForm.ha_annotation_indexid.ContainsKey(str_values(18)) Then
                Exit Sub
            Else
                newForm.ha_annotation_indexid.Add(str_values(18), annotation.ID)
            End If
        Else
            newForm.ha_annotation_indexid.Add(annotation.ID, annotation.ID)

        End If

        newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.Add(annotation)
        Document_Change(True, newForm)

        newForm.admin_annotation = True

        ' count_v is the page's annotation count before save_AnnotationInfo refreshes it, and the
        ' difference is added to the document total. For example, 4 before and 5 after raises the
        ' total by 1.
        Dim count_v As Integer = newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber)


        save_AnnotationInfo(newForm.PdfPageView1.PageNumber, newForm)
        newForm.all_annotation_total += newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber) - count_v
        If frmCommentList IsNot Nothing Then
            ' The comment list is virtual, so its size must follow the new total for the added row
            ' to be reachable.
            frmCommentList.ListViewEx_Annotation.VirtualListSize = newForm.all_annotation_total
        End If

        If Not full Is Nothing Then
            If Not full.newForm Is Nothing Then
                full.PdfPageView1.PageNumber = newForm.PdfPageView1.PageNumber
                full.PdfPageView1.Refresh()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same flow as the strikeout modify handler, but the rectangle search asks findAnnotation for
    ''' Underline and casts to PDFUnderlineAnnotation. The payload layout is identical: document key
    ''' at 9, page at 10, optional sender id at 11.
    ''' </summary>
    Private Sub Process_Annotation_Underline_Modify(ByVal newForm As FormDocument, ByVal str_val() As String)
        If str_val(2) <> my_room Then
            Return
        End If

        If str_val(3) <> "" And str_val(3) <> g_group Then
            Return
        End If

        LabelItem_Status.Text = My.Resources.STATUS_REMOTE_ACTION & str_val(0)

        Dim str_command As String = str_val(1)

        Dim str_values() As String = str_command.Split(Chr(1))

        Dim annotation As PDFUnderlineAnnotation = Nothing

        newForm = change_ActiveDocuemnt(str_values(9))

        If newForm Is Nothing Then
            LabelItem_Status.Text = My.Resources.STATUS_REMOTE_INVALID & str_val(0)
            Exit Sub
        End If

        change_PageNumber(newForm, str_values(10))

        ' g_adminname is overwritten with the editor's name from field 0 before the lookup,
        ' whether or not an annotation is found.
        g_adminname = DecodeBase64(str_values(0))
        If str_values.Length > 11 Then
            If newForm.ha_annotation_indexid.ContainsKey(str_values(11)) Then
                annotation = DirectCast(newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.FindByID(CStr(newForm.ha_annotation_indexid.Item(str_values(11)))), PDFUnderlineAnnotation)
            End If
        Else


            annotation = DirectCast(findAnnotation(newForm, CDbl(str_values(1)), CDbl(str_values(2)), CDbl(str_values(3)), CDbl(str_values(4)), PDFAnnotationType.Underline), PDFUnderlineAnnotation)

        End If

        If Not annotation Is Nothing Then
            newForm.PdfPageView1.BeginContentUpdate()

            If str_values(5) <> "" Then
                annotation.Color = ColorToRGB(str_values(5))
            End If
            annotation.Opacity = CDbl(str_values(6))
            annotation.Subject = DecodeBase64(str_values(7))

            annotation.Contents = DecodeBase64(str_values(8))
            annotation.ModifiedDate = Now


            newForm.PdfPageView1.EndContentUpdate()
            Document_Change(True, newForm)

            newForm.admin_annotation = True
        End If

        If Not full Is Nothing Then
            If Not full.newForm Is Nothing Then
                full.PdfPageView1.PageNumber = newForm.PdfPageView1.PageNumber
                full.PdfPageView1.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates a line annotation from a remote message. Filtering, duplicate detection, id mapping
    ''' and count bookkeeping follow the underline handler.
    ''' </summary>
    Private Sub Process_Annotation_Line(ByVal newForm As FormDocument, ByVal str_val() As String)
        If str_val(2) <> my_room Then
            Return
        End If

        If str_val(3) <> "" And str_val(3) <> g_group Then
            Return
        End If

        LabelItem_Status.Text = My.Resources.STATUS_REMOTE_ACTION & str_val(0)

        Dim str_command As String = str_val(1)

        ' Payload: 0 author, 1 begin style, 2 width, 3 colour, 4 creation date, 5 end style, 6
        ' flags, 7 interior colour, 8 direction, 9 modified date, 10 opacity, 11 rotation, 12
        ' subject, a rectangle from 13, 19 contents, 20 document key, 21 page, optional 22-25
        ' endpoints and an optional 26 sender id.
        Dim str_values() As String = str_command.Split(Chr(1))

        newForm = change_ActiveDocuemnt(str_values(20))

        If newForm Is Nothing Then
            LabelItem_Status.Text = My.Resources.STATUS_REMOTE_INVALID & str_val(0)
            Exit Sub
        End If
        SharedPageCount(newForm, str_values(21))
        change_PageNumber(newForm, str_values(21))

        Dim annotation As PDFLineAnnotation = New PDFLineAnnotation


        annotation.Author = DecodeBase64(str_values(0))
        annotation.BeginLineStyle = setLineEndingStyle(str_values(1))
        annotation.LineWidth = CDbl(str_values(2))
        If str_values(3) <> "" Then
            annotation.Color = ColorToRGB(str_values(3))
        End If

        annotation.CreationDate = CDate(str_values(4))
        annotation.EndLineStyle = setLineEndingStyle(str_values(5))

        annotation.Flags = CInt(str_values(6))

        ' An empty interior colour field leaves the new annotation's fill as created.
        If str_values(7) <> "" Then
            annotation.InteriorColor = ColorToRGB(str_values(7))
        End If


        annotation.PDFRectangle = convertStringRECT(str_values, 13)

        annotation.LineDirection = setLineDirection(str_values(8))
        annotation.ModifiedDate = CDate(str_values(9))
        annotation.Opacity = CDbl(str_values(10))
        annotation.Rotation = CInt(str_values(11))

        annotation.Subject = DecodeBase64(str_values(12))

        ' Endpoints are applied only when the payload has at least 26 fields, so that indices 22
        ' to 25 all exist; shorter payloads leave the line points unset by this handler.
        If str_values.Length > 25 Then
            Dim startpoint As New O2S.Components.PDFView4NET.PDFPoint
            Dim endpoint As New O2S.Components.PDFView4NET.PDFPoint
            startpoint.X = CDbl(str_values(22))
            startpoint.Y = CDbl(str_values(23))

            endpoint.X = CDbl(str_values(24))
            endpoint.Y = CDbl(str_values(25))

            annotation.SetLinePoints(startpoint, endpoint)
        End If

        annotation.Contents = DecodeBase64(str_values(19))
        Dim ind1 As Integer

        ' Same exact type-and-rectangle duplicate test as the underline handler, against the page
        ' selected above.
        For ind1 = 0 To newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.Count - 1
            Dim annotation1 As PDFAnnotation = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.Item(ind1)
            If annotation1.Type = annotation.Type And _
               annotation1.PDFRectangle.LLX = annotation.PDFRectangle.LLX And _
               annotation1.PDFRectangle.LLY = annotation.PDFRectangle.LLY And _
               annotation1.PDFRectangle.URX = annotation.PDFRectangle.URX And _
               annotation1.PDFRectangle.URY = annotation.PDFRectangle.URY Then
                Exit Sub
            End If
        Next

        ' The sender id sits at index 26, so it is read only when the payload has 27 or more
        ' fields.
        If str_values.Length > 26 Then
            If newForm.ha_annotation_indexid.ContainsKey(str_values(26)) Then
                Exit Sub
            Else
                newForm.ha_annotation_indexid.Add(str_values(26), annotation.ID)
            End If
        Else
            newForm.ha_annotation_indexid.Add(annotation.ID, annotation.ID)

        End If

        newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.Add(annotation)
        Document_Change(True, newForm)

        newForm.admin_annotation = True

        ' Same before-and-after count delta as the underline handler, keeping all_annotation_total
        ' in step with the per-page counts.
        Dim count_v As Integer = newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber)


        save_AnnotationInfo(newForm.PdfPageView1.PageNumber, newForm)
        newForm.all_annotation_total += newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber) - count_v
        If frmCommentList IsNot Nothing Then
            frmCommentList.ListViewEx_Annotation.VirtualListSize = newForm.all_annotation_total
        End If


        If Not full Is Nothing Then
            If Not full.newForm Is Nothing Then
                full.PdfPageView1.PageNumber = newForm.PdfPageView1.PageNumber
                full.PdfPageView1.Refresh()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Edits an existing line annotation. Document key is at 13, page at 14, optional sender id at
    ''' 15. Fields 1-4 give the rectangle for the fallback search, 5 and 6 colour and interior
    ''' colour, 7 width, 8 opacity, 9 and 10 line ending styles, 11 subject, 12 contents.
    ''' </summary>
    Private Sub Process_Annotation_Line_Modify(ByVal newForm As FormDocument, ByVal str_val() As String)
        If str_val(2) <> my_room Then
            Return
        End If

        If str_val(3) <> "" And str_val(3) <> g_group Then
            Return
        End If

        LabelItem_Status.Text = My.Resources.STATUS_REMOTE_ACTION & str_val(0)

        Dim str_command As String = str_val(1)

        Dim str_values() As String = str_command.Split(Chr(1))

        Dim annotation As PDFLineAnnotation = Nothing

        newForm = change_ActiveDocuemnt(str_values(13))

        If newForm Is Nothing Then
            LabelItem_Status.Text = My.Resources.STATUS_REMOTE_INVALID & str_val(0)
            Exit Sub
        End If

        change_PageNumber(newForm, str_values(14))

        g_adminname = DecodeBase64(str_values(0))

        ' Sender-id lookup needs 16 or more fields; with fewer, findAnnotation searches for a Line
        ' annotation by the rectangle in fields 1-4.
        If str_values.Length > 15 Then
            If newForm.ha_annotation_indexid.ContainsKey(str_values(15)) Then
                annotation = DirectCast(newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.FindByID(CStr(newForm.ha_annotation_indexid.Item(str_values(15)))), PDFLineAnnotation)
            End If

        Else
            annotation = DirectCast(findAnnotation(newForm, CDbl(str_values(1)), CDbl(str_values(2)), CDbl(str_values(3)), CDbl(str_values(4)), PDFAnnotationType.Line), PDFLineAnnotation)
        End If

        If Not annotation Is Nothing Then
            newForm.PdfPageView1.BeginContentUpdate()

            If str_values(5) <> "" Then
                annotation.Color = ColorToRGB(str_values(5))
            End If

            ' An empty interior colour field keeps the current fill.
            If str_values(6) <> "" Then
                annotation.InteriorColor = ColorToRGB(str_values(6))
            End If
            annotation.LineWidth = CDbl(str_values(7))
            annotation.Opacity = CDbl(str_values(8))

            ' Here the ending styles arrive as integer values of PDFLineEndingStyle and are cast
            ' directly, whereas the create handler passes its strings through setLineEndingStyle.
            annotation.BeginLineStyle = CType(CInt(str_values(9)), PDFLineEndingStyle)
            annotation.EndLineStyle = CType(CInt(str_values(10)), PDFLineEndingStyle)

            annotation.Subject = DecodeBase64(str_values(11))
            annotation.Contents = DecodeBase64(str_values(12))
            annotation.ModifiedDate = Now


            newForm.PdfPageView1.EndContentUpdate()
            Document_Change(True, newForm)

            newForm.admin_annotation = True
        End If

        ' The full-screen viewer follows the edited page as in the other handlers, whether or not
        ' the edit was applied.
        If Not full Is Nothing Then
            If Not full.newForm Is Nothing Then
                full.PdfPageView1.PageNumber = newForm.PdfPageView1.PageNumber
                full.PdfPageView1.Refresh()
            End If
        End If
    End Sub

End Class
