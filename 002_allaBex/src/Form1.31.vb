' Serializes a PDF annotation that has just been placed in a document view into one delimited text
' message and broadcasts it. The message tag, such as annotation-ink or annotation-line, is chosen
' from the annotation's type and, for stamps, from its icon name. AfterAnnotation receives the
' annotation, a send_client flag and the hosting FormDocument. Each branch casts the annotation to
' its concrete type and appends its properties in a fixed order. It then adds the document name,
' the page shown in PdfPageView1 and the annotation ID before calling sendBroadcastMessage and
' updating LabelItem_Status. Pictures, videos, file attachments and oversized ink payloads go
' through server uploads first, and the FormDocument's ha_annotation, ha_fontsize, ha_fontname and
' ha_annotation_indexid tables are read or filled along the way.
Imports System.Net
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography
Imports System.IO
Imports System.Net.Mime
Imports DevComponents.DotNetBar
Imports Xceed
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDFView4NET.Annotations
Imports O2S.Components.PDFView4NET.Actions
Imports O2S.Components.PDFView4NET.Graphics
Imports O2S.Components.PDFView4NET.Graphics.Fonts
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.IO.Compression
Imports O2S.Components.PDFRender4NET
Imports System.ComponentModel

Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    ''' <summary>
    ''' Handles one annotation event. No payload is built or sent unless send_client is True; with
    ''' False, only the Line width adjustment and the enabling of ButtonItem_AllDelete take effect.
    ''' In every branch the order of appended fields is the layout of that tag's message, so
    ''' inserting, removing or reordering a field changes what every reader of the tag has to parse.
    ''' Fields added through setMessageString are interleaved with fields appended directly with a
    ''' trailing Chr(1), and most branches close with the annotation ID and no separator after it.
    ''' </summary>
    Public Sub AfterAnnotation(event_annotation As PDFAnnotation, send_client As Boolean, newForm As FormDocument)

        ' Stamp annotations are split further by IconName: "FreeText", "Picture" and "VideoFile"
        ' get their own payloads, and any other icon name is sent as a plain stamp or, when a
        ' matching PNG exists, as a paint message.
        If event_annotation.Type = PDFAnnotationType.Stamp Then
            ' The cast relies on the Type test above; an annotation whose Type is Stamp but whose
            ' object is not a PDFStampAnnotation would make CType throw InvalidCastException.
            Dim ap2 As PDFStampAnnotation = CType(event_annotation, PDFStampAnnotation)
            Dim ap As PDFAnnotationAppearance
            ap = ap2.Appearance
            If send_client = True Then
                Dim annotation_xml As String = ""

                ' A stamp with icon name "FreeText" does not carry its own text settings. Author,
                ' colors, border, rectangle and contents are read from the
                ' iViewerPDFFreeTextAnnotation that newForm.ha_annotation holds under this stamp's
                ' ID, so that entry must exist before this runs.
                If ap2.IconName = "FreeText" Then
                    'newtext
                    Dim tx As iViewerPDFFreeTextAnnotation = newForm.ha_annotation(CType(ap2, PDFAnnotation).ID)
                    ' Free-text fields such as author, subject and contents go through
                    ' EncodeBase64, while numbers, enums and dates are sent as plain converted
                    ' strings.
                    annotation_xml = setMessageString(annotation_xml, EncodeBase64(tx.Author))
                    ' The CType to PDFRgbColor assumes an RGB color; a color object of another
                    ' type would throw InvalidCastException here.
                    annotation_xml = setMessageString(annotation_xml, ColorToHext(CType(tx.Color, PDFRgbColor)))
                    ' CType of a date to String uses Visual Basic's culture-sensitive conversion,
                    ' so the text of the creation and modification dates follows the sender's
                    ' regional settings.
                    annotation_xml = setMessageString(annotation_xml, CType(event_annotation.CreationDate, String))
                    annotation_xml = setMessageString(annotation_xml, CType(tx.Flags, String))
                    annotation_xml = setMessageString(annotation_xml, CType(event_annotation.ModifiedDate, String))
                    annotation_xml = setMessageString(annotation_xml, CType(tx.Rotation, String))
                    annotation_xml = setMessageString(annotation_xml, EncodeBase64(tx.Subject))
                    annotation_xml = setMessageString(annotation_xml, ColorToHext(tx.TextColor))
                    ' The rectangle is appended as whatever convertRECTString returns, without
                    ' going through setMessageString, so its own delimiting is decided by that
                    ' function.
                    annotation_xml &= convertRECTString(tx.PDFRectangle)
                    annotation_xml = setMessageString(annotation_xml, EncodeBase64(tx.Contents))
                    ' The document is identified by PdfFileName when set, otherwise by the
                    ' file-name part of FileName only. For example, "C:\docs\plan.pdf" is sent as
                    ' "plan.pdf", so no local folder path leaves this machine.
                    If Not (newForm.PdfFileName Is Nothing) Then
                        annotation_xml &= newForm.PdfFileName & Chr(1)
                    Else
                        annotation_xml &= Path.GetFileName(newForm.FileName) & Chr(1)
                    End If
                    ' The page number is the page currently displayed in the viewer, not a value
                    ' read from the annotation, so the annotation is expected to be on the visible
                    ' page when this is called.
                    annotation_xml &= newForm.PdfPageView1.PageNumber & Chr(1)
                    ' Font size and font name are looked up in ha_fontsize and ha_fontname under
                    ' the same stamp ID, because the stamp object itself has no font.
                    annotation_xml &= newForm.ha_fontsize(CType(ap2, PDFAnnotation).ID) & Chr(1)
                    annotation_xml &= newForm.ha_fontname(CType(ap2, PDFAnnotation).ID) & Chr(1)

                    annotation_xml &= tx.BorderWidth & Chr(1)
                    annotation_xml &= tx.BorderStyle & Chr(1)
                    annotation_xml &= ColorToHext(CType(tx.BorderColor, PDFRgbColor)) & Chr(1)

                    Dim pic As PDFImageAppearance = CType(ap2.Appearance, PDFImageAppearance)

                    ' Width and height of the rectangle are sent again as separate fields after
                    ' the border data. This gives this layout two more fields than the native
                    ' FreeText branch, which uses the same tag.
                    annotation_xml &= tx.PDFRectangle.Width & Chr(1)
                    annotation_xml &= tx.PDFRectangle.Height & Chr(1)
                    annotation_xml &= CType(ap2, PDFAnnotation).ID

                    ' Shares the tag "annotation-freetext" with the native FreeText branch below,
                    ' so a reader has to cope with both layouts: this one ends with width, height,
                    ' ID; the native one ends with border color, ID.
                    sendBroadcastMessage("annotation-freetext", annotation_xml)
                    Me.LabelItem_Status.Text = My.Resources.STATUS_SEND_FREETEXT
                ElseIf ap2.IconName = "Picture" Then
                    'newtext
                    Dim pic_filename1 As String = newForm.ha_annotation(CType(ap2, PDFAnnotation).ID)
                    Dim url_r As String
                    Dim pic_filename As String = pic_filename1
                    ' A value with no directory part is taken as relative to g_screencapturepath.
                    ' For example, "cap1.png" becomes g_screencapturepath & "cap1.png", while
                    ' "C:\img\a.png" is used unchanged. The plain concatenation means
                    ' g_screencapturepath must already end with a path separator.
                    If Path.GetFileName(pic_filename1) = pic_filename1 Then
                        pic_filename = g_screencapturepath & pic_filename1
                    End If
                    ' An empty return from uploadFileToServer counts as failure. Then nothing is
                    ' broadcast and the status label keeps its previous text.
                    url_r = uploadFileToServer(pic_filename)
                    If url_r <> "" Then
                        ' Author and Subject need the cast to PDFMarkupAnnotation, and Contents
                        ' the cast to PDFAnnotation, to reach those members from the stamp
                        ' variable.
                        annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap2, PDFMarkupAnnotation).Author))
                        annotation_xml = setMessageString(annotation_xml, ColorToHext(ap2.Color))
                        annotation_xml = setMessageString(annotation_xml, CType(ap2.CreationDate, String))
                        annotation_xml = setMessageString(annotation_xml, CType(ap2.Flags, String))
                        annotation_xml = setMessageString(annotation_xml, CType(ap2.Icon, String))
                        annotation_xml = setMessageString(annotation_xml, ap2.IconName)
                        annotation_xml = setMessageString(annotation_xml, CType(ap2.ModifiedDate, String))
                        annotation_xml = setMessageString(annotation_xml, CType(ap2.Opacity, String))
                        annotation_xml = setMessageString(annotation_xml, CType(ap2.Rotation, String))
                        annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap2, PDFMarkupAnnotation).Subject))
                        annotation_xml &= convertRECTString(ap2.PDFRectangle)
                        annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap2, PDFAnnotation).Contents))
                        If Not (newForm.PdfFileName Is Nothing) Then
                            annotation_xml &= newForm.PdfFileName & Chr(1)
                        Else
                            annotation_xml &= Path.GetFileName(newForm.FileName) & Chr(1)
                        End If
                        annotation_xml &= newForm.PdfPageView1.PageNumber & Chr(1)
                        ' The uploaded URL comes first, then the bare file name of the original
                        ' value, so a reader gets both where to fetch the image and what to call
                        ' it.
                        annotation_xml &= url_r & Chr(1)
                        ' Path.GetFileName is applied to the unprefixed pic_filename1, so this
                        ' field is the same whether or not the screen-capture folder was prepended
                        ' above.
                        annotation_xml &= Path.GetFileName(pic_filename1) & Chr(1)
                        annotation_xml &= CType(ap2, PDFAnnotation).ID
                        sendBroadcastMessage("annotation-picture", annotation_xml)
                        Me.LabelItem_Status.Text = My.Resources.STATUS_SEND_PICTURE
                    End If

                ElseIf ap2.IconName = "VideoFile" Then
                    ' Unlike the picture branch, the stored path is uploaded exactly as held in
                    ' ha_annotation, with no g_screencapturepath prefix for bare names.
                    Dim pic_filename1 As String = newForm.ha_annotation(CType(ap2, PDFAnnotation).ID)
                    Dim url2_r As String
                    url2_r = uploadFileToServer(pic_filename1)
                    ' Same gate as for pictures: an empty URL means nothing is sent for the video.
                    If url2_r <> "" Then
                        annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap2, PDFMarkupAnnotation).Author))
                        annotation_xml = setMessageString(annotation_xml, ColorToHext(ap2.Color))
                        annotation_xml = setMessageString(annotation_xml, CType(ap2.CreationDate, String))
                        annotation_xml = setMessageString(annotation_xml, CType(ap2.Flags, String))
                        annotation_xml = setMessageString(annotation_xml, CType(ap2.Icon, String))
                        annotation_xml = setMessageString(annotation_xml, ap2.IconName)
                        annotation_xml = setMessageString(annotation_xml, CType(ap2.ModifiedDate, String))
                        annotation_xml = setMessageString(annotation_xml, CType(ap2.Opacity, String))
                        annotation_xml = setMessageString(annotation_xml, CType(ap2.Rotation, String))
                        annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap2, PDFMarkupAnnotation).Subject))
                        annotation_xml &= convertRECTString(ap2.PDFRectangle)
                        annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap2, PDFAnnotation).Contents))
                        If Not (newForm.PdfFileName Is Nothing) Then
                            annotation_xml &= newForm.PdfFileName & Chr(1)
                        Else
                            annotation_xml &= Path.GetFileName(newForm.FileName) & Chr(1)
                        End If
                        annotation_xml &= newForm.PdfPageView1.PageNumber & Chr(1)
                        annotation_xml &= url2_r & Chr(1)
                        annotation_xml &= Path.GetFileName(pic_filename1) & Chr(1)
                        annotation_xml &= CType(ap2, PDFAnnotation).ID

                        ' The video payload has the same field layout as the picture payload; only
                        ' the tag differs.
                        sendBroadcastMessage("annotation-video", annotation_xml)
                        Me.LabelItem_Status.Text = My.Resources.STATUS_SEND_VIDEO
                    End If
                Else
                    ' Any other icon name is treated as a standard stamp; the icon enum and its
                    ' name are both sent so the receiver has either form.
                    annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap2, PDFMarkupAnnotation).Author))
                    annotation_xml = setMessageString(annotation_xml, ColorToHext(CType(ap2, PDFAnnotation).Color))
                    annotation_xml = setMessageString(annotation_xml, CType(event_annotation.CreationDate, String))
                    annotation_xml = setMessageString(annotation_xml, CType(CType(ap2, PDFAnnotation).Flags, String))
                    annotation_xml = setMessageString(annotation_xml, CType(ap2.Icon, String))
                    annotation_xml = setMessageString(annotation_xml, ap2.IconName)
                    annotation_xml = setMessageString(annotation_xml, CType(event_annotation.ModifiedDate, String))
                    annotation_xml = setMessageString(annotation_xml, CType(ap2.Opacity, String))
                    annotation_xml = setMessageString(annotation_xml, CType(ap2.Rotation, String))
                    annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap2, PDFMarkupAnnotation).Subject))
                    annotation_xml &= convertRECTString(ap2.PDFRectangle)
                    annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap2, PDFAnnotation).Contents))
                    If Not (newForm.PdfFileName Is Nothing) Then
                        annotation_xml &= newForm.PdfFileName & Chr(1)
                    Else
                        annotation_xml &= Path.GetFileName(newForm.FileName) & Chr(1)
                    End If
                    annotation_xml &= newForm.PdfPageView1.PageNumber & Chr(1)
                    ' The ID ends the stamp payload with no trailing separator; the paint case
                    ' below adds its own Chr(1) before appending more data.
                    annotation_xml &= CType(ap2, PDFAnnotation).ID
                    'newtext
                    If System.IO.File.Exists(g_screencapturepath & ap2.IconName & ".png") Then
                        Dim fs As New FileStream(g_screencapturepath & ap2.IconName & ".png", FileMode.Open, FileAccess.Read, FileShare.Read)
                        Dim zipData As Byte()
                        ' New Byte(n - 1) allocates exactly n bytes, so the buffer matches the
                        ' file length. CInt of a length beyond Integer.MaxValue would throw
                        ' OverflowException.
                        zipData = New Byte(CInt(fs.Length) - 1) {}
                        fs.Read(zipData, 0, zipData.Length)
                        fs.Close()
                        ' The compressed image bytes become one extra field after the ID, produced
                        ' by compressData from the raw PNG bytes.
                        annotation_xml = annotation_xml & Chr(1) & compressData(zipData)
                        sendBroadcastMessage("annotation-paint", annotation_xml)
                    Else
                        sendBroadcastMessage("annotation-stamp", annotation_xml)
                    End If
                    ' The same status text is shown for both the paint and the plain stamp
                    ' message.
                    Me.LabelItem_Status.Text = My.Resources.STATUS_SEND_STAMP

                End If
            End If

        ElseIf event_annotation.Type = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.Ink Then
            ' Ink strokes are sent with their width, opacity and every point of every stroke.
            Dim ap3 As PDFInkAnnotation = CType(event_annotation, PDFInkAnnotation)

            If send_client = True Then
                Dim annotation_xml As String = ""
                annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap3, PDFMarkupAnnotation).Author))
                annotation_xml = setMessageString(annotation_xml, CType(ap3.InkWidth, String))
                annotation_xml = setMessageString(annotation_xml, ColorToHext(CType(ap3, PDFAnnotation).Color))
                annotation_xml = setMessageString(annotation_xml, CType(event_annotation.CreationDate, String))
                annotation_xml = setMessageString(annotation_xml, CType(CType(ap3, PDFAnnotation).Flags, String))
                annotation_xml = setMessageString(annotation_xml, CType(event_annotation.ModifiedDate, String))
                annotation_xml = setMessageString(annotation_xml, CType(ap3.Opacity, String))

                ' Strokes are flattened into one string: the coordinates inside a stroke are
                ' joined with ";" and strokes are joined with "@". For example, strokes
                ' {10,20,30,40} and {5,6} give "10;20;30;40@5;6". No strokes give an empty string,
                ' and a stroke array with no elements would make pts(0) throw
                ' IndexOutOfRangeException.
                Dim llist As String = ""
                Dim index As Integer
                Dim pts As Double()
                Dim ii As Integer
                For index = 0 To ap3.Points.Count - 1
                    ' The "@" goes in before every stroke except the first, which is detected by
                    ' llist still being empty.
                    If llist <> "" Then llist &= "@"
                    pts = ap3.Points(index)
                    ' The numbers are converted with the current culture, so the decimal separator
                    ' in the text follows the sender's settings.
                    llist &= pts(0)
                    For ii = 1 To pts.Length - 1
                        llist &= ";" & pts(ii)
                    Next
                Next
                annotation_xml = setMessageString(annotation_xml, llist)
                annotation_xml = setMessageString(annotation_xml, CType(CType(ap3, PDFAnnotation).Rotation, String))
                annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap3, PDFMarkupAnnotation).Subject))
                annotation_xml &= convertRECTString(CType(ap3, PDFAnnotation).PDFRectangle)
                annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap3, PDFAnnotation).Contents))
                If Not (newForm.PdfFileName Is Nothing) Then
                    annotation_xml &= newForm.PdfFileName & Chr(1)
                Else
                    annotation_xml &= Path.GetFileName(newForm.FileName) & Chr(1)
                End If
                annotation_xml &= newForm.PdfPageView1.PageNumber & Chr(1)
                annotation_xml &= CType(ap3, PDFAnnotation).ID
                ' The ink ID is recorded in ha_annotation_indexid before either send path is
                ' chosen. Highlights are recorded the same way, the other types by AfterAnnotationAdd.
                newForm.ha_annotation_indexid.Add(CType(ap3, PDFAnnotation).ID, CType(ap3, PDFAnnotation).ID)
                ' The payload is compared to max_bookmark_count as a character count. A payload
                ' one character shorter is broadcast inline as annotation-ink; one equal to it or
                ' longer is uploaded, and only a short pointer message is broadcast.
                If annotation_xml.Length < max_bookmark_count Then
                    sendBroadcastMessage("annotation-ink", annotation_xml)
                Else
                    ' The uploaded text is the tag, the full payload, my_room and g_group joined
                    ' by commas, tagged "inkfile" for the server. The reader of the pointer
                    ' message must fetch and split this to rebuild the ink.
                    Dim url_f As String = uploadStringToServer("annotation-ink" & "," & annotation_xml & "," & my_room & "," & g_group, "inkfile")
                    Trace.WriteLine("ink url=" & url_f)
                    ' The broadcast then carries only "inkfile", Chr(1) and the returned URL under
                    ' the separate tag annotation-ink-file.
                    annotation_xml = "inkfile" & Chr(1) & url_f
                    sendBroadcastMessage("annotation-ink-file", annotation_xml)
                End If
                Me.LabelItem_Status.Text = My.Resources.STATUS_SEND_PEN
            End If

        ElseIf event_annotation.Type = PDFAnnotationType.Rectangle Then
            ' Rectangles send border width and interior color through the PDFSCAnnotation cast in
            ' addition to the common markup fields.
            Dim ap4 As PDFRectangleAnnotation = CType(event_annotation, PDFRectangleAnnotation)

            If send_client = True Then
                Dim annotation_xml As String = ""
                annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap4, PDFMarkupAnnotation).Author))
                annotation_xml = setMessageString(annotation_xml, CType(CType(ap4, PDFSCAnnotation).BorderWidth, String))
                annotation_xml = setMessageString(annotation_xml, ColorToHext(CType(ap4, PDFAnnotation).Color))
                annotation_xml = setMessageString(annotation_xml, CType(event_annotation.CreationDate, String))
                annotation_xml = setMessageString(annotation_xml, CType(CType(ap4, PDFAnnotation).Flags, String))
                annotation_xml = setMessageString(annotation_xml, ColorToHext(CType(ap4, PDFSCAnnotation).InteriorColor))
                annotation_xml = setMessageString(annotation_xml, CType(event_annotation.ModifiedDate, String))
                annotation_xml = setMessageString(annotation_xml, CType(CType(ap4, PDFMarkupAnnotation).Opacity, String))
                annotation_xml = setMessageString(annotation_xml, CType(CType(ap4, PDFAnnotation).Rotation, String))
                annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap4, PDFMarkupAnnotation).Subject))
                annotation_xml &= convertRECTString(CType(ap4, PDFSCAnnotation).PDFRectangle)
                annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap4, PDFAnnotation).Contents))
                If Not (newForm.PdfFileName Is Nothing) Then
                    annotation_xml &= newForm.PdfFileName & Chr(1)
                Else
                    annotation_xml &= Path.GetFileName(newForm.FileName) & Chr(1)
                End If
                annotation_xml &= newForm.PdfPageView1.PageNumber & Chr(1)
                annotation_xml &= CType(ap4, PDFAnnotation).ID

                sendBroadcastMessage("annotation-rectangle", annotation_xml)
                Me.LabelItem_Status.Text = My.Resources.STATUS_SENT_RECTANGLE
            End If

        ElseIf event_annotation.Type = PDFAnnotationType.Ellipse Then

            ' Ellipses use exactly the rectangle layout; only the tag and status text differ, so a
            ' shared reader can tell them apart only by tag.
            Dim ap5 As PDFEllipseAnnotation = CType(event_annotation, PDFEllipseAnnotation)

            If send_client = True Then
                Dim annotation_xml As String = ""
                annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap5, PDFMarkupAnnotation).Author))
                annotation_xml = setMessageString(annotation_xml, CType(CType(ap5, PDFSCAnnotation).BorderWidth, String))
                annotation_xml = setMessageString(annotation_xml, ColorToHext(CType(ap5, PDFAnnotation).Color))
                annotation_xml = setMessageString(annotation_xml, CType(event_annotation.CreationDate, String))
                annotation_xml = setMessageString(annotation_xml, CType(CType(ap5, PDFAnnotation).Flags, String))
                annotation_xml = setMessageString(annotation_xml, ColorToHext(CType(ap5, PDFSCAnnotation).InteriorColor))
                annotation_xml = setMessageString(annotation_xml, CType(event_annotation.ModifiedDate, String))
                annotation_xml = setMessageString(annotation_xml, CType(CType(ap5, PDFMarkupAnnotation).Opacity, String))
                annotation_xml = setMessageString(annotation_xml, CType(CType(ap5, PDFAnnotation).Rotation, String))
                annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap5, PDFMarkupAnnotation).Subject))
                annotation_xml &= convertRECTString(CType(ap5, PDFSCAnnotation).PDFRectangle)
                annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap5, PDFAnnotation).Contents))
                If Not (newForm.PdfFileName Is Nothing) Then
                    annotation_xml &= newForm.PdfFileName & Chr(1)
                Else
                    annotation_xml &= Path.GetFileName(newForm.FileName) & Chr(1)
                End If
                annotation_xml &= newForm.PdfPageView1.PageNumber & Chr(1)
                annotation_xml &= CType(ap5, PDFAnnotation).ID

                sendBroadcastMessage("annotation-ellipse", annotation_xml)
                Me.LabelItem_Status.Text = My.Resources.STATUS_SEND_ELLIPSE
            End If

        ElseIf event_annotation.Type = PDFAnnotationType.FreeText Then

            ' Native free-text annotations take font size and name from their own Font, not from
            ' the ha_fontsize and ha_fontname tables used by the stamp-based free text.
            Dim ap1 As PDFFreeTextAnnotation = CType(event_annotation, PDFFreeTextAnnotation)

            If send_client = True Then
                Dim annotation_xml As String = ""
                annotation_xml = setMessageString(annotation_xml, EncodeBase64(ap1.Author))
                annotation_xml = setMessageString(annotation_xml, ColorToHext(CType(ap1, PDFAnnotation).Color))
                annotation_xml = setMessageString(annotation_xml, CType(event_annotation.CreationDate, String))
                annotation_xml = setMessageString(annotation_xml, CType(CType(ap1, PDFAnnotation).Flags, String))
                annotation_xml = setMessageString(annotation_xml, CType(event_annotation.ModifiedDate, String))
                annotation_xml = setMessageString(annotation_xml, CType(CType(ap1, PDFAnnotation).Rotation, String))
                annotation_xml = setMessageString(annotation_xml, EncodeBase64(ap1.Subject))
                annotation_xml = setMessageString(annotation_xml, ColorToHext(ap1.TextColor))
                annotation_xml &= convertRECTString(ap1.PDFRectangle)
                annotation_xml = setMessageString(annotation_xml, EncodeBase64(ap1.Contents))
                If Not (newForm.PdfFileName Is Nothing) Then
                    annotation_xml &= newForm.PdfFileName & Chr(1)
                Else
                    annotation_xml &= Path.GetFileName(newForm.FileName) & Chr(1)
                End If
                annotation_xml &= newForm.PdfPageView1.PageNumber & Chr(1)
                annotation_xml &= ap1.Font.Size & Chr(1)
                ' The font must be a TrueTypeFont; any other font type makes this CType throw
                ' InvalidCastException before anything is sent.
                Dim tf As TrueTypeFont = CType(ap1.Font, TrueTypeFont)
                annotation_xml &= tf.Name & Chr(1)

                annotation_xml &= ap1.BorderWidth & Chr(1)
                annotation_xml &= ap1.BorderStyle & Chr(1)
                annotation_xml &= ColorToHext(CType(ap1.BorderColor, PDFRgbColor)) & Chr(1)

                annotation_xml &= CType(ap1, PDFAnnotation).ID
                sendBroadcastMessage("annotation-freetext", annotation_xml)
                Me.LabelItem_Status.Text = My.Resources.STATUS_SEND_FREETEXT
            End If

        ElseIf event_annotation.Type = PDFAnnotationType.Highlight Then

            ' Highlights send the first eight QuadPoints values, joined by ";", as one field. That
            ' is one quadrilateral as four x,y pairs; any further values are not sent, and fewer
            ' than eight would throw IndexOutOfRangeException.
            Dim ap6 As PDFHighlightAnnotation = CType(event_annotation, PDFHighlightAnnotation)

            If send_client = True Then
                Dim annotation_xml As String = ""
                annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap6, PDFMarkupAnnotation).Author))
                annotation_xml = setMessageString(annotation_xml, ColorToHext(CType(ap6, PDFAnnotation).Color))
                annotation_xml = setMessageString(annotation_xml, CType(event_annotation.CreationDate, String))
                annotation_xml = setMessageString(annotation_xml, CType(CType(ap6, PDFAnnotation).Flags, String))
                annotation_xml = setMessageString(annotation_xml, CType(event_annotation.ModifiedDate, String))
                annotation_xml = setMessageString(annotation_xml, CType(CType(ap6, PDFMarkupAnnotation).Opacity, String))
                annotation_xml = setMessageString(annotation_xml, CType(CType(ap6, PDFTextMarkupAnnotation).QuadPoints(0) & ";" & _
                                                        CType(ap6, PDFTextMarkupAnnotation).QuadPoints(1) & ";" & _
                                                        CType(ap6, PDFTextMarkupAnnotation).QuadPoints(2) & ";" & _
                                                        CType(ap6, PDFTextMarkupAnnotation).QuadPoints(3) & ";" & _
                                                        CType(ap6, PDFTextMarkupAnnotation).QuadPoints(4) & ";" & _
                                                        CType(ap6, PDFTextMarkupAnnotation).QuadPoints(5) & ";" & _
                                                        CType(ap6, PDFTextMarkupAnnotation).QuadPoints(6) & ";" & _
                                                        CType(ap6, PDFTextMarkupAnnotation).QuadPoints(7), String))
                annotation_xml = setMessageString(annotation_xml, CType(CType(ap6, PDFTextMarkupAnnotation).Rotation, String))
                annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap6, PDFMarkupAnnotation).Subject))
                annotation_xml &= convertRECTString(CType(ap6, PDFTextMarkupAnnotation).PDFRectangle)
                annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap6, PDFAnnotation).Contents))
                If Not (newForm.PdfFileName Is Nothing) Then
                    annotation_xml &= newForm.PdfFileName & Chr(1)
                Else
                    annotation_xml &= Path.GetFileName(newForm.FileName) & Chr(1)
                End If
                annotation_xml &= newForm.PdfPageView1.PageNumber & Chr(1)
                annotation_xml &= CType(ap6, PDFAnnotation).ID
                ' The highlight ID is recorded in ha_annotation_indexid before the broadcast, in
                ' the same way as for ink.
                newForm.ha_annotation_indexid.Add(CType(ap6, PDFAnnotation).ID, CType(ap6, PDFAnnotation).ID)
                sendBroadcastMessage("annotation-highlight", annotation_xml)

                Me.LabelItem_Status.Text = My.Resources.STATUS_SEND_HEIGHLIGHT
            End If

        ElseIf event_annotation.Type = PDFAnnotationType.StrikeOut Then

            ' Strikeout uses the highlight layout, first eight quad-point values included; only
            ' the tag differs.
            Dim ap7 As PDFStrikeOutAnnotation = CType(event_annotation, PDFStrikeOutAnnotation)

            If send_client = True Then
                Dim annotation_xml As String = ""
                annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap7, PDFMarkupAnnotation).Author))
                annotation_xml = setMessageString(annotation_xml, ColorToHext(CType(ap7, PDFAnnotation).Color))
                annotation_xml = setMessageString(annotation_xml, CType(event_annotation.CreationDate, String))
                annotation_xml = setMessageString(annotation_xml, CType(CType(ap7, PDFAnnotation).Flags, String))
                annotation_xml = setMessageString(annotation_xml, CType(event_annotation.ModifiedDate, String))
                annotation_xml = setMessageString(annotation_xml, CType(CType(ap7, PDFMarkupAnnotation).Opacity, String))
                annotation_xml = setMessageString(annotation_xml, CType(CType(ap7, PDFTextMarkupAnnotation).QuadPoints(0) & ";" & _
                                                        CType(ap7, PDFTextMarkupAnnotation).QuadPoints(1) & ";" & _
                                                        CType(ap7, PDFTextMarkupAnnotation).QuadPoints(2) & ";" & _
                                                        CType(ap7, PDFTextMarkupAnnotation).QuadPoints(3) & ";" & _
                                                        CType(ap7, PDFTextMarkupAnnotation).QuadPoints(4) & ";" & _
                                                        CType(ap7, PDFTextMarkupAnnotation).QuadPoints(5) & ";" & _
                                                        CType(ap7, PDFTextMarkupAnnotation).QuadPoints(6) & ";" & _
                                                        CType(ap7, PDFTextMarkupAnnotation).QuadPoints(7), String))
                annotation_xml = setMessageString(annotation_xml, CType(CType(ap7, PDFTextMarkupAnnotation).Rotation, String))
                annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap7, PDFMarkupAnnotation).Subject))
                annotation_xml &= convertRECTString(CType(ap7, PDFTextMarkupAnnotation).PDFRectangle)
                annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap7, PDFAnnotation).Contents))
                If Not (newForm.PdfFileName Is Nothing) Then
                    annotation_xml &= newForm.PdfFileName & Chr(1)
                Else
                    annotation_xml &= Path.GetFileName(newForm.FileName) & Chr(1)
                End If
                annotation_xml &= newForm.PdfPageView1.PageNumber & Chr(1)
                annotation_xml &= CType(ap7, PDFAnnotation).ID
                sendBroadcastMessage("annotation-strikeout", annotation_xml)
                Me.LabelItem_Status.Text = My.Resources.STATUS_SEND_STRIKE
            End If

        ElseIf event_annotation.Type = PDFAnnotationType.Underline Then

            ' Underline also uses the highlight layout and sends only the first eight quad-point
            ' values.
            Dim ap8 As PDFUnderlineAnnotation = CType(event_annotation, PDFUnderlineAnnotation)

            If send_client = True Then
                Dim annotation_xml As String = ""
                annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap8, PDFMarkupAnnotation).Author))
                annotation_xml = setMessageString(annotation_xml, ColorToHext(CType(ap8, PDFAnnotation).Color))
                annotation_xml = setMessageString(annotation_xml, CType(event_annotation.CreationDate, String))
                annotation_xml = setMessageString(annotation_xml, CType(CType(ap8, PDFAnnotation).Flags, String))
                annotation_xml = setMessageString(annotation_xml, CType(event_annotation.ModifiedDate, String))
                annotation_xml = setMessageString(annotation_xml, CType(CType(ap8, PDFMarkupAnnotation).Opacity, String))
                annotation_xml = setMessageString(annotation_xml, CType(CType(ap8, PDFTextMarkupAnnotation).QuadPoints(0) & ";" & _
                                                        CType(ap8, PDFTextMarkupAnnotation).QuadPoints(1) & ";" & _
                                                        CType(ap8, PDFTextMarkupAnnotation).QuadPoints(2) & ";" & _
                                                        CType(ap8, PDFTextMarkupAnnotation).QuadPoints(3) & ";" & _
                                                        CType(ap8, PDFTextMarkupAnnotation).QuadPoints(4) & ";" & _
                                                        CType(ap8, PDFTextMarkupAnnotation).QuadPoints(5) & ";" & _
                                                        CType(ap8, PDFTextMarkupAnnotation).QuadPoints(6) & ";" & _
                                                        CType(ap8, PDFTextMarkupAnnotation).QuadPoints(7), String))
                annotation_xml = setMessageString(annotation_xml, CType(CType(ap8, PDFTextMarkupAnnotation).Rotation, String))
                annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap8, PDFMarkupAnnotation).Subject))
                annotation_xml &= convertRECTString(CType(ap8, PDFTextMarkupAnnotation).PDFRectangle)
                annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap8, PDFAnnotation).Contents))
                If Not (newForm.PdfFileName Is Nothing) Then
                    annotation_xml &= newForm.PdfFileName & Chr(1)
                Else
                    annotation_xml &= Path.GetFileName(newForm.FileName) & Chr(1)
                End If
                annotation_xml &= newForm.PdfPageView1.PageNumber & Chr(1)
                annotation_xml &= CType(ap8, PDFAnnotation).ID
                sendBroadcastMessage("annotation-underline", annotation_xml)
                Me.LabelItem_Status.Text = My.Resources.STATUS_SEND_UNDERLINE
            End If

        ElseIf event_annotation.Type = PDFAnnotationType.Squiggly Then

            ' Squiggly is the fourth text-markup type with the highlight layout; it differs only
            ' in tag and status text.
            Dim ap9 As PDFSquigglyAnnotation = CType(event_annotation, PDFSquigglyAnnotation)

            If send_client = True Then
                Dim annotation_xml As String = ""
                annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap9, PDFMarkupAnnotation).Author))
                annotation_xml = setMessageString(annotation_xml, ColorToHext(CType(ap9, PDFAnnotation).Color))
                annotation_xml = setMessageString(annotation_xml, CType(event_annotation.CreationDate, String))
                annotation_xml = setMessageString(annotation_xml, CType(CType(ap9, PDFAnnotation).Flags, String))
                annotation_xml = setMessageString(annotation_xml, CType(event_annotation.ModifiedDate, String))
                annotation_xml = setMessageString(annotation_xml, CType(CType(ap9, PDFMarkupAnnotation).Opacity, String))
                annotation_xml = setMessageString(annotation_xml, CType(CType(ap9, PDFTextMarkupAnnotation).QuadPoints(0) & ";" & _
                                                        CType(ap9, PDFTextMarkupAnnotation).QuadPoints(1) & ";" & _
                                                        CType(ap9, PDFTextMarkupAnnotation).QuadPoints(2) & ";" & _
                                                        CType(ap9, PDFTextMarkupAnnotation).QuadPoints(3) & ";" & _
                                                        CType(ap9, PDFTextMarkupAnnotation).QuadPoints(4) & ";" & _
                                                        CType(ap9, PDFTextMarkupAnnotation).QuadPoints(5) & ";" & _
                                                        CType(ap9, PDFTextMarkupAnnotation).QuadPoints(6) & ";" & _
                                                        CType(ap9, PDFTextMarkupAnnotation).QuadPoints(7), String))
                annotation_xml = setMessageString(annotation_xml, CType(CType(ap9, PDFTextMarkupAnnotation).Rotation, String))
                annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap9, PDFMarkupAnnotation).Subject))
                annotation_xml &= convertRECTString(CType(ap9, PDFTextMarkupAnnotation).PDFRectangle)
                annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap9, PDFAnnotation).Contents))
                If Not (newForm.PdfFileName Is Nothing) Then
                    annotation_xml &= newForm.PdfFileName & Chr(1)
                Else
                    annotation_xml &= Path.GetFileName(newForm.FileName) & Chr(1)
                End If
                annotation_xml &= newForm.PdfPageView1.PageNumber & Chr(1)
                annotation_xml &= CType(ap9, PDFAnnotation).ID
                sendBroadcastMessage("annotation-squiggly", annotation_xml)
                Me.LabelItem_Status.Text = My.Resources.STATUS_SEND_SQUIGGLY

            End If

        ElseIf event_annotation.Type = PDFAnnotationType.Line Then

            ' Lines are the one type whose annotation object is changed here, before and
            ' independent of send_client.
            Dim ap10 As PDFLineAnnotation = CType(event_annotation, PDFLineAnnotation)

            ' The user's line width is kept only when both ends are closed arrows; every other
            ' combination is forced to width 1. For example, an open-arrow start with a
            ' closed-arrow end becomes width 1, and so does the width value that is then sent.
            If ap10.BeginLineStyle = PDFLineEndingStyle.ClosedArrow And ap10.EndLineStyle = PDFLineEndingStyle.ClosedArrow Then
            Else
                ap10.LineWidth = 1
            End If

            If send_client = True Then
                Dim annotation_xml As String = ""
                annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap10, PDFMarkupAnnotation).Author))
                ' The line layout interleaves begin style, width, color, creation date, end style,
                ' flags, interior color and direction; readers must follow this exact order.
                annotation_xml = setMessageString(annotation_xml, CType(ap10.BeginLineStyle, String))
                annotation_xml = setMessageString(annotation_xml, CType(ap10.LineWidth, String))
                annotation_xml = setMessageString(annotation_xml, ColorToHext(CType(ap10, PDFAnnotation).Color))
                annotation_xml = setMessageString(annotation_xml, CType(event_annotation.CreationDate, String))
                annotation_xml = setMessageString(annotation_xml, CType(ap10.EndLineStyle, String))
                annotation_xml = setMessageString(annotation_xml, CType(CType(ap10, PDFAnnotation).Flags, String))
                annotation_xml = setMessageString(annotation_xml, ColorToHext(CType(ap10, PDFLineAnnotation).InteriorColor))
                annotation_xml = setMessageString(annotation_xml, CType(ap10.LineDirection, String))
                annotation_xml = setMessageString(annotation_xml, CType(event_annotation.ModifiedDate, String))
                annotation_xml = setMessageString(annotation_xml, CType(CType(ap10, PDFMarkupAnnotation).Opacity, String))
                annotation_xml = setMessageString(annotation_xml, CType(CType(ap10, PDFAnnotation).Rotation, String))
                annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap10, PDFMarkupAnnotation).Subject))
                annotation_xml &= convertRECTString(CType(ap10, PDFLineAnnotation).PDFRectangle)
                annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap10, PDFAnnotation).Contents))
                If Not (newForm.PdfFileName Is Nothing) Then
                    annotation_xml &= newForm.PdfFileName & Chr(1)
                Else
                    annotation_xml &= Path.GetFileName(newForm.FileName) & Chr(1)
                End If
                annotation_xml &= newForm.PdfPageView1.PageNumber & Chr(1)
                ' The start and end points are appended after the page number as start X, start Y,
                ' end X, end Y, so the receiver can redraw the exact segment rather than relying
                ' on the bounding rectangle.
                annotation_xml &= ap10.StartPoint.X & Chr(1)
                annotation_xml &= ap10.StartPoint.Y & Chr(1)
                annotation_xml &= ap10.EndPoint.X & Chr(1)
                annotation_xml &= ap10.EndPoint.Y & Chr(1)
                annotation_xml &= CType(ap10, PDFAnnotation).ID
                sendBroadcastMessage("annotation-line", annotation_xml)
                Me.LabelItem_Status.Text = My.Resources.STATUS_SEND_LINE
            End If

        ElseIf event_annotation.Type = PDFAnnotationType.TextNote Then

            ' Text notes send both the icon enum and its name, plus the note's State.
            Dim ap11 As PDFTextAnnotation = CType(event_annotation, PDFTextAnnotation)

            If send_client = True Then
                Dim annotation_xml As String = ""
                annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap11, PDFMarkupAnnotation).Author))
                annotation_xml = setMessageString(annotation_xml, ColorToHext(CType(ap11, PDFAnnotation).Color))
                annotation_xml = setMessageString(annotation_xml, CType(event_annotation.CreationDate, String))
                annotation_xml = setMessageString(annotation_xml, CType(CType(ap11, PDFAnnotation).Flags, String))
                annotation_xml = setMessageString(annotation_xml, CType(ap11.Icon, String))
                annotation_xml = setMessageString(annotation_xml, ap11.IconName)
                annotation_xml = setMessageString(annotation_xml, CType(event_annotation.ModifiedDate, String))
                annotation_xml = setMessageString(annotation_xml, CType(ap11.Opacity, String))
                annotation_xml = setMessageString(annotation_xml, CType(ap11.Rotation, String))
                annotation_xml = setMessageString(annotation_xml, CType(ap11.State, String))
                annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap11, PDFMarkupAnnotation).Subject))
                annotation_xml &= convertRECTString(CType(ap11, PDFAnnotation).PDFRectangle)
                annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap11, PDFAnnotation).Contents))
                If Not (newForm.PdfFileName Is Nothing) Then
                    annotation_xml &= newForm.PdfFileName & Chr(1)
                Else
                    annotation_xml &= Path.GetFileName(newForm.FileName) & Chr(1)
                End If
                annotation_xml &= newForm.PdfPageView1.PageNumber & Chr(1)
                annotation_xml &= CType(ap11, PDFAnnotation).ID
                sendBroadcastMessage("annotation-text", annotation_xml)
                Me.LabelItem_Status.Text = My.Resources.STATUS_SEND_TEXT
            End If

        ElseIf event_annotation.Type = PDFAnnotationType.Link Then

            ' Link payloads begin with the action type, followed by one target field only for URI
            ' and GoTo actions. For any other action type no target field is added, so the field
            ' count varies with the action.
            Dim ap As PDFLinkAnnotation = CType(event_annotation, PDFLinkAnnotation)

            If send_client = True Then
                Dim annotation_xml As String = ""
                annotation_xml = setMessageString(annotation_xml, CType(ap.Action.Type, String))
                ' An annotation with no Action would throw NullReferenceException at this read of
                ' ap.Action.Type.
                If ap.Action.Type = PDFActionType.URI Then
                    Dim urlAction As PDFUriAction = TryCast(ap.Action, PDFUriAction)
                    annotation_xml = setMessageString(annotation_xml, urlAction.URI)
                End If
                If ap.Action.Type = PDFActionType.GoTo Then
                    Dim urlAction As PDFGoToAction = TryCast(ap.Action, PDFGoToAction)
                    ' The GoTo target is sent as the zero-based index of the destination page in
                    ' PdfDocument1.Pages. IndexOf returns -1 for a page that is not in that
                    ' collection.
                    annotation_xml = setMessageString(annotation_xml, CType(newForm.PdfDocument1.Pages.IndexOf(urlAction.Destination.Page), String))
                End If
                annotation_xml = setMessageString(annotation_xml, EncodeBase64(ap.Author))
                annotation_xml = setMessageString(annotation_xml, CType(ap.BorderWidth, String))
                annotation_xml = setMessageString(annotation_xml, ColorToHext(CType(ap, PDFAnnotation).Color))

                annotation_xml = setMessageString(annotation_xml, CType(event_annotation.CreationDate, String))
                annotation_xml = setMessageString(annotation_xml, CType(CType(ap, PDFAnnotation).Flags, String))
                annotation_xml = setMessageString(annotation_xml, CType(event_annotation.ModifiedDate, String))
                annotation_xml = setMessageString(annotation_xml, CType(ap.Rotation, String))
                annotation_xml &= convertRECTString(CType(ap, PDFAnnotation).PDFRectangle)
                annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap, PDFAnnotation).Contents))
                If Not (newForm.PdfFileName Is Nothing) Then
                    annotation_xml &= newForm.PdfFileName & Chr(1)
                Else
                    annotation_xml &= Path.GetFileName(newForm.FileName) & Chr(1)
                End If
                annotation_xml &= newForm.PdfPageView1.PageNumber & Chr(1)
                annotation_xml &= CType(ap, PDFAnnotation).ID
                sendBroadcastMessage("annotation-link", annotation_xml)
                Me.LabelItem_Status.Text = My.Resources.STATUS_SEND_LINK
            End If

        ElseIf event_annotation.Type = PDFAnnotationType.FileAttachment Then

            ' File attachments are written out, uploaded and then broadcast with the returned URL,
            ' so a relay server address is required first.
            Dim ap As PDFFileAttachmentAnnotation = CType(event_annotation, PDFFileAttachmentAnnotation)
            Dim filename1 As String
            If send_client = True Then
                filename1 = ap.FileName
                ' Without a relay address a message box is shown and the method returns early.
                ' This is the only path that skips enabling ButtonItem_AllDelete at the end.
                If serverRelayURL Is Nothing Or serverRelayURL = "" Then
                    MsgBox(My.Resources.MSG_SETTING_ERR_SERVER, MsgBoxStyle.OkOnly, oTitle)
                    Exit Sub
                End If

                ' The embedded bytes are saved under the attachment's bare file name inside
                ' g_screencapturepath. FileMode.Create overwrites any earlier file of the same
                ' name there.
                filename1 = g_screencapturepath & Path.GetFileName(filename1)
                Dim fs As New FileStream(filename1, FileMode.Create, FileAccess.Write)
                fs.Write(ap.Data, 0, ap.Data.Length)
                fs.Close()
                Dim xxx2 As String = uploadFileToServer(filename1)

                ' As with pictures, an empty upload result means no broadcast and no status
                ' change; the written file stays in place.
                If xxx2 <> "" Then
                    Dim annotation_xml As String = ""
                    annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap, PDFMarkupAnnotation).Author))
                    annotation_xml = setMessageString(annotation_xml, ColorToHext(CType(ap, PDFAnnotation).Color))
                    annotation_xml = setMessageString(annotation_xml, CType(event_annotation.CreationDate, String))
                    annotation_xml = setMessageString(annotation_xml, CType(CType(ap, PDFAnnotation).Flags, String))
                    annotation_xml = setMessageString(annotation_xml, CType(ap.Icon, String))
                    annotation_xml = setMessageString(annotation_xml, CType(event_annotation.ModifiedDate, String))
                    annotation_xml = setMessageString(annotation_xml, CType(ap.Opacity, String))
                    annotation_xml = setMessageString(annotation_xml, CType(ap.Rotation, String))
                    ' In this layout the rectangle comes before subject and contents, unlike the
                    ' other branches, and is followed by the encoded file name and description,
                    ' then the URL.
                    annotation_xml = annotation_xml & convertRECTString(CType(ap, PDFAnnotation).PDFRectangle)
                    annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap, PDFMarkupAnnotation).Subject))
                    annotation_xml = setMessageString(annotation_xml, EncodeBase64(CType(ap, PDFAnnotation).Contents))
                    annotation_xml = setMessageString(annotation_xml, EncodeBase64(Path.GetFileName(ap.FileName)))
                    annotation_xml = setMessageString(annotation_xml, EncodeBase64(ap.Description))
                    annotation_xml = annotation_xml & xxx2 & Chr(1)
                    If Not (newForm.PdfFileName Is Nothing) Then
                        annotation_xml &= newForm.PdfFileName & Chr(1)
                    Else
                        annotation_xml &= Path.GetFileName(newForm.FileName) & Chr(1)
                    End If
                    annotation_xml &= newForm.PdfPageView1.PageNumber & Chr(1)
                    annotation_xml &= CType(ap, PDFAnnotation).ID

                    ' The tag carries an "-s" suffix, distinguishing this message from the plain
                    ' attachment tag name.
                    sendBroadcastMessage("annotation-fileattachment-s", annotation_xml)
                    Me.LabelItem_Status.Text = My.Resources.STATUS_SEND_FILEATT
                End If
            End If
        End If
        ' Runs after every branch, including when send_client is False or the type matched no
        ' branch, so delete-all becomes available once any annotation event has been handled.
        Me.ButtonItem_AllDelete.Enabled = True

    End Sub

End Class
