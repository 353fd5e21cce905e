Imports System.IO
Imports O2S.Components.PDF4NET
Imports O2S.Components.PDF4NET.PDFFile
Imports O2S.Components.PDF4NET.Graphics
Imports O2S.Components.PDF4NET.Graphics.Fonts
Imports O2S.Components.PDF4NET.Graphics.Shapes
Imports O2S.Components.PDFRender4NET
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDFView4NET.Interactive
Imports O2S.Components.PDFView4NET.Annotations
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls

Imports System.Net
Imports System.Runtime.InteropServices
Imports WintabDN

Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    ''' <summary>
    ''' Applies annotation messages received from a remote session to the matching open PDF
    ''' document, with this method adding a new file-attachment annotation and
    ''' Process_Annotation_Fileattachment_Modify updating an existing one. Both drop messages for
    ''' another room or group, split the payload on character code 1, activate the target document
    ''' by file name through change_ActiveDocuemnt and move to the given page with
    ''' change_PageNumber. The attachment bytes come from a URL download when adding and from
    ''' decompressData when modifying, and both copies are written to g_screencapturepath under the
    ''' attachment's bare file name. Modifications locate their target either through the
    ''' ha_annotation_indexid map filled by additions or, without an ID field, through
    ''' findAnnotation's author-and-rectangle match.
    ''' </summary>
    Private Sub Process_Annotation_Fileattachment_s(ByVal newForm As FormDocument, ByVal str_val As String())
        Dim rootnode As String
        Dim splitString() As String
        Dim annotate As PDFFileAttachmentAnnotation
        Dim str_data As String
        Dim p_oldmaxannotation As Integer

        ' Element 2 of the message is the room, and anything not addressed to this client's room
        ' is ignored.
        If str_val(2) <> my_room Then
            Return
        End If

        ' An empty group field reaches every group; a non-empty one must equal g_group.
        If str_val(3) <> "" And str_val(3) <> g_group Then
            Return
        End If

        LabelItem_Status.Text = My.Resources.STATUS_REMOTE_ACTION & str_val(0)
        rootnode = str_val(1)
        Dim charSeparators() As Char = New Char() {Chr(1)}
        ' Payload fields for an add: 0 author, 1 color, 2 creation date, 3 flags, 4 icon, 5
        ' modified date, 6 opacity, 7 rotation, 8 onward the rectangle, 14 subject, 15 contents,
        ' 16 file name, 17 description, 18 download URL, 19 document file name, 20 page number,
        ' and an optional 21 remote annotation ID.
        splitString = rootnode.Split(charSeparators)
        ' Null means no open document has that file name, so the message is reported as invalid
        ' and nothing is added.
        newForm = change_ActiveDocuemnt(splitString(19))
        If newForm Is Nothing Then
            LabelItem_Status.Text = My.Resources.STATUS_REMOTE_INVALID & str_val(0)
            Return
        End If

        ' The page is set before the annotation is built because every later page access reads
        ' PdfPageView1.PageNumber.
        SharedPageCount(newForm, splitString(20))
        change_PageNumber(newForm, splitString(20))

        annotate = New PDFFileAttachmentAnnotation
        annotate = New PDFFileAttachmentAnnotation()
        ' Text fields travel Base64-encoded so they cannot contain the character code 1 separator.
        annotate.Author = DecodeBase64(splitString(0))
        ' An empty color field keeps the annotation's default color.
        If splitString(1) <> "" Then
            annotate.Color = ColorToRGB(splitString(1))
        End If
        ' Dates, flags, icon, opacity and rotation are strings assigned straight to typed
        ' properties, relying on Visual Basic's implicit conversion; a malformed value throws
        ' here.
        annotate.CreationDate = splitString(2)
        annotate.Flags = splitString(3)
        annotate.Icon = splitString(4)
        annotate.ModifiedDate = splitString(5)
        annotate.Opacity = splitString(6)
        annotate.Rotation = splitString(7)
        ' The rectangle is parsed by convertStringRECT from index 8 onward; index 14 is the next
        ' field this method reads.
        annotate.PDFRectangle = convertStringRECT(splitString, 8)

        annotate.Subject = DecodeBase64(splitString(14))
        annotate.Contents = DecodeBase64(splitString(15))
        annotate.FileName = DecodeBase64(splitString(16))
        annotate.Description = DecodeBase64(splitString(17))
        ' Field 18 holds a URL, so the attachment content itself is not carried in the message.
        str_data = splitString(18)
        'data download

        Dim wc As New System.Net.WebClient()

        ' Whether the client uses g_Proxy or the system default proxy depends on the
        ' g_ProxySetting flag.
        If g_ProxySetting = False Then
            wc.Proxy = g_Proxy
        Else
            wc.Proxy = WebRequest.DefaultWebProxy
        End If


        '2016.09.02V3.1.0.3
        If g_Locale = "" Then
            ' With no configured locale the request asks for Japanese; otherwise g_Locale is sent
            ' as the language tag.
            wc.Headers.Add("Accept-Language", "ja")
        Else
            wc.Headers.Add("Accept-Language", g_Locale)
        End If

        Dim responseData As Byte()
        Dim vals As New System.Collections.Specialized.NameValueCollection()
        Try
            ' A failed download throws out of this method after the client is disposed, so no
            ' annotation is added.
            responseData = wc.DownloadData(str_data)
            annotate.Data = responseData
        Finally
            wc.Dispose()
        End Try

        ' Only the file name part of the attachment name is used, so the local copy always lands
        ' directly in g_screencapturepath, and an older file with that name is replaced.
        If System.IO.File.Exists(g_screencapturepath & System.IO.Path.GetFileName(annotate.FileName)) Then
            System.IO.File.Delete(g_screencapturepath & System.IO.Path.GetFileName(annotate.FileName))
        End If

        Dim filest As System.IO.FileStream
        Dim binw As System.IO.BinaryWriter
        ' FileMode.Create would also truncate an existing file, so the earlier delete mainly
        ' clears files that Create could not overwrite in place.
        filest = New System.IO.FileStream(g_screencapturepath & System.IO.Path.GetFileName(annotate.FileName), System.IO.FileMode.Create, System.IO.FileAccess.Write)
        Try
            binw = New BinaryWriter(filest)
            ' The downloaded bytes are written unchanged; the Finally closes the stream even if
            ' the write throws.
            binw.Write(responseData, 0, responseData.Length)
            binw.Close()
        Finally
            filest.Close()
        End Try

        ' With field 21 present the remote ID maps to the local annotation ID, so later modify
        ' messages can find it by ID; a remote ID already in the map means the annotation was
        ' applied before, and the method stops without adding a duplicate.
        If splitString.Length > 21 Then
            If newForm.ha_annotation_indexid.ContainsKey(splitString(21)) = True Then
                Return
            Else
                newForm.ha_annotation_indexid.Add(splitString(21), annotate.ID)
            End If
        Else
            ' Without a remote ID the local ID is stored under itself, which keeps the map in step
            ' with the page's annotations.
            newForm.ha_annotation_indexid.Add(annotate.ID, annotate.ID)
        End If

        ' The annotation goes onto the page shown in the view, which change_PageNumber set from
        ' field 20.
        newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.Add(annotate)
        Document_Change(True, newForm)
        newForm.admin_annotation = True
        ' The per-page count is read before save_AnnotationInfo and again after it, and the
        ' difference is added to the document total; for example a count of 3 before and 4 after
        ' adds 1.
        p_oldmaxannotation = newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber)
        save_AnnotationInfo(newForm.PdfPageView1.PageNumber, newForm)
        newForm.all_annotation_total += newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber) - p_oldmaxannotation
        If Not frmCommentList Is Nothing Then
            ' The comment list is virtual, so its size must follow all_annotation_total for the
            ' new row to appear.
            frmCommentList.ListViewEx_Annotation.VirtualListSize = newForm.all_annotation_total
        End If

    End Sub

    ''' <summary>
    ''' Updates an existing file-attachment annotation from a remote message, after the same room,
    ''' group and document checks as the add path.
    ''' </summary>
    Private Sub Process_Annotation_Fileattachment_Modify(ByVal newForm As FormDocument, ByVal str_val As String())
        Dim splitString() As String
        Dim rootnode As String
        Dim annotate_foundcomment As PDFFileAttachmentAnnotation
        Dim data As Byte()
        If str_val(2) <> my_room Then
            Return
        End If

        If str_val(3) <> "" And str_val(3) <> g_group Then
            Return
        End If

        LabelItem_Status.Text = My.Resources.STATUS_REMOTE_ACTION & str_val(0)
        rootnode = str_val(1)
        Dim charSeparators() As Char = New Char() {Chr(1)}
        ' Payload fields for a modify: 0 author, 1 to 4 rectangle corners, 5 color, 6 icon, 7
        ' opacity, 8 subject, 9 contents, 10 file name, 11 description, 12 compressed data, 13
        ' document file name, 14 page number, and an optional 15 remote annotation ID.
        splitString = rootnode.Split(charSeparators)
        annotate_foundcomment = Nothing
        newForm = change_ActiveDocuemnt(splitString(13))
        If newForm Is Nothing Then
            LabelItem_Status.Text = My.Resources.STATUS_REMOTE_INVALID & str_val(0)
            Return
        End If

        change_PageNumber(newForm, splitString(14))

        ' g_adminname is set before the search because findAnnotation compares each annotation's
        ' author against this global.
        g_adminname = DecodeBase64(splitString(0))

        ' A known remote ID is looked up only on the current page; an unknown ID leaves the result
        ' Nothing, so nothing is changed.
        If splitString.Length > 15 Then
            If newForm.ha_annotation_indexid.ContainsKey(splitString(15)) = True Then
                annotate_foundcomment = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.FindByID(newForm.ha_annotation_indexid.Item(splitString(15)))
            End If
        Else
            ' Without an ID the annotation is matched by author, type and the corners in fields 1
            ' to 4, compared after truncation to two decimals.
            annotate_foundcomment = findAnnotation(newForm, splitString(1), splitString(2), splitString(3), splitString(4), PDFAnnotationType.Fileattachment)
        End If

        If Not annotate_foundcomment Is Nothing Then
            ' Content updates are suspended while several properties change, and the Finally
            ' always resumes them even if decoding or the file write throws.
            newForm.PdfPageView1.BeginContentUpdate()
            Try
            If splitString(5) <> "" Then
                annotate_foundcomment.Color = ColorToRGB(splitString(5))
            End If
            annotate_foundcomment.Icon = splitString(6)
            annotate_foundcomment.Opacity = splitString(7)
            annotate_foundcomment.Subject = DecodeBase64(splitString(8))
            annotate_foundcomment.Contents = DecodeBase64(splitString(9))
            annotate_foundcomment.FileName = DecodeBase64(splitString(10))
            annotate_foundcomment.Description = DecodeBase64(splitString(11))

            ' Unlike the add path, the new attachment content arrives inside the message and only
            ' needs decompressing.
            data = decompressData(splitString(12))
            annotate_foundcomment.Data = data

            ' The local copy under g_screencapturepath is rewritten with the new data, using the
            ' new file name's last part.
            If System.IO.File.Exists(g_screencapturepath & System.IO.Path.GetFileName(annotate_foundcomment.FileName)) Then
                System.IO.File.Delete(g_screencapturepath & System.IO.Path.GetFileName(annotate_foundcomment.FileName))
            End If

            Dim filest As System.IO.FileStream
            Dim binw As System.IO.BinaryWriter
            filest = New System.IO.FileStream(g_screencapturepath & System.IO.Path.GetFileName(annotate_foundcomment.FileName), System.IO.FileMode.Create, System.IO.FileAccess.Write)
            Try
                binw = New BinaryWriter(filest)
                binw.Write(data, 0, data.Length)
                binw.Close()
            Finally
                filest.Close()
            End Try

            ' The modified date is set from this client's clock rather than taken from the
            ' message.
            annotate_foundcomment.ModifiedDate = Now()
            Finally
                newForm.PdfPageView1.EndContentUpdate()
            End Try

            Document_Change(True, newForm)
            newForm.admin_annotation = True
        End If

        ' The full-screen viewer is pointed at the current page and redrawn whether or not a
        ' matching annotation was found.
        If Not full Is Nothing Then
            If Not full.newForm Is Nothing Then
                full.PdfPageView1.PageNumber = newForm.PdfPageView1.PageNumber
                full.PdfPageView1.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Takes the page number as text and converts it with CInt, which throws on a non-numeric
    ''' value; assignment happens only when the page differs.
    ''' </summary>
    Private Sub change_PageNumber(ByVal newForm As FormDocument, ByVal str_page_no As String)
        If newForm.PdfPageView1.PageNumber <> CInt(str_page_no) Then
            newForm.PdfPageView1.PageNumber = CInt(str_page_no)
        End If
    End Sub

    ''' <summary>
    ''' Finds the open FormDocument whose file name matches the argument, makes its tab current and
    ''' returns it, or returns Nothing when none matches.
    ''' </summary>
    Public Function change_ActiveDocuemnt(ByVal pdffilename As String) As FormDocument
        Dim nIndex As Integer
        Dim childform As FormDocument
        Dim frm As System.Windows.Forms.Form
        Dim blnMinutes As Boolean = False

        ' When the active child is the minutes form, the document tab is not switched, so the
        ' minutes stay in front.
        If Not ActiveMdiChild Is Nothing AndAlso ActiveMdiChild.Name = "FormMinutes" Then
            blnMinutes = True
        End If

        childform = GetFormDocument()
        If Not childform Is Nothing Then
            ' Unsaved note text of the current document's page is stored before another document
            ' may be activated; the creation date is set only the first time, while the modified
            ' date is updated on each change.
            If childform.notes_text(childform.PdfPageView1.PageNumber) <> childform.RichTextBox1.Text Then
                childform.notes_text(childform.PdfPageView1.PageNumber) = childform.RichTextBox1.Text
                If childform.notes_creationDate(childform.PdfPageView1.PageNumber) = "" Then
                    childform.notes_creationDate(childform.PdfPageView1.PageNumber) = Now.ToString("yyyy/MM/dd HH:mm:ss")
                End If
                childform.notes_modifiedDate(childform.PdfPageView1.PageNumber) = Now.ToString("yyyy/MM/dd HH:mm:ss")
            End If
        End If

        Dim doc As FormDocument = Nothing
        nIndex = 0
        ' Only children named "FormDocument" are considered, and the first match wins.
        For Each frm In Me.MdiChildren
            nIndex = nIndex + 1
            If frm.Name = "FormDocument" Then
                Dim tmpFrmDoc As FormDocument
                tmpFrmDoc = CType(frm, FormDocument)
                Dim pdfPath As String
                ' PdfFileName is preferred; FileName is the fallback when it is Nothing.
                If Not tmpFrmDoc.PdfFileName Is Nothing Then
                    pdfPath = tmpFrmDoc.PdfFileName
                Else
                    pdfPath = tmpFrmDoc.FileName
                End If
                ' Only the file name parts are compared, so two documents with the same name in
                ' different folders cannot be told apart.
                If System.IO.Path.GetFileName(pdfPath) = System.IO.Path.GetFileName(pdffilename) Then
                    If blnMinutes = False Then
                        ' First throws if no tab has exactly the form's caption, so the tab text
                        ' must stay equal to the form's Text.
                        TabStrip1.SelectedTab = TabStrip1.Tabs.OfType(Of DevComponents.DotNetBar.SuperTabItem)().First(Function(t) t.Text = frm.Text)
                    End If
                    doc = CType(frm, FormDocument)
                    Exit For
                End If
            End If
        Next
        If Not doc Is Nothing Then
            ' An open, undisposed full-screen viewer is switched to the found document and its
            ' current page.
            If Not full Is Nothing Then
                If Not full.IsDisposed Then
                    full.PdfPageView1.Document = doc.PdfPageView1.Document
                    full.PdfPageView1.PageNumber = doc.PdfPageView1.PageNumber
                End If
            End If
        End If
        Return doc
    End Function

    ''' <summary>
    ''' Truncates toward zero at iDigits decimal places: 12.349 gives 1234.9, floored to 1234, so
    ''' 12.34; -12.349 gives -1234.9, raised by Ceiling to -1234, so -12.34.
    ''' </summary>
    Private Function ToRoundDown(ByVal dValue As Double, ByVal iDigits As Integer) As Double

        Dim dCoef As Double = System.Math.Pow(10, iDigits)

        Return If(dValue > 0, Math.Floor(dValue * dCoef) / dCoef, Math.Ceiling(dValue * dCoef) / dCoef)

    End Function

    ''' <summary>
    ''' Returns the first annotation on the current page whose type equals Type, whose author equals
    ''' g_adminname and whose four corners match the given values after two-decimal truncation, or
    ''' Nothing.
    ''' </summary>
    Private Function findAnnotation(ByVal newForm As FormDocument, ByVal LLX As Double, ByVal LLY As Double, ByVal URX As Double, ByVal URY As Double, ByVal Type As PDFAnnotationType) As PDFAnnotation
        Dim I As Integer
        Dim annotate As PDFAnnotation


        ' Only the page shown in PdfPageView1 is searched, so callers must set the page first.
        For I = 0 To newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.Count - 1
            annotate = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(I)
            ' Each block is guarded by both the annotation's type and the requested type, so at
            ' most one block applies per call.
            If annotate.Type = Type And Type = PDFAnnotationType.Text Then
                Dim annotate_sub As PDFTextAnnotation
                annotate_sub = annotate
                ' Truncation lets slightly different coordinates match: 100.456 and 100.451 both
                ' become 100.45.
                If annotate_sub.Author = g_adminname And _
                    ToRoundDown(annotate_sub.PDFRectangle.LLX, 2) = ToRoundDown(LLX, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.LLY, 2) = ToRoundDown(LLY, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.URX, 2) = ToRoundDown(URX, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.URY, 2) = ToRoundDown(URY, 2) Then
                    Return annotate
                End If
            End If

            If annotate.Type = Type And Type = PDFAnnotationType.Ellipse Then
                Dim annotate_sub As PDFEllipseAnnotation
                annotate_sub = annotate
                If annotate_sub.Author = g_adminname And _
                    ToRoundDown(annotate_sub.PDFRectangle.LLX, 2) = ToRoundDown(LLX, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.LLY, 2) = ToRoundDown(LLY, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.URX, 2) = ToRoundDown(URX, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.URY, 2) = ToRoundDown(URY, 2) Then
                    Return annotate
                End If
            End If

            If annotate.Type = Type And Type = PDFAnnotationType.Image Then
                Dim annotate_sub As PDFStampAnnotation
                annotate_sub = annotate
                If annotate_sub.Author = g_adminname And _
                    ToRoundDown(annotate_sub.PDFRectangle.LLX, 2) = ToRoundDown(LLX, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.LLY, 2) = ToRoundDown(LLY, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.URX, 2) = ToRoundDown(URX, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.URY, 2) = ToRoundDown(URY, 2) Then
                    Return annotate
                End If
            End If

            If annotate.Type = Type And Type = PDFAnnotationType.Freetext Then
                Dim annotate_sub As PDFStampAnnotation
                annotate_sub = annotate
                ' Free-text annotations are additionally required to carry the icon name
                ' "FreeText".
                If annotate_sub.Author = g_adminname And _
                    ToRoundDown(annotate_sub.PDFRectangle.LLX, 2) = ToRoundDown(LLX, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.LLY, 2) = ToRoundDown(LLY, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.URX, 2) = ToRoundDown(URX, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.URY, 2) = ToRoundDown(URY, 2) AndAlso _
                    annotate_sub.IconName = "FreeText" Then
                    Return annotate
                End If
            End If

            If annotate.Type = Type And Type = PDFAnnotationType.Highlight Then
                Dim annotate_sub As PDFHighlightAnnotation
                annotate_sub = annotate
                If annotate_sub.Author = g_adminname And _
                    ToRoundDown(annotate_sub.PDFRectangle.LLX, 2) = ToRoundDown(LLX, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.LLY, 2) = ToRoundDown(LLY, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.URX, 2) = ToRoundDown(URX, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.URY, 2) = ToRoundDown(URY, 2) Then
                    Return annotate
                End If
            End If

            If annotate.Type = Type And Type = PDFAnnotationType.Ink Then
                Dim annotate_sub As PDFInkAnnotation
                annotate_sub = annotate
                If annotate_sub.Author = g_adminname And _
                    ToRoundDown(annotate_sub.PDFRectangle.LLX, 2) = ToRoundDown(LLX, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.LLY, 2) = ToRoundDown(LLY, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.URX, 2) = ToRoundDown(URX, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.URY, 2) = ToRoundDown(URY, 2) Then
                    Return annotate
                End If
            End If

            If annotate.Type = Type And Type = PDFAnnotationType.Line Then
                Dim annotate_sub As PDFLineAnnotation
                annotate_sub = annotate
                If annotate_sub.Author = g_adminname And _
                    ToRoundDown(annotate_sub.PDFRectangle.LLX, 2) = ToRoundDown(LLX, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.LLY, 2) = ToRoundDown(LLY, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.URX, 2) = ToRoundDown(URX, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.URY, 2) = ToRoundDown(URY, 2) Then
                    Return annotate
                End If
            End If

            If annotate.Type = Type And Type = PDFAnnotationType.Link Then
                Dim annotate_sub As PDFLinkAnnotation
                annotate_sub = annotate
                If annotate_sub.Author = g_adminname And _
                    ToRoundDown(annotate_sub.PDFRectangle.LLX, 2) = ToRoundDown(LLX, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.LLY, 2) = ToRoundDown(LLY, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.URX, 2) = ToRoundDown(URX, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.URY, 2) = ToRoundDown(URY, 2) Then
                    Return annotate
                End If
            End If

            If annotate.Type = Type And Type = PDFAnnotationType.Rectangle Then
                Dim annotate_sub As PDFRectangleAnnotation
                annotate_sub = annotate
                If annotate_sub.Author = g_adminname And _
                    ToRoundDown(annotate_sub.PDFRectangle.LLX, 2) = ToRoundDown(LLX, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.LLY, 2) = ToRoundDown(LLY, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.URX, 2) = ToRoundDown(URX, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.URY, 2) = ToRoundDown(URY, 2) Then
                    Return annotate
                End If
            End If

            If annotate.Type = Type And Type = PDFAnnotationType.Squiggly Then
                Dim annotate_sub As PDFSquigglyAnnotation
                annotate_sub = annotate
                If annotate_sub.Author = g_adminname And _
                    ToRoundDown(annotate_sub.PDFRectangle.LLX, 2) = ToRoundDown(LLX, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.LLY, 2) = ToRoundDown(LLY, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.URX, 2) = ToRoundDown(URX, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.URY, 2) = ToRoundDown(URY, 2) Then
                    Return annotate
                End If
            End If

            If annotate.Type = Type And Type = PDFAnnotationType.StrikeOut Then
                Dim annotate_sub As PDFStrikeOutAnnotation
                annotate_sub = annotate
                If annotate_sub.Author = g_adminname And _
                    ToRoundDown(annotate_sub.PDFRectangle.LLX, 2) = ToRoundDown(LLX, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.LLY, 2) = ToRoundDown(LLY, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.URX, 2) = ToRoundDown(URX, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.URY, 2) = ToRoundDown(URY, 2) Then
                    Return annotate
                End If
            End If

            If annotate.Type = Type And Type = PDFAnnotationType.Underline Then
                Dim annotate_sub As PDFUnderlineAnnotation
                annotate_sub = annotate
                If annotate_sub.Author = g_adminname And _
                    ToRoundDown(annotate_sub.PDFRectangle.LLX, 2) = ToRoundDown(LLX, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.LLY, 2) = ToRoundDown(LLY, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.URX, 2) = ToRoundDown(URX, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.URY, 2) = ToRoundDown(URY, 2) Then
                    Return annotate
                End If
            End If

            ' Process_Annotation_Fileattachment_Modify calls this method with this type when the
            ' message has no ID field.
            If annotate.Type = Type And Type = PDFAnnotationType.Fileattachment Then
                Dim annotate_sub As PDFFileAttachmentAnnotation
                annotate_sub = annotate
                If annotate_sub.Author = g_adminname And _
                    ToRoundDown(annotate_sub.PDFRectangle.LLX, 2) = ToRoundDown(LLX, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.LLY, 2) = ToRoundDown(LLY, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.URX, 2) = ToRoundDown(URX, 2) And _
                    ToRoundDown(annotate_sub.PDFRectangle.URY, 2) = ToRoundDown(URY, 2) Then
                    Return annotate
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the first address that DNS resolution gives for the local host name, which may be
    ''' IPv4 or IPv6 depending on the order of the results.
    ''' </summary>
    Public Function getMyIPAddress() As String

        Dim strHostName As String
        strHostName = System.Net.Dns.GetHostName()

        Dim myIPs() As IPAddress
        myIPs = System.Net.Dns.GetHostAddresses(strHostName)

        ' The lower bound of a .NET array is 0, so this picks the first entry; an empty result
        ' would make the indexing below throw.
        Dim myIP As Integer = myIPs.GetLowerBound(0)
        Dim strMyIP As String

        strMyIP = myIPs(myIP).ToString()
        Return strMyIP

    End Function
End Class
