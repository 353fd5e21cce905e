' Deletes the annotation the user has selected on the page shown in a document form. It then saves
' that page's annotation info and, when sync is on, broadcasts the deletion to other viewers. The
' loop finds the selected object, records it in the form's reset fields, and copies its type and
' bounding rectangle. It takes the string returned by removeIndexID, removes the annotation, and
' flags the document as changed. Those captured values feed the "control-clear" message built
' after the loop. A small event handler that only raises a shared exit flag is also included.
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDFView4NET.Annotations

Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    ''' <summary>
    ''' Works only on the page currently displayed by newForm.PdfPageView1 and only on the object
    ''' held in newForm.selected_annotation. If nothing matches, no annotation is removed, but the
    ''' page info is still saved and the message can still be sent.
    ''' </summary>
    Public Sub delete_Annotation_Object(ByVal newForm As FormDocument)
        Dim pdfAnnotation As PDFAnnotation
        ' Filled from removeIndexID for the removed annotation and sent as the last message field;
        ' it stays empty when nothing is removed.
        Dim line_type As String = ""
        Dim i As Integer = 0
        ' X1/Y1 hold the lower-left corner and X2/Y2 the upper-right corner of the removed
        ' annotation's rectangle. They stay 0 if no annotation matched.
        Dim X1 As Double
        Dim Y1 As Double
        ' Holds the numeric value of the removed annotation's PDFAnnotationType, converted to text
        ' for the broadcast; it stays 0 when nothing is removed.
        Dim obj2 As Integer
        Dim X2 As Double
        Dim Y2 As Double
        ' The page's annotation count is read again on every pass. With zero annotations the loop
        ' body never runs and execution goes straight to the save step.
        While i <= newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.Count - 1
            ' The page number from the view is used directly as the index into PdfDocument1.Pages,
            ' so both must use the same numbering.
            pdfAnnotation = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(i)

            ' `And` evaluates both sides, so Equals is called even when no annotation is selected.
            ' That call receives Nothing and the test is simply false.
            If (newForm.selected_annotation IsNot Nothing And pdfAnnotation.Equals(newForm.selected_annotation)) Then
                ' The annotation is kept in reset_annotation, with reset_Type set to 2, before its
                ' type is checked. This keeps the object reachable through the form once it leaves
                ' the page collection.
                newForm.reset_annotation = pdfAnnotation
                newForm.reset_Type = 2
                ' Each branch repeats the same steps for one annotation type: cast, record the
                ' type and corners, call removeIndexID, remove at index i, mark the document
                ' changed. A selected annotation whose type has no branch is kept, and the loop
                ' moves on.
                If (newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(i).Type = PDFAnnotationType.Circle) Then
                    ' Circle annotations are handled through the ellipse class. The assignment
                    ' narrows the general annotation to that class.
                    Dim circleAnnot As PDFEllipseAnnotation = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(i)
                    obj2 = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.Circle
                    ' Example: a rectangle with LLX=100, LLY=200, URX=150, URY=260 gives X1=100,
                    ' Y1=200, X2=150, Y2=260, which later become the text fields "100", "200",
                    ' "150" and "260".
                    X1 = circleAnnot.PDFRectangle.LLX
                    Y1 = circleAnnot.PDFRectangle.LLY
                    X2 = circleAnnot.PDFRectangle.URX
                    Y2 = circleAnnot.PDFRectangle.URY
                    ' The ID is passed to removeIndexID while the annotation is still on the page.
                    ' The string it returns becomes the broadcast's last field.
                    line_type = removeIndexID(newForm, circleAnnot.ID)
                    ' RemoveAt shifts every later annotation down one index, so continuing with i
                    ' would skip or misread entries.
                    newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.RemoveAt(i)
                    ' Marks the form's document as modified once the annotation has been removed.
                    Document_Change(True, newForm)
                    ' Leaving the loop right after removal means at most one annotation is deleted
                    ' per call. It also avoids indexing the now-shorter collection.
                    Exit While
                ElseIf (newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(i).Type = PDFAnnotationType.FreeText) Then
                    Dim freeTextAnnot As PDFFreeTextAnnotation = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(i)
                    obj2 = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.FreeText
                    X1 = freeTextAnnot.PDFRectangle.LLX
                    Y1 = freeTextAnnot.PDFRectangle.LLY
                    X2 = freeTextAnnot.PDFRectangle.URX
                    Y2 = freeTextAnnot.PDFRectangle.URY
                    line_type = removeIndexID(newForm, freeTextAnnot.ID)
                    newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.RemoveAt(i)
                    Document_Change(True, newForm)
                    Exit While
                ElseIf (newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(i).Type = PDFAnnotationType.Highlight) Then
                    Dim highlighAnnot As PDFHighlightAnnotation = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(i)
                    obj2 = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.Highlight
                    X1 = highlighAnnot.PDFRectangle.LLX
                    Y1 = highlighAnnot.PDFRectangle.LLY
                    X2 = highlighAnnot.PDFRectangle.URX
                    Y2 = highlighAnnot.PDFRectangle.URY
                    line_type = removeIndexID(newForm, highlighAnnot.ID)
                    newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.RemoveAt(i)
                    Document_Change(True, newForm)
                    Exit While
                ElseIf (newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(i).Type = PDFAnnotationType.Ink) Then
                    Dim inkAnnot As PDFInkAnnotation = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(i)
                    obj2 = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.Ink
                    X1 = inkAnnot.PDFRectangle.LLX
                    Y1 = inkAnnot.PDFRectangle.LLY
                    X2 = inkAnnot.PDFRectangle.URX
                    Y2 = inkAnnot.PDFRectangle.URY
                    line_type = removeIndexID(newForm, inkAnnot.ID)
                    newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.RemoveAt(i)
                    Document_Change(True, newForm)
                    Exit While
                ElseIf (newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(i).Type = PDFAnnotationType.Line) Then
                    Dim lineAnnot As PDFLineAnnotation = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(i)
                    obj2 = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.Line
                    X1 = lineAnnot.PDFRectangle.LLX
                    Y1 = lineAnnot.PDFRectangle.LLY
                    X2 = lineAnnot.PDFRectangle.URX
                    Y2 = lineAnnot.PDFRectangle.URY
                    line_type = removeIndexID(newForm, lineAnnot.ID)
                    newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.RemoveAt(i)
                    Document_Change(True, newForm)
                    Exit While
                ElseIf (newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(i).Type = PDFAnnotationType.Link) Then
                    Dim linkAnnot As PDFLinkAnnotation = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(i)
                    obj2 = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.Link
                    X1 = linkAnnot.PDFRectangle.LLX
                    Y1 = linkAnnot.PDFRectangle.LLY
                    X2 = linkAnnot.PDFRectangle.URX
                    Y2 = linkAnnot.PDFRectangle.URY
                    line_type = removeIndexID(newForm, linkAnnot.ID)
                    newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.RemoveAt(i)
                    Document_Change(True, newForm)
                    Exit While
                ElseIf (newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(i).Type = PDFAnnotationType.Square) Then
                    Dim squareAnnot As PDFRectangleAnnotation = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(i)
                    obj2 = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.Square
                    X1 = squareAnnot.PDFRectangle.LLX
                    Y1 = squareAnnot.PDFRectangle.LLY
                    X2 = squareAnnot.PDFRectangle.URX
                    Y2 = squareAnnot.PDFRectangle.URY
                    line_type = removeIndexID(newForm, squareAnnot.ID)
                    newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.RemoveAt(i)
                    Document_Change(True, newForm)
                    Exit While
                ElseIf (newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(i).Type = PDFAnnotationType.Squiggly) Then
                    Dim squigglyAnnot As PDFSquigglyAnnotation = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(i)
                    obj2 = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.Squiggly
                    X1 = squigglyAnnot.PDFRectangle.LLX
                    Y1 = squigglyAnnot.PDFRectangle.LLY
                    X2 = squigglyAnnot.PDFRectangle.URX
                    Y2 = squigglyAnnot.PDFRectangle.URY
                    line_type = removeIndexID(newForm, squigglyAnnot.ID)
                    newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.RemoveAt(i)
                    Document_Change(True, newForm)
                    Exit While
                ElseIf (newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(i).Type = PDFAnnotationType.Stamp) Then
                    Dim stampAnnot As PDFStampAnnotation = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(i)
                    obj2 = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.Stamp
                    X1 = stampAnnot.PDFRectangle.LLX
                    Y1 = stampAnnot.PDFRectangle.LLY
                    X2 = stampAnnot.PDFRectangle.URX
                    Y2 = stampAnnot.PDFRectangle.URY
                    ' Only stamps whose IconName is "FreeText" are also dropped from the form's
                    ' three per-ID tables for annotation, font name and font size. Other stamps
                    ' leave those tables untouched.
                    If (stampAnnot.IconName = "FreeText") Then
                        newForm.ha_annotation.Remove(stampAnnot.ID)
                        newForm.ha_fontname.Remove(stampAnnot.ID)
                        newForm.ha_fontsize.Remove(stampAnnot.ID)
                    End If
                    ' As in the other branches, the ID is read before the stamp is removed from
                    ' the page.
                    line_type = removeIndexID(newForm, stampAnnot.ID)
                    newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.RemoveAt(i)
                    Document_Change(True, newForm)
                    Exit While
                ElseIf (newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(i).Type = PDFAnnotationType.StrikeOut) Then
                    Dim strikeOutAnnot As PDFStrikeOutAnnotation = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(i)
                    obj2 = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.StrikeOut
                    X1 = strikeOutAnnot.PDFRectangle.LLX
                    Y1 = strikeOutAnnot.PDFRectangle.LLY
                    X2 = strikeOutAnnot.PDFRectangle.URX
                    Y2 = strikeOutAnnot.PDFRectangle.URY
                    line_type = removeIndexID(newForm, strikeOutAnnot.ID)
                    newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.RemoveAt(i)
                    Document_Change(True, newForm)
                    Exit While
                ElseIf (newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(i).Type = PDFAnnotationType.Text) Then
                    Dim textAnnot As PDFTextAnnotation = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(i)
                    obj2 = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.Text
                    X1 = textAnnot.PDFRectangle.LLX
                    Y1 = textAnnot.PDFRectangle.LLY
                    X2 = textAnnot.PDFRectangle.URX
                    Y2 = textAnnot.PDFRectangle.URY
                    line_type = removeIndexID(newForm, textAnnot.ID)
                    newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.RemoveAt(i)
                    Document_Change(True, newForm)
                    Exit While
                ElseIf (newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(i).Type = PDFAnnotationType.Underline) Then
                    Dim underlineAnnot As PDFUnderlineAnnotation = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(i)
                    obj2 = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.Underline
                    X1 = underlineAnnot.PDFRectangle.LLX
                    Y1 = underlineAnnot.PDFRectangle.LLY
                    X2 = underlineAnnot.PDFRectangle.URX
                    Y2 = underlineAnnot.PDFRectangle.URY
                    line_type = removeIndexID(newForm, underlineAnnot.ID)
                    newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.RemoveAt(i)
                    Document_Change(True, newForm)
                    Exit While
                ElseIf (newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(i).Type = PDFAnnotationType.FileAttachment) Then
                    Dim fileattachmentAnnot As PDFFileAttachmentAnnotation = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(i)
                    obj2 = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.FileAttachment
                    X1 = fileattachmentAnnot.PDFRectangle.LLX
                    Y1 = fileattachmentAnnot.PDFRectangle.LLY
                    X2 = fileattachmentAnnot.PDFRectangle.URX
                    Y2 = fileattachmentAnnot.PDFRectangle.URY
                    line_type = removeIndexID(newForm, fileattachmentAnnot.ID)
                    newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.RemoveAt(i)
                    Document_Change(True, newForm)
                    Exit While

                End If
            End If
            ' The index advances only when the current annotation was not removed, because each
            ' removal ends the loop.
            i = i + 1
        End While
        ' Runs whether or not something was deleted, so the saved state for the current page
        ' always reflects the collection after the loop.
        save_AnnotationInfo(newForm.PdfPageView1.PageNumber, newForm)
        ' The deletion is broadcast only when both viewer_admin and the sync toggle are set;
        ' otherwise the change stays local.
        If (viewer_admin And ButtonItem_Sync.Checked) Then
            Dim msg As String = ""
            ' The user name is Base64-encoded before it is added as the first field, ahead of the
            ' type code and the four corner values.
            msg = setMessageString(msg, EncodeBase64(g_username))
            ' CStr of the integer gives the decimal text of the enum value, so receivers get a
            ' numeric type code rather than a type name.
            msg = setMessageString(msg, CStr(obj2))
            msg = setMessageString(msg, CStr(X1))
            msg = setMessageString(msg, CStr(Y1))
            msg = setMessageString(msg, CStr(X2))
            msg = setMessageString(msg, CStr(Y2))
            ' The file name and page number are appended directly, each followed by Chr(1).
            ' line_type is appended last with no trailing separator.
            msg += newForm.PdfFileName + Chr(1)
            msg += CStr(newForm.PdfPageView1.PageNumber) & Chr(1)
            msg += line_type
            ' Every field comes from values captured inside the loop. If no annotation was
            ' removed, the message carries type 0, zero corners and an empty line_type.
            sendBroadcastMessage("control-clear", msg)
        End If

    End Sub


    ''' <summary>
    ''' Takes the standard (sender, EventArgs) event shape and ignores both arguments. Its only
    ''' effect is raising p_ExitFlag, which code reading that flag can use to tell that the event
    ''' has fired.
    ''' </summary>
    Private Sub p_Exited(sender As Object, e As EventArgs)
        p_ExitFlag = True
    End Sub


End Class
