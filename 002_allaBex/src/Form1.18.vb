' Applies annotation move and resize actions that arrive as remote messages to the PDF documents
' open in this form. Each handler filters the message by room and group, splits its payload on
' Chr(1), and switches to the document and page the payload names. It then finds one annotation,
' either through the ha_annotation_indexid map or by scanning the page, and replaces its rectangle
' with the one encoded from field 6 onward. Afterwards both handlers recount the page's
' annotations through save_AnnotationInfo, resize the comment list and refresh the full-screen
' view if one is open. Both overwrite the form-level g_adminname with the sender's decoded author
' name, and the scan path's matching depends on that value.
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports O2S.Components.PDFRender4NET
Imports O2S.Components.PDF4NET
Imports O2S.Components.PDFView4NET.Interactive
Imports EventSource4Net
Imports EventSource4Net.Configuration
Imports O2S.Components.PDFView4NET.Annotations
Imports O2S.Components.PDFView4NET.Comments
Imports DevComponents.DotNetBar.Metro
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDFView4NET.OCR
Imports DevComponents.AdvTree
Imports DevComponents.DotNetBar
Imports FO = FileOperationAPIWrapper

Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    ''' <summary>
    ''' Handles a remote move: str_val(0) is the sender shown in the status bar, str_val(1) the
    ''' Chr(1)-separated payload, str_val(2) the room and str_val(3) the group. The newForm argument
    ''' is replaced by the document the payload names, so the value passed in is never used.
    ''' </summary>
    Private Sub Process_Annotation_Move(ByVal newForm As FormDocument, ByVal str_val() As String)

        ' Messages with fewer than four parts cannot carry a room and a group, so they are dropped
        ' silently without touching the status bar.
        If str_val Is Nothing OrElse str_val.Length < 4 Then
            Return
        End If
        ' Messages addressed to another room are ignored without any status change.
        If str_val(2) <> my_room Then
            Return
        End If
        ' An empty group addresses every group in the room; a non-empty group must equal g_group
        ' exactly.
        If (str_val(3) <> "") And (str_val(3) <> g_group) Then
            Return
        End If

        ' The status bar shows the action first; any later rejection overwrites it with the
        ' invalid-message text for the same sender.
        LabelItem_Status.Text = My.Resources.STATUS_REMOTE_ACTION + str_val(0)

        Dim str_value As String
        str_value = str_val(1)

        Dim arr_val() As String
        ' Payload layout read below: 0 is the base64 author, 1 the annotation type, 2 and 3 the
        ' old lower-left X and Y, 6 onward the new rectangle, 12 the page, 13 the base64 subject
        ' used for lines, 14 the document, then an optional annotation ID at 15, or at 19 for
        ' lines.
        arr_val = str_value.Split(Chr(1))

        Dim anno_type As Integer
        ' Fifteen fields are required because index 14 is read unconditionally. The type must
        ' parse as an integer before field 1 is used as one in the comparisons below.
        If arr_val.Length < 15 OrElse Not Integer.TryParse(arr_val(1), anno_type) Then
            LabelItem_Status.Text = My.Resources.STATUS_REMOTE_INVALID + str_val(0)
            Return
        End If

        ' change_ActiveDocuemnt makes the named document the active one; Nothing means no open
        ' document matches, and the message is rejected.
        newForm = change_ActiveDocuemnt(arr_val(14))
        If newForm Is Nothing Then
            LabelItem_Status.Text = My.Resources.STATUS_REMOTE_INVALID + str_val(0)
            Return
        End If
        ' Field 12 is handed to change_PageNumber unparsed, so the range check that follows, on
        ' the resulting PageNumber, is what guards every Pages(...) index below.
        change_PageNumber(newForm, arr_val(12))
        If newForm.PdfPageView1.PageNumber < 0 OrElse newForm.PdfPageView1.PageNumber >= newForm.PdfDocument1.Pages.Count Then
            LabelItem_Status.Text = My.Resources.STATUS_REMOTE_INVALID + str_val(0)
            Return
        End If
        ' The decoded author is stored in the form-level g_adminname, which keeps this value after
        ' the call and is what the scan path compares each annotation's Author against.
        g_adminname = Common.DecodeBase64(arr_val(0))

        ' Index of the optional annotation ID. Line messages carry four extra fields, so a line's
        ' ID sits at 19 instead of 15. For example, a 16-field rectangle message has an ID at 15,
        ' while a 16-field line message has none and falls through to the scan.
        Dim first_idx As Integer
        first_idx = 15
        If CInt(arr_val(1)) = PDFAnnotationType.Line Then
            first_idx = 19
        End If

        Dim i As Integer
        Dim anno_cnt As Integer
        ' ID path: the message's ID is translated through ha_annotation_indexid into the ID that
        ' FindByID searches for on the current page. An ID unknown to the map, or not found on
        ' this page, leaves everything unchanged and does not fall back to the scan.
        If arr_val.Length > first_idx Then
            If newForm.ha_annotation_indexid.ContainsKey(arr_val(first_idx)) Then
                Dim annotation As PDFAnnotation = Nothing
                annotation = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.FindByID(newForm.ha_annotation_indexid(arr_val(first_idx)))

                If annotation IsNot Nothing Then
                    newForm.PdfPageView1.BeginContentUpdate()
                    ' convertStringRECT2 builds the new rectangle from the fields starting at
                    ' index 6, and BeginContentUpdate and EndContentUpdate bracket the change on
                    ' the view.
                    annotation.PDFRectangle = Common.convertStringRECT2(arr_val, 6)
                    newForm.PdfPageView1.EndContentUpdate()
                End If
            End If
        Else
            ' Scan path: without an ID, the annotation is recognised by type, author and old
            ' lower-left corner, and only the first match is moved because every branch ends with
            ' Exit For. On a page without annotations the loop body never runs, so fields 2 and 3
            ' are not validated and nothing is rejected.
            For i = 0 To newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.Count - 1
                Dim annotation As PDFAnnotation = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(i)
                Dim compare_x As Double
                Dim compare_y As Double

                ' Fields 2 and 3 are parsed with the invariant culture. Non-numeric text marks the
                ' message as invalid.
                If Not Double.TryParse(arr_val(2), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, compare_x) OrElse Not Double.TryParse(arr_val(3), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, compare_y) Then
                    LabelItem_Status.Text = My.Resources.STATUS_REMOTE_INVALID + str_val(0)
                    Return
                End If

                ' The type branches below are mutually exclusive. When the type matches but the
                ' author or position does not, the loop simply continues with the next annotation.
                If annotation.Type = CInt(arr_val(1)) Then
                    If annotation.Type = PDFAnnotationType.Ellipse Then
                        Dim ellipseAnnotation As PDFEllipseAnnotation
                        ellipseAnnotation = annotation
                        ' Both the stored and the received coordinates pass through ToRoundDown
                        ' with two places, so the same reduction is applied to each side before
                        ' the equality test.
                        If (ellipseAnnotation.Author = g_adminname) And ToRoundDown(annotation.PDFRectangle.LLX, 2) = ToRoundDown(compare_x, 2) And ToRoundDown(annotation.PDFRectangle.LLY, 2) = ToRoundDown(compare_y, 2) Then
                            newForm.PdfPageView1.BeginContentUpdate()
                            ellipseAnnotation.PDFRectangle = Common.convertStringRECT2(arr_val, 6)
                            newForm.PdfPageView1.EndContentUpdate()
                            Exit For
                        End If
                    End If
                    If annotation.Type = PDFAnnotationType.FreeText Then
                        Dim textAnnotation As PDFFreeTextAnnotation
                        textAnnotation = annotation
                        If (textAnnotation.Author = g_adminname) And ToRoundDown(annotation.PDFRectangle.LLX, 2) = ToRoundDown(compare_x, 2) And ToRoundDown(annotation.PDFRectangle.LLY, 2) = ToRoundDown(compare_y, 2) Then
                            newForm.PdfPageView1.BeginContentUpdate()
                            textAnnotation.PDFRectangle = Common.convertStringRECT2(arr_val, 6)
                            newForm.PdfPageView1.EndContentUpdate()
                            Exit For
                        End If
                    End If
                    If annotation.Type = PDFAnnotationType.Highlight Then
                        Dim highlightAnnotation As PDFHighlightAnnotation
                        highlightAnnotation = annotation
                        If (highlightAnnotation.Author = g_adminname) And ToRoundDown(annotation.PDFRectangle.LLX, 2) = ToRoundDown(compare_x, 2) And ToRoundDown(annotation.PDFRectangle.LLY, 2) = ToRoundDown(compare_y, 2) Then
                            newForm.PdfPageView1.BeginContentUpdate()
                            highlightAnnotation.PDFRectangle = Common.convertStringRECT2(arr_val, 6)
                            newForm.PdfPageView1.EndContentUpdate()
                            Exit For
                        End If
                    End If

                    If annotation.Type = PDFAnnotationType.Ink Then
                        Dim inkAnnotation As PDFInkAnnotation
                        inkAnnotation = annotation
                        If (inkAnnotation.Author = g_adminname) And ToRoundDown(annotation.PDFRectangle.LLX, 2) = ToRoundDown(compare_x, 2) And ToRoundDown(annotation.PDFRectangle.LLY, 2) = ToRoundDown(compare_y, 2) Then
                            newForm.PdfPageView1.BeginContentUpdate()
                            inkAnnotation.PDFRectangle = Common.convertStringRECT2(arr_val, 6)
                            newForm.PdfPageView1.EndContentUpdate()
                            Exit For
                        End If
                    End If

                    ' Lines are matched by author and by a Subject equal to decoded field 13, not
                    ' by position as every other type here is.
                    If annotation.Type = PDFAnnotationType.Line Then
                        Dim lineAnnotation As PDFLineAnnotation
                        lineAnnotation = annotation
                        If (lineAnnotation.Author = g_adminname) And (lineAnnotation.Subject = Common.DecodeBase64(arr_val(13))) Then
                            newForm.PdfPageView1.BeginContentUpdate()
                            lineAnnotation.PDFRectangle = Common.convertStringRECT2(arr_val, 6)
                            newForm.PdfPageView1.EndContentUpdate()
                            Exit For
                        End If
                    End If
                    If annotation.Type = PDFAnnotationType.Rectangle Then
                        Dim rectAnnotation As PDFRectangleAnnotation
                        rectAnnotation = annotation
                        If (rectAnnotation.Author = g_adminname) And ToRoundDown(annotation.PDFRectangle.LLX, 2) = ToRoundDown(compare_x, 2) And ToRoundDown(annotation.PDFRectangle.LLY, 2) = ToRoundDown(compare_y, 2) Then
                            newForm.PdfPageView1.BeginContentUpdate()
                            rectAnnotation.PDFRectangle = Common.convertStringRECT2(arr_val, 6)
                            newForm.PdfPageView1.EndContentUpdate()
                            Exit For
                        End If
                    End If

                    If annotation.Type = PDFAnnotationType.Squiggly Then
                        Dim squigglyAnnotation As PDFSquigglyAnnotation
                        squigglyAnnotation = annotation
                        If (squigglyAnnotation.Author = g_adminname) And ToRoundDown(annotation.PDFRectangle.LLX, 2) = ToRoundDown(compare_x, 2) And ToRoundDown(annotation.PDFRectangle.LLY, 2) = ToRoundDown(compare_y, 2) Then
                            newForm.PdfPageView1.BeginContentUpdate()
                            squigglyAnnotation.PDFRectangle = Common.convertStringRECT2(arr_val, 6)
                            newForm.PdfPageView1.EndContentUpdate()
                            Exit For
                        End If
                    End If
                    If annotation.Type = PDFAnnotationType.Stamp Then
                        Dim stampAnnotation As PDFStampAnnotation
                        stampAnnotation = annotation
                        If (stampAnnotation.Author = g_adminname) And ToRoundDown(annotation.PDFRectangle.LLX, 2) = ToRoundDown(compare_x, 2) And ToRoundDown(annotation.PDFRectangle.LLY, 2) = ToRoundDown(compare_y, 2) Then
                            newForm.PdfPageView1.BeginContentUpdate()
                            stampAnnotation.PDFRectangle = Common.convertStringRECT2(arr_val, 6)
                            newForm.PdfPageView1.EndContentUpdate()
                            Exit For
                        End If
                    End If

                    If annotation.Type = PDFAnnotationType.StrikeOut Then
                        Dim strikeoutAnnotation As PDFStrikeOutAnnotation
                        strikeoutAnnotation = annotation
                        If (strikeoutAnnotation.Author = g_adminname) And ToRoundDown(annotation.PDFRectangle.LLX, 2) = ToRoundDown(compare_x, 2) And ToRoundDown(annotation.PDFRectangle.LLY, 2) = ToRoundDown(compare_y, 2) Then
                            newForm.PdfPageView1.BeginContentUpdate()
                            strikeoutAnnotation.PDFRectangle = Common.convertStringRECT2(arr_val, 6)
                            newForm.PdfPageView1.EndContentUpdate()
                            Exit For
                        End If
                    End If

                    If annotation.Type = PDFAnnotationType.Text Then
                        Dim stickyAnnotation As PDFTextAnnotation
                        stickyAnnotation = annotation
                        If (stickyAnnotation.Author = g_adminname) And ToRoundDown(annotation.PDFRectangle.LLX, 2) = ToRoundDown(compare_x, 2) And ToRoundDown(annotation.PDFRectangle.LLY, 2) = ToRoundDown(compare_y, 2) Then
                            newForm.PdfPageView1.BeginContentUpdate()
                            stickyAnnotation.PDFRectangle = Common.convertStringRECT2(arr_val, 6)
                            newForm.PdfPageView1.EndContentUpdate()
                            Exit For
                        End If
                    End If

                    If annotation.Type = PDFAnnotationType.Underline Then
                        Dim underlineAnnotation As PDFUnderlineAnnotation
                        underlineAnnotation = annotation
                        If (underlineAnnotation.Author = g_adminname) And ToRoundDown(annotation.PDFRectangle.LLX, 2) = ToRoundDown(compare_x, 2) And ToRoundDown(annotation.PDFRectangle.LLY, 2) = ToRoundDown(compare_y, 2) Then
                            newForm.PdfPageView1.BeginContentUpdate()
                            underlineAnnotation.PDFRectangle = Common.convertStringRECT2(arr_val, 6)
                            newForm.PdfPageView1.EndContentUpdate()
                            Exit For
                        End If
                    End If

                    If annotation.Type = PDFAnnotationType.FileAttachment Then
                        Dim fileAnnot As PDFFileAttachmentAnnotation
                        fileAnnot = annotation
                        If fileAnnot.Author = g_adminname And ToRoundDown(annotation.PDFRectangle.LLX, 2) = ToRoundDown(compare_x, 2) And ToRoundDown(annotation.PDFRectangle.LLY, 2) = ToRoundDown(compare_y, 2) Then
                            newForm.PdfPageView1.BeginContentUpdate()
                            fileAnnot.PDFRectangle = Common.convertStringRECT2(arr_val, 6)
                            newForm.PdfPageView1.EndContentUpdate()
                            Exit For
                        End If
                    End If
                End If
            Next
        End If
        ' The page's count before the save is kept so the document total can be adjusted by the
        ' difference. For example, 4 before and 4 after leaves the total unchanged, while 4 before
        ' and 5 after adds one.
        anno_cnt = newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber)
        save_AnnotationInfo(newForm.PdfPageView1.PageNumber, newForm)
        newForm.all_annotation_total += (newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber) - anno_cnt)

        ' The comment list is virtual, so its size must follow the new total or rows would be
        ' missing or point past the data.
        If Not frmCommentList Is Nothing Then
            frmCommentList.ListViewEx_Annotation.VirtualListSize = newForm.all_annotation_total
        End If

        ' A full-screen view that holds a document is moved to the same page and redrawn so the
        ' change also shows there.
        If Not (full Is Nothing) Then
            If Not (full.newForm Is Nothing) Then
                full.PdfPageView1.PageNumber = newForm.PdfPageView1.PageNumber
                full.PdfPageView1.Refresh()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Handles a remote resize with the same message parts as the move handler. The document sits
    ''' at payload index 13 and the optional ID at 14, or 18 for lines, and here lines too are
    ''' matched by their old corner. newForm is replaced by the target document.
    ''' </summary>
    Private Sub Process_Annotation_Resize(ByVal newForm As FormDocument, ByVal str_val() As String)

        If str_val Is Nothing OrElse str_val.Length < 4 Then
            Return
        End If
        If str_val(2) <> my_room Then
            Return
        End If
        ' Same room and group filter as for moves: an empty group means all groups in the room.
        If (str_val(3) <> "") And (str_val(3) <> g_group) Then
            Return
        End If

        LabelItem_Status.Text = My.Resources.STATUS_REMOTE_ACTION + str_val(0)

        Dim arr_val() As String
        Dim str_value As String
        str_value = str_val(1)
        arr_val = str_value.Split(Chr(1))

        Dim anno_type As Integer
        Dim page_no As Integer
        ' Fourteen fields are required since index 13 names the document. The page in field 12
        ' must parse as an integer here, unlike the move handler, which passes it to
        ' change_PageNumber.
        If arr_val.Length < 14 OrElse Not Integer.TryParse(arr_val(1), anno_type) OrElse Not Integer.TryParse(arr_val(12), page_no) Then
            LabelItem_Status.Text = My.Resources.STATUS_REMOTE_INVALID + str_val(0)
            Return
        End If

        ' The document identifier is taken from field 13, one position earlier than in the move
        ' payload.
        newForm = change_ActiveDocuemnt(arr_val(13))
        If newForm Is Nothing Then
            LabelItem_Status.Text = My.Resources.STATUS_REMOTE_INVALID + str_val(0)
            Return
        End If
        ' The page is range-checked against the document before it is assigned, so an out-of-range
        ' number never reaches the view.
        If page_no < 0 OrElse page_no >= newForm.PdfDocument1.Pages.Count Then
            LabelItem_Status.Text = My.Resources.STATUS_REMOTE_INVALID + str_val(0)
            Return
        End If
        ' Setting PageNumber directly makes the target page current; the Pages lookups,
        ' save_AnnotationInfo and the full-view sync below all read it.
        newForm.PdfPageView1.PageNumber = page_no
        Dim annotation_id As String
        annotation_id = ""

        ' A message too short for the ID index, or with an empty ID field, leaves annotation_id
        ' empty and selects the scan. For example, a 15-field line message has no index 18 and is
        ' scanned.
        If CInt(arr_val(1)) = PDFAnnotationType.Line Then
            If arr_val.Length > 18 Then
                annotation_id = arr_val(18)
            End If
        Else
            If arr_val.Length > 14 Then
                annotation_id = arr_val(14)
            End If
        End If
        ' As in the move handler, the decoded author replaces g_adminname, which the scan compares
        ' each annotation's Author against.
        g_adminname = Common.DecodeBase64(arr_val(0))

        Dim i As Integer
        ' ID path: an ID missing from ha_annotation_indexid or absent from the page changes
        ' nothing and does not fall back to the scan.
        If annotation_id <> "" Then
            If newForm.ha_annotation_indexid.ContainsKey(annotation_id) Then
                Dim annotation As PDFAnnotation = Nothing
                annotation = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.FindByID(newForm.ha_annotation_indexid(annotation_id))

                If annotation IsNot Nothing Then
                    newForm.PdfPageView1.BeginContentUpdate()
                    annotation.PDFRectangle = Common.convertStringRECT2(arr_val, 6)
                    newForm.PdfPageView1.EndContentUpdate()
                End If
            End If
        Else
            ' Scan path: the first annotation of the right type whose old lower-left corner
            ' matches fields 2 and 3 and whose author is g_adminname gets the new rectangle, and
            ' Exit For stops the loop there.
            For i = 0 To newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.Count - 1
                Dim annotation As PDFAnnotation = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(i)
                Dim compare_x As Double
                Dim compare_y As Double

                ' Fields 2 and 3 hold the old lower-left corner. They are parsed with the
                ' invariant culture, and non-numeric text marks the message as invalid.
                If Not Double.TryParse(arr_val(2), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, compare_x) OrElse Not Double.TryParse(arr_val(3), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, compare_y) Then
                    LabelItem_Status.Text = My.Resources.STATUS_REMOTE_INVALID + str_val(0)
                    Return
                End If

                ' Type and rounded corner are tested together for every type, lines included, and
                ' the author test follows inside each branch. Because `And` evaluates all parts,
                ' the rectangle is read for every annotation on the page.
                If annotation.Type = CInt(arr_val(1)) And (ToRoundDown(annotation.PDFRectangle.LLX, 2) = ToRoundDown(compare_x, 2) And ToRoundDown(annotation.PDFRectangle.LLY, 2) = ToRoundDown(compare_y, 2)) Then
                    If annotation.Type = PDFAnnotationType.Ellipse Then
                        Dim ellipseAnnotation As PDFEllipseAnnotation
                        ellipseAnnotation = annotation
                        If ellipseAnnotation.Author = g_adminname Then
                            newForm.PdfPageView1.BeginContentUpdate()
                            ellipseAnnotation.PDFRectangle = Common.convertStringRECT2(arr_val, 6)
                            newForm.PdfPageView1.EndContentUpdate()
                            Exit For
                        End If
                    End If
                    If annotation.Type = PDFAnnotationType.FreeText Then
                        Dim textAnnotation As PDFFreeTextAnnotation
                        textAnnotation = annotation
                        If textAnnotation.Author = g_adminname Then
                            newForm.PdfPageView1.BeginContentUpdate()
                            textAnnotation.PDFRectangle = Common.convertStringRECT2(arr_val, 6)
                            newForm.PdfPageView1.EndContentUpdate()
                            Exit For
                        End If
                    End If
                    If annotation.Type = PDFAnnotationType.Highlight Then
                        Dim highlightAnnotation As PDFHighlightAnnotation
                        highlightAnnotation = annotation
                        If highlightAnnotation.Author = g_adminname Then
                            newForm.PdfPageView1.BeginContentUpdate()
                            highlightAnnotation.PDFRectangle = Common.convertStringRECT2(arr_val, 6)
                            newForm.PdfPageView1.EndContentUpdate()
                            Exit For
                        End If
                    End If

                    If annotation.Type = PDFAnnotationType.Ink Then
                        Dim inkAnnotation As PDFInkAnnotation
                        inkAnnotation = annotation
                        If inkAnnotation.Author = g_adminname Then
                            newForm.PdfPageView1.BeginContentUpdate()
                            inkAnnotation.PDFRectangle = Common.convertStringRECT2(arr_val, 6)
                            newForm.PdfPageView1.EndContentUpdate()
                            Exit For
                        End If
                    End If

                    If annotation.Type = PDFAnnotationType.Line Then
                        Dim lineAnnotation As PDFLineAnnotation
                        lineAnnotation = annotation
                        If lineAnnotation.Author = g_adminname Then
                            newForm.PdfPageView1.BeginContentUpdate()
                            lineAnnotation.PDFRectangle = Common.convertStringRECT2(arr_val, 6)
                            newForm.PdfPageView1.EndContentUpdate()
                            Exit For
                        End If
                    End If
                    If annotation.Type = PDFAnnotationType.Rectangle Then
                        Dim rectAnnotation As PDFRectangleAnnotation
                        rectAnnotation = annotation
                        If rectAnnotation.Author = g_adminname Then
                            newForm.PdfPageView1.BeginContentUpdate()
                            rectAnnotation.PDFRectangle = Common.convertStringRECT2(arr_val, 6)
                            newForm.PdfPageView1.EndContentUpdate()
                            Exit For
                        End If
                    End If

                    If annotation.Type = PDFAnnotationType.Squiggly Then
                        Dim squigglyAnnotation As PDFSquigglyAnnotation
                        squigglyAnnotation = annotation
                        If squigglyAnnotation.Author = g_adminname Then
                            newForm.PdfPageView1.BeginContentUpdate()
                            squigglyAnnotation.PDFRectangle = Common.convertStringRECT2(arr_val, 6)
                            newForm.PdfPageView1.EndContentUpdate()
                            Exit For
                        End If
                    End If
                    If annotation.Type = PDFAnnotationType.Stamp Then
                        Dim stampAnnotation As PDFStampAnnotation
                        stampAnnotation = annotation
                        If stampAnnotation.Author = g_adminname Then
                            newForm.PdfPageView1.BeginContentUpdate()
                            stampAnnotation.PDFRectangle = Common.convertStringRECT2(arr_val, 6)
                            newForm.PdfPageView1.EndContentUpdate()
                            Exit For
                        End If
                    End If

                    If annotation.Type = PDFAnnotationType.StrikeOut Then
                        Dim strikeoutAnnotation As PDFStrikeOutAnnotation
                        strikeoutAnnotation = annotation
                        If strikeoutAnnotation.Author = g_adminname Then
                            newForm.PdfPageView1.BeginContentUpdate()
                            strikeoutAnnotation.PDFRectangle = Common.convertStringRECT2(arr_val, 6)
                            newForm.PdfPageView1.EndContentUpdate()
                            Exit For
                        End If
                    End If

                    If annotation.Type = PDFAnnotationType.Text Then
                        Dim stickyAnnotation As PDFTextAnnotation
                        stickyAnnotation = annotation
                        If stickyAnnotation.Author = g_adminname Then
                            newForm.PdfPageView1.BeginContentUpdate()
                            stickyAnnotation.PDFRectangle = Common.convertStringRECT2(arr_val, 6)
                            newForm.PdfPageView1.EndContentUpdate()
                            Exit For
                        End If
                    End If

                    If annotation.Type = PDFAnnotationType.Underline Then
                        Dim underlineAnnotation As PDFUnderlineAnnotation
                        underlineAnnotation = annotation
                        If underlineAnnotation.Author = g_adminname Then
                            newForm.PdfPageView1.BeginContentUpdate()
                            underlineAnnotation.PDFRectangle = Common.convertStringRECT2(arr_val, 6)
                            newForm.PdfPageView1.EndContentUpdate()
                            Exit For
                        End If
                    End If

                    If annotation.Type = PDFAnnotationType.FileAttachment Then
                        Dim fileAnnot As PDFFileAttachmentAnnotation
                        fileAnnot = annotation
                        If fileAnnot.Author = g_adminname Then
                            newForm.PdfPageView1.BeginContentUpdate()
                            fileAnnot.PDFRectangle = Common.convertStringRECT2(arr_val, 6)
                            newForm.PdfPageView1.EndContentUpdate()
                            Exit For
                        End If
                    End If
                End If
            Next
        End If
        ' Same count bookkeeping as in the move handler: the total changes by the difference that
        ' save_AnnotationInfo makes to this page's count.
        Dim anno_cnt As Integer
        anno_cnt = newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber)
        save_AnnotationInfo(newForm.PdfPageView1.PageNumber, newForm)
        newForm.all_annotation_total += (newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber) - anno_cnt)

        ' Keeps the virtual comment list's length equal to the new total.
        If Not frmCommentList Is Nothing Then
            frmCommentList.ListViewEx_Annotation.VirtualListSize = newForm.all_annotation_total
        End If

        ' Moves the full-screen view to this page and redraws it when it holds a document.
        If Not (full Is Nothing) Then
            If Not (full.newForm Is Nothing) Then
                full.PdfPageView1.PageNumber = newForm.PdfPageView1.PageNumber
                full.PdfPageView1.Refresh()
            End If
        End If

    End Sub

End Class
