Imports System.IO
Imports System.Xml
Imports O2S.Components.PDFView4NET
Imports System.Drawing.Text
Imports System.Drawing.Drawing2D
Imports O2S.Components.PDFView4NET.Graphics
Imports O2S.Components.PDFView4NET.Annotations
Imports O2S.Components.PDFView4NET.Graphics.Fonts

Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    ''' <summary>
    ''' Rebuilds the annotations, page notes and attachments of newForm's PDF from a saved XML file.
    ''' It reads the XML one node at a time, so each child element is applied to the page named by
    ''' the most recent telnoNorView_Page element. When filename is empty, the PDF path comes from
    ''' the XML's FileName attribute and is resolved here. The result is False when the user
    ''' declines to locate a missing PDF, cancels the file dialog, or the same file name is already
    ''' open in another document window (newForm is then hidden). Otherwise the result is True,
    ''' including when the sync dialog is cancelled and nothing is loaded.
    ''' </summary>
    Function restoreAnnotation(ByVal newForm As FormDocument, ByVal xml_filename As String, ByVal filename As String) As Boolean
        Dim page_num As Integer
        Dim fileAttachmentAnnotation As PDFFileAttachmentAnnotation
        Dim stampAnnotation As PDFStampAnnotation
        Dim telnoNorStampLanguage As String
        Dim annotation_cnt As Integer

        ' tmp1 becomes True as soon as any page holds an annotation that is not an author-less
        ' link. Only that case makes the sync dialog below appear.
        Dim tmp1 As Boolean = False
        ' The scan stops at the first page that has a qualifying annotation. Pages with no
        ' annotations are skipped without entering the inner loop.
        For page_index As Integer = 0 To newForm.PdfDocument1.PageCount - 1
            If newForm.PdfDocument1.Pages(page_index).Annotations.Count > 0 Then
                For annotation_index As Integer = 0 To newForm.PdfDocument1.Pages(page_index).Annotations.Count - 1
                    ' A link with an empty Author is passed over. A link with an author, or an
                    ' annotation of any other type, counts as existing user content.
                    If newForm.PdfDocument1.Pages(page_index).Annotations(annotation_index).Type = PDFAnnotationType.Link Then
                        Dim link_annotation As PDFLinkAnnotation = CType(newForm.PdfDocument1.Pages(page_index).Annotations(annotation_index), PDFLinkAnnotation)
                        If link_annotation.Author = "" Then
                            Continue For
                        Else
                            tmp1 = True
                            ' This Exit For leaves only the inner annotation loop. The check of
                            ' tmp1 after the loop then leaves the page loop as well.
                            Exit For
                        End If
                    Else
                        tmp1 = True
                        Exit For
                    End If
                Next
                If tmp1 Then
                    Exit For
                End If
            End If
        Next
        If tmp1 Then
            Dim DialogSync1 As DialogSync = New DialogSync
            ' For the meeting viewer types the dialog shows the meeting title. Every other viewer
            ' type keeps the dialog's own title.
            If g_viewertype = Form1.ViewerType.Meeting Or g_viewertype = Form1.ViewerType.Meeting_Easy Or g_viewertype = Form1.ViewerType.Meeting_SuperEasy Then
                DialogSync1.Text = My.Resources.TITLE_ACTION_MEETING
            End If
            ' The checkbox is ticked before the dialog is shown. Its value is not read anywhere in
            ' this method.
            DialogSync1.CheckBoxX1.Checked = True
            Dim new_xml_request = DialogSync1.ShowDialog(Me)
            ' Cancel returns True at once. The XML is never opened and the document keeps its
            ' current annotations, yet the caller still sees success.
            If new_xml_request = Windows.Forms.DialogResult.Cancel Then
                Return True
            End If
            ' Only Yes clears the document, and then every annotation on every page is removed,
            ' author-less links included. Any other result, such as No, keeps the existing
            ' annotations and adds the XML ones on top of them.
            If new_xml_request = Windows.Forms.DialogResult.Yes Then
                For page_index As Integer = 0 To newForm.PdfDocument1.PageCount - 1
                    If newForm.PdfDocument1.Pages(page_index).Annotations.Count > 0 Then
                        ' Removal runs from the last index down to 0 so that RemoveAt never shifts
                        ' an index still to be visited. For example, with a count of 3 it removes
                        ' indexes 2, 1 and then 0.
                        For annotation_index As Integer = newForm.PdfDocument1.Pages(page_index).Annotations.Count - 1 To 0 Step -1
                            newForm.PdfDocument1.Pages(page_index).Annotations.RemoveAt(annotation_index)
                        Next
                    End If
                Next
            End If
        End If

        ' The wait cursor is set back to Default on every return path below, including the early
        ' False returns.
        Cursor.Current = Cursors.WaitCursor
        ' q starts with nine slots, but each quad-point annotation resizes it with ReDim before
        ' use. ReDim creates a new array, so an array already handed to an earlier annotation is
        ' not overwritten when q is reused.
        Dim q(8) As Double
        fileAttachmentAnnotation = Nothing
        stampAnnotation = Nothing
        telnoNorStampLanguage = ""
        annotation_cnt = 0
        Dim telnoNorStampName1 As String = ""
        Dim whitepage_page As Integer = 0

        ' Blank whiteboard sessions need a page count before the main pass, because the PDF may
        ' have to be generated first. This pre-pass reads the page attribute of every
        ' telnoNorView_Page element. The last one wins, so page elements 1, 2 and 3 leave
        ' whitepage_page at 3.
        If xml_filename.EndsWith("_whitepage.xml") Or xml_filename.EndsWith("_whiteshare.xml") Then
            Dim xtr_xml As XmlTextReader = New XmlTextReader(xml_filename)
            xtr_xml.XmlResolver = Nothing
            While xtr_xml.Read()
                If xtr_xml.NodeType = XmlNodeType.Element Then
                    If xtr_xml.Name = "telnoNorView_Page" Then
                        xtr_xml.ReadAttributeValue()
                        ' CInt of a missing attribute gives 0. In that case a regenerated blank
                        ' PDF would get no pages.
                        whitepage_page = CInt(xtr_xml.GetAttribute("page"))
                    End If
                End If
            End While
            xtr_xml.Close()
        End If

        ' A timestamped trace line marks the start of annotation processing, and a matching line
        ' with the annotation count is written at the end.
        Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") + " 注釈処理開始 ")
        ' The main pass reads the XML forward only once, so document order matters. The View
        ' element must come first to load the PDF, a Page element must come before its children to
        ' set page_num, and an image or data element must follow the annotation it completes.
        Dim xtr As XmlTextReader = New XmlTextReader(xml_filename)
        xtr.XmlResolver = Nothing
        While xtr.Read()
            If xtr.NodeType = XmlNodeType.EndElement Then
                If xtr.Name = "telnoNorView_Page" Then
                    ' When a page element closes, all of that page's children have already been
                    ' added. The zero-based page index is then passed to save_AnnotationInfo
                    ' together with the form.
                    save_AnnotationInfo(page_num - 1, newForm)
                End If

                ' When the View element closes, the per-page entries of all_annotation_cnt are
                ' summed over every page of the loaded document. The total is reset to 0 first, so
                ' a second View end cannot double the count.
                If xtr.Name = "telnoNorView_View" Then
                    newForm.all_annotation_total = 0
                    For page_index = 0 To newForm.PdfDocument1.PageCount - 1
                        newForm.all_annotation_total += newForm.all_annotation_cnt(page_index)
                    Next

                    ' frmCommentList is Nothing when the comment list window is not open. In that
                    ' case only the total on newForm is updated.
                    If frmCommentList IsNot Nothing Then
                        frmCommentList.ListViewEx_Annotation.VirtualListSize = newForm.all_annotation_total
                    End If

                End If

            End If
            If xtr.NodeType = XmlNodeType.Element Then
                ' The View element carries the course identifiers, the PDF name, the title, the
                ' author and the expected page count. The course identifiers are written straight
                ' into the globals.
                If xtr.Name = "telnoNorView_View" Then
                    xtr.ReadAttributeValue()
                    g_courseschid = xtr.GetAttribute("CourseSchID")
                    g_courseid = xtr.GetAttribute("CourseID")
                    ' The PDF path is resolved and loaded only when the caller passed no filename.
                    ' With a filename, this whole block is skipped and newForm's current document
                    ' is used as it is.
                    If filename = "" Then
                        filename = xtr.GetAttribute("FileName")
                        g_filename = g_ekitpath & filename
                        ' The course subfolder is tried only when the file is missing from the
                        ' root path and that folder exists. For example, a missing root\a.pdf with
                        ' an existing root\C01 folder becomes root\C01\a.pdf.
                        If Not IO.File.Exists(g_filename) And IO.Directory.Exists(g_ekitpath & g_courseid) Then
                            g_filename = g_ekitpath & g_courseid & "\" & filename
                        End If
                        ' In course mode, g_pdffiles and g_tempfiles are read as parallel lists
                        ' indexed by the same position. The first entry of g_pdffiles equal to the
                        ' XML file name selects the temp file at that index.
                        If g_opencourse Then
                            If g_tempfiles.Count > 0 Then
                                For index1 = 0 To g_tempfiles.Count - 1
                                    If CStr(g_pdffiles(index1)) = filename Then
                                        Dim formx1 As Boolean = False
                                        For Each newform1 As System.Windows.Forms.Form In Me.MdiChildren
                                            If newform1.Name = "FormDocument" Then
                                                Dim docForm As FormDocument = newform1
                                                If docForm.FileName = CStr(g_tempfiles(index1)) Then
                                                    formx1 = True
                                                    Exit For
                                                End If
                                            End If
                                        Next
                                        ' The temporary copy replaces the path resolved above. The
                                        ' loop then stops at this first match.
                                        g_filename = CStr(g_tempfiles(index1))
                                        Exit For
                                    End If
                                Next
                            End If
                        Else
                            ' Outside course mode, a document window that already shows the same
                            ' file name is brought to the front instead. newForm is hidden, the
                            ' reader is closed and False is returned.
                            Dim fileopen_flag As Boolean = False
                            For Each openChild As System.Windows.Forms.Form In Me.MdiChildren
                                Dim openForm As FormDocument = TryCast(openChild, FormDocument)
                                ' Only the file name part is compared, so two files with the same
                                ' name in different folders are treated as the same open document.
                                If openForm IsNot Nothing AndAlso Path.GetFileName(openForm.FileName) = filename Then
                                    fileopen_flag = True
                                    openForm.Activate()
                                    Exit For
                                End If
                            Next
                            If fileopen_flag Then
                                newForm.Hide()
                                xtr.Close()
                                Cursor.Current = Cursors.Default
                                Return False
                            End If
                        End If

                        ' If the resolved PDF is not on disk, a whiteboard PDF is generated again
                        ' from the pre-pass page count. Any other missing PDF is located by the
                        ' user.
                        If Not IO.File.Exists(g_filename) Then
                            If g_filename.EndsWith("_whitepage.pdf") Or g_filename.EndsWith("_whiteshare.pdf") Then
                                ' A new blank PDF gets whitepage_page pages of custom size. Each
                                ' page has a bold black bookmark whose label is LABEL_PAGE
                                ' formatted with the page number.
                                Dim pdfdocument1 As O2S.Components.PDF4NET.PDFDocument = New O2S.Components.PDF4NET.PDFDocument()
                                pdfdocument1.SerialNumber = "PDF4NET-XXXXX-XXXXX-XXXXX-XXXXX-XXXXX"
                                For index = 1 To whitepage_page
                                    Dim page1 As O2S.Components.PDF4NET.PDFPage = pdfdocument1.AddPage
                                    page1.Size = O2S.Components.PDF4NET.PDFPageSize.Custom
                                    ' The label uses the one-based index, while Pages is
                                    ' zero-based, so page 3's bookmark points at Pages(2).
                                    Dim bm1 As O2S.Components.PDF4NET.PDFBookmark = CreateBookmark(String.Format(My.Resources.LABEL_PAGE, index), New O2S.Components.PDF4NET.Graphics.PDFRgbColor(Color.Black), PDFBookmarkDisplayStyle.Bold, pdfdocument1.Pages(index - 1))
                                    pdfdocument1.Bookmarks.Add(bm1)
                                Next
                                ' The file is saved under g_filename, so the next load finds it on
                                ' disk and takes the branch that does not regenerate it.
                                pdfdocument1.Save(g_filename)
                                pdfdocument1 = Nothing
                                ' The per-page arrays are sized from PageCount read after FilePath
                                ' is assigned, so they follow the newly opened document. Their
                                ' upper bound is PageCount + 1, which covers the indexes page_num
                                ' - 1 used below. ReDim without Preserve clears any previous
                                ' contents.
                                newForm.PdfDocument1.FilePath = g_filename
                                ReDim newForm.notes_text(newForm.PdfDocument1.PageCount + 1)
                                ReDim newForm.notes_creationDate(newForm.PdfDocument1.PageCount + 1)
                                ReDim newForm.notes_modifiedDate(newForm.PdfDocument1.PageCount + 1)
                                ReDim newForm.page_Rotation(newForm.PdfDocument1.PageCount + 1)
                                ReDim newForm.all_annotation(newForm.PdfDocument1.PageCount + 1, annotation_max_table)
                                ReDim newForm.all_annotation_cnt(newForm.PdfDocument1.PageCount + 1)
                                ReDim newForm.bookmark_info(1000)
                                ReDim newForm.page_Brush(newForm.PdfDocument1.PageCount + 1)
                                ReDim newForm.page_Brush_LineWidth(newForm.PdfDocument1.PageCount + 1)
                                ReDim newForm.page_Brush_Color(newForm.PdfDocument1.PageCount + 1)
                            Else
                                ' Answering No returns False with the reader closed. Yes goes on
                                ' to a file dialog preset with the missing name.
                                If MessageBox.Show(String.Format(My.Resources.MSG_PDFNOTFOUND, filename), oTitle, Windows.Forms.MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                                    xtr.Close()
                                    Cursor.Current = Cursors.Default
                                    Return False
                                End If
                                OpenFileDialog1.FileName = filename
                                OpenFileDialog1.Title = My.Resources.OPENDIALOG2
                                OpenFileDialog1.Filter = My.Resources.OPENDIALOG2_FILLTER
                                ' Cancelling the dialog ends the load the same way as answering
                                ' No.
                                If OpenFileDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                                    xtr.Close()
                                    Cursor.Current = Cursors.Default
                                    Return False
                                End If
                                ' The temp-file entry that held the old path is replaced with the
                                ' chosen file, so later lookups in g_tempfiles find the new
                                ' location. Only the first matching entry changes.
                                For index = 0 To g_tempfiles.Count - 1
                                    If g_tempfiles(index).Equals(g_filename) Then
                                        g_tempfiles(index) = OpenFileDialog1.FileName
                                        Exit For
                                    End If
                                Next

                                ' The chosen file becomes the global current path and is loaded
                                ' into the viewer. The per-page arrays are then rebuilt for its
                                ' page count, just as in the whiteboard branch.
                                g_filename = OpenFileDialog1.FileName
                                newForm.PdfDocument1.FilePath = OpenFileDialog1.FileName
                                ReDim newForm.notes_text(newForm.PdfDocument1.PageCount + 1)
                                ReDim newForm.notes_creationDate(newForm.PdfDocument1.PageCount + 1)
                                ReDim newForm.notes_modifiedDate(newForm.PdfDocument1.PageCount + 1)
                                ReDim newForm.page_Rotation(newForm.PdfDocument1.PageCount + 1)
                                ReDim newForm.all_annotation(newForm.PdfDocument1.PageCount + 1, annotation_max_table)
                                ReDim newForm.all_annotation_cnt(newForm.PdfDocument1.PageCount + 1)
                                ReDim newForm.bookmark_info(1000)
                                ReDim newForm.page_Brush(newForm.PdfDocument1.PageCount + 1)
                                ReDim newForm.page_Brush_LineWidth(newForm.PdfDocument1.PageCount + 1)
                                ReDim newForm.page_Brush_Color(newForm.PdfDocument1.PageCount + 1)
                            End If
                        Else
                            ' When the file exists, it is loaded only if newForm has no document
                            ' yet. A document that is already loaded keeps its arrays untouched.
                            If newForm.PdfDocument1.FilePath Is Nothing OrElse newForm.PdfDocument1.FilePath = "" Then
                                newForm.PdfDocument1.FilePath = g_filename
                                ReDim newForm.notes_text(newForm.PdfDocument1.PageCount + 1)
                                ReDim newForm.notes_creationDate(newForm.PdfDocument1.PageCount + 1)
                                ReDim newForm.notes_modifiedDate(newForm.PdfDocument1.PageCount + 1)
                                ReDim newForm.page_Rotation(newForm.PdfDocument1.PageCount + 1)
                                ReDim newForm.all_annotation(newForm.PdfDocument1.PageCount + 1, annotation_max_table)
                                ReDim newForm.all_annotation_cnt(newForm.PdfDocument1.PageCount + 1)
                                ReDim newForm.bookmark_info(1000)
                                ReDim newForm.page_Brush(newForm.PdfDocument1.PageCount + 1)
                                ReDim newForm.page_Brush_LineWidth(newForm.PdfDocument1.PageCount + 1)
                                ReDim newForm.page_Brush_Color(newForm.PdfDocument1.PageCount + 1)
                            End If
                        End If
                    End If

                    ' The window title comes from the Title attribute. The global user name is
                    ' replaced only when By is not empty.
                    newForm.Text = xtr.GetAttribute("Title")
                    If xtr.GetAttribute("By") <> "" Then
                        g_username = xtr.GetAttribute("By")
                    End If
                    If xtr.GetAttribute("PageCount") <> "" Then
                        ' A page count that differs from the XML only shows a warning. Loading
                        ' continues with the current document.
                        If newForm.PdfDocument1.PageCount <> CInt(xtr.GetAttribute("PageCount")) Then
                            MessageBox.Show(My.Resources.MSG_ERR_NOTCOMPATIBLE, oTitle, Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
                        End If
                    End If
                End If
                If xtr.Name = "telnoNorView_Page" Then
                    xtr.ReadAttributeValue()
                    ' page_num is one-based as stored in the XML. Every array and page access
                    ' below uses page_num - 1, so page="3" targets Pages(2).
                    page_num = CInt(xtr.GetAttribute("page"))
                End If

                If xtr.Name = "telnoNorView_Notes" Then
                    Dim notes_text As String
                    xtr.ReadAttributeValue()
                    ' The note dates overwrite the stored values only when present. The note body
                    ' is the element's text read by ReadString.
                    If xtr.GetAttribute("CreationDate") <> "" Then
                        newForm.notes_creationDate(page_num - 1) = xtr.GetAttribute("CreationDate")
                    End If
                    If xtr.GetAttribute("ModifiedDate") <> "" Then
                        newForm.notes_modifiedDate(page_num - 1) = xtr.GetAttribute("ModifiedDate")
                    End If
                    notes_text = xtr.ReadString()
                    newForm.notes_text(page_num - 1) = notes_text
                End If

                'file attachment annotation
                If xtr.Name = "telnoNorView_Attachment" Then
                    ' A document-level attachment is kept in two places. Its base64 text is
                    ' decoded, written to the screen-capture folder and also added to the PDF's
                    ' FileAttachments collection.
                    xtr.ReadAttributeValue()
                    Dim pdfFileAttacment As PDFFileAttachment = New PDFFileAttachment()
                    Dim m_data() As Byte
                    Dim foldername As String
                    foldername = xtr.GetAttribute("FileName")
                    pdfFileAttacment.Description = xtr.GetAttribute("Description")
                    pdfFileAttacment.CreationDate = xtr.GetAttribute("CreationDate")
                    pdfFileAttacment.ModDate = xtr.GetAttribute("ModifiedDate")

                    m_data = System.Convert.FromBase64String(xtr.ReadString())
                    ' Path.GetFileName drops any folder stored in the attribute, so the copy
                    ' always lands directly in g_screencapturepath. FileMode.Create overwrites a
                    ' file of the same name.
                    Dim fs As FileStream = New FileStream(g_screencapturepath + Path.GetFileName(foldername), FileMode.Create, FileAccess.Write)
                    Dim BW As BinaryWriter = New BinaryWriter(fs)
                    BW.Write(m_data, 0, m_data.Length)
                    BW.Close()

                    pdfFileAttacment.Data = m_data
                    pdfFileAttacment.FileName = Path.GetFileName(foldername)

                    newForm.PdfDocument1.FileAttachments.Add(pdfFileAttacment)
                End If

                If xtr.Name = "telnoNorView_Annotation" Then

                    ' annotation_cnt is only reported in the closing trace line.
                    annotation_cnt = annotation_cnt + 1
                    Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") + " telnoNorView_Annotation開始 " + xtr.GetAttribute("Type"))

                    ' Each Type branch builds the matching annotation and copies its attributes.
                    ' It takes the rectangle from Common.convertXMLRECT, reads the element text
                    ' last as Contents with ReadString, records the ID in ha_annotation_indexid
                    ' and adds the annotation to page page_num - 1. Attributes are read before
                    ' ReadString, which moves the reader on into the element's content.
                    If xtr.GetAttribute("Type") = "Highlight" Then

                        xtr.ReadAttributeValue()
                        Dim highlightAnnotation As PDFHighlightAnnotation = New PDFHighlightAnnotation()
                        highlightAnnotation.Author = xtr.GetAttribute("Author")
                        ' Color is applied only when the attribute is not empty. Otherwise the
                        ' annotation keeps the library default. The other types below handle
                        ' Color, InteriorColor and TextColor the same way.
                        If xtr.GetAttribute("Color") <> "" Then
                            highlightAnnotation.Color = ColorToRGB(xtr.GetAttribute("Color"))
                        End If
                        highlightAnnotation.CreationDate = xtr.GetAttribute("CreationDate")
                        highlightAnnotation.Flags = xtr.GetAttribute("Flags")
                        highlightAnnotation.ModifiedDate = xtr.GetAttribute("ModifiedDate")
                        highlightAnnotation.Opacity = CDbl(xtr.GetAttribute("Opacity"))

                        ' QuadPoints is a comma-separated list of numbers, and q is resized to
                        ' exactly that many values. For example, "10,20,30,20,10,5,30,5" yields
                        ' eight doubles.
                        Dim s As String = xtr.GetAttribute("QuadPoints")
                        Dim ws() As String = s.Split(","c)

                        ReDim q(ws.Length - 1)
                        For i As Integer = 0 To ws.Length - 1
                            q(i) = CDbl(ws(i))
                        Next
                        highlightAnnotation.QuadPoints = q
                        highlightAnnotation.Rotation = xtr.GetAttribute("Rotation")
                        highlightAnnotation.Subject = xtr.GetAttribute("Subject")

                        highlightAnnotation.PDFRectangle = Common.convertXMLRECT(xtr)
                        highlightAnnotation.Contents = xtr.ReadString()

                        ' ha_annotation_indexid uses the annotation ID as both key and value.
                        ' Every annotation placed on a page by this method is registered here.
                        newForm.ha_annotation_indexid.Add(highlightAnnotation.ID, highlightAnnotation.ID)
                        newForm.PdfDocument1.Pages(page_num - 1).Annotations.Add(highlightAnnotation)

                    ElseIf xtr.GetAttribute("Type") = "Line" Then
                        xtr.ReadAttributeValue()
                        Dim lineAnnotation As PDFLineAnnotation = New PDFLineAnnotation()
                        lineAnnotation.Author = xtr.GetAttribute("Author")
                        ' The line-ending styles and the line direction are stored as strings and
                        ' converted by setLineEndingStyle and setLineDirection. Border becomes
                        ' LineWidth.
                        lineAnnotation.BeginLineStyle = setLineEndingStyle(xtr.GetAttribute("BeginLineStyle"))
                        lineAnnotation.LineWidth = CInt(xtr.GetAttribute("Border"))
                        If xtr.GetAttribute("Color") <> "" Then
                            lineAnnotation.Color = ColorToRGB(xtr.GetAttribute("Color"))
                        End If
                        lineAnnotation.CreationDate = xtr.GetAttribute("CreationDate")
                        lineAnnotation.EndLineStyle = setLineEndingStyle(xtr.GetAttribute("EndLineStyle"))
                        lineAnnotation.Flags = xtr.GetAttribute("Flags")
                        If xtr.GetAttribute("InteriorColor") <> "" Then
                            lineAnnotation.InteriorColor = ColorToRGB(xtr.GetAttribute("InteriorColor"))
                        End If
                        lineAnnotation.PDFRectangle = Common.convertXMLRECT(xtr)
                        lineAnnotation.LineDirection = setLineDirection(xtr.GetAttribute("LineDirection"))
                        lineAnnotation.ModifiedDate = xtr.GetAttribute("ModifiedDate")
                        lineAnnotation.Opacity = xtr.GetAttribute("Opacity")
                        lineAnnotation.Rotation = xtr.GetAttribute("Rotation")
                        lineAnnotation.Subject = xtr.GetAttribute("Subject")

                        Dim startPoint As PDFPoint = New PDFPoint()
                        Dim endPoint As PDFPoint = New PDFPoint()

                        ' The endpoints are applied only when StartPointX is present. All four
                        ' coordinates are then read and set together through SetLinePoints.
                        If xtr.GetAttribute("StartPointX") <> "" Then
                            startPoint.X = xtr.GetAttribute("StartPointX")
                            startPoint.Y = xtr.GetAttribute("StartPointY")
                            endPoint.X = xtr.GetAttribute("EndPointX")
                            endPoint.Y = xtr.GetAttribute("EndPointY")
                            lineAnnotation.SetLinePoints(startPoint, endPoint)
                        End If

                        lineAnnotation.Contents = xtr.ReadString()

                        newForm.ha_annotation_indexid.Add(lineAnnotation.ID, lineAnnotation.ID)
                        newForm.PdfDocument1.Pages(page_num - 1).Annotations.Add(lineAnnotation)

                    ElseIf xtr.GetAttribute("Type") = "Rectangle" Then
                        xtr.ReadAttributeValue()
                        Dim rectangleAnnotation As PDFRectangleAnnotation = New PDFRectangleAnnotation()
                        rectangleAnnotation.Author = xtr.GetAttribute("Author")
                        ' For rectangles, Border maps to BorderWidth through CInt.
                        rectangleAnnotation.BorderWidth = CInt(xtr.GetAttribute("Border"))
                        If xtr.GetAttribute("Color") <> "" Then
                            rectangleAnnotation.Color = ColorToRGB(xtr.GetAttribute("Color"))
                        End If
                        rectangleAnnotation.CreationDate = xtr.GetAttribute("CreationDate")
                        rectangleAnnotation.Flags = xtr.GetAttribute("Flags")
                        If xtr.GetAttribute("InteriorColor") <> "" Then
                            rectangleAnnotation.InteriorColor = ColorToRGB(xtr.GetAttribute("InteriorColor"))
                        End If
                        rectangleAnnotation.ModifiedDate = xtr.GetAttribute("ModifiedDate")
                        rectangleAnnotation.Opacity = xtr.GetAttribute("Opacity")
                        rectangleAnnotation.Rotation = xtr.GetAttribute("Rotation")
                        rectangleAnnotation.Subject = xtr.GetAttribute("Subject")

                        rectangleAnnotation.PDFRectangle = Common.convertXMLRECT(xtr)
                        rectangleAnnotation.Contents = xtr.ReadString()

                        newForm.ha_annotation_indexid.Add(rectangleAnnotation.ID, rectangleAnnotation.ID)
                        newForm.PdfDocument1.Pages(page_num - 1).Annotations.Add(rectangleAnnotation)

                    ElseIf xtr.GetAttribute("Type") = "Text" Then
                        xtr.ReadAttributeValue()
                        Dim textAnnotation As PDFTextAnnotation = New PDFTextAnnotation()
                        textAnnotation.Author = xtr.GetAttribute("Author")
                        If xtr.GetAttribute("Color") <> "" Then
                            textAnnotation.Color = ColorToRGB(xtr.GetAttribute("Color"))
                        End If
                        textAnnotation.CreationDate = xtr.GetAttribute("CreationDate")
                        textAnnotation.Flags = xtr.GetAttribute("Flags")
                        ' Text annotations restore both IconName and Icon, as well as the review
                        ' State.
                        textAnnotation.IconName = xtr.GetAttribute("IconName")
                        textAnnotation.Icon = xtr.GetAttribute("Icon")
                        textAnnotation.ModifiedDate = xtr.GetAttribute("ModifiedDate")
                        textAnnotation.Opacity = xtr.GetAttribute("Opacity")
                        textAnnotation.Rotation = xtr.GetAttribute("Rotation")
                        textAnnotation.State = xtr.GetAttribute("State")
                        textAnnotation.Subject = xtr.GetAttribute("Subject")

                        textAnnotation.PDFRectangle = Common.convertXMLRECT(xtr)
                        textAnnotation.Contents = xtr.ReadString()

                        newForm.ha_annotation_indexid.Add(textAnnotation.ID, textAnnotation.ID)
                        newForm.PdfDocument1.Pages(page_num - 1).Annotations.Add(textAnnotation)

                    ElseIf xtr.GetAttribute("Type") = "FreeText" Then
                        ' A FreeText element does not become a free-text annotation on the page.
                        ' Its settings are collected in an iViewerPDFFreeTextAnnotation, then
                        ' drawn into a bitmap that becomes the appearance of a stamp annotation.
                        ' The stamp is what gets added to the page.
                        xtr.ReadAttributeValue()

                        Dim iViewerFreeText As iViewerPDFFreeTextAnnotation = New iViewerPDFFreeTextAnnotation()
                        iViewerFreeText.Author = xtr.GetAttribute("Author")
                        If xtr.GetAttribute("Color") <> "" Then
                            iViewerFreeText.Color = ColorToRGB(xtr.GetAttribute("Color"))
                        End If
                        iViewerFreeText.CreationDate = xtr.GetAttribute("CreationDate")
                        iViewerFreeText.Flags = xtr.GetAttribute("Flags")
                        iViewerFreeText.ModifiedDate = xtr.GetAttribute("ModifiedDate")
                        iViewerFreeText.Rotation = xtr.GetAttribute("Rotation")
                        iViewerFreeText.Subject = xtr.GetAttribute("Subject")
                        If xtr.GetAttribute("TextColor") <> "" Then
                            iViewerFreeText.TextColor = ColorToRGB(xtr.GetAttribute("TextColor"))
                        End If
                        ' Font name and size fall back to a fixed font name and size 10 when the
                        ' attributes are empty.
                        Dim font1 As String = "ＭＳ Ｐゴシック"
                        Dim font_size As Integer = 10
                        If xtr.GetAttribute("FontName") <> "" Then
                            font1 = xtr.GetAttribute("FontName")
                        End If
                        If xtr.GetAttribute("FontSize") <> "" Then
                            font_size = CInt(xtr.GetAttribute("FontSize"))
                        End If
                        ' A missing Border gives width 0. That also places the text at the
                        ' top-left corner and skips the border drawing below.
                        If xtr.GetAttribute("Border") <> "" Then
                            iViewerFreeText.BorderWidth = CInt(xtr.GetAttribute("Border"))
                        Else
                            iViewerFreeText.BorderWidth = 0
                        End If
                        If xtr.GetAttribute("BorderStyle") <> "" Then
                            iViewerFreeText.BorderStyle = xtr.GetAttribute("BorderStyle")
                        End If
                        If xtr.GetAttribute("BorderColor") <> "" Then
                            iViewerFreeText.BorderColor = ColorToRGB(xtr.GetAttribute("BorderColor"))
                        End If

                        iViewerFreeText.PDFRectangle = Common.convertXMLRECT(xtr)
                        iViewerFreeText.Contents = xtr.ReadString()

                        ' The stamp copies the free-text metadata, rectangle and rotation. Its
                        ' opacity is fixed at 1 and its icon is Unknown.
                        stampAnnotation = New PDFStampAnnotation()
                        stampAnnotation.Author = iViewerFreeText.Author
                        stampAnnotation.CreationDate = iViewerFreeText.CreationDate
                        stampAnnotation.Icon = PDFStampAnnotationIcon.Unknown
                        stampAnnotation.ModifiedDate = iViewerFreeText.ModifiedDate
                        stampAnnotation.Flags = iViewerFreeText.Flags
                        stampAnnotation.Opacity = 1
                        stampAnnotation.Subject = iViewerFreeText.Subject
                        stampAnnotation.Contents = iViewerFreeText.Contents
                        stampAnnotation.Rotation = iViewerFreeText.Rotation
                        stampAnnotation.PDFRectangle = iViewerFreeText.PDFRectangle
                        Dim height1 As Integer
                        Dim width1 As Integer
                        ' The bitmap size is the rectangle divided by 0.7, with width and height
                        ' swapped for 90 and 270 degree rotation. A 140 by 70 rectangle with no
                        ' rotation gives a 200 by 100 bitmap, and with Rotate90 it gives 100 by
                        ' 200.
                        If stampAnnotation.Rotation = PDFRotationMode.None Or stampAnnotation.Rotation = PDFRotationMode.Rotate180 Then
                            width1 = CInt((stampAnnotation.PDFRectangle.Width / 0.7))
                            height1 = CInt(((stampAnnotation.PDFRectangle.Height / 0.7)))
                        Else
                            height1 = CInt(((stampAnnotation.PDFRectangle.Width / 0.7)))
                            width1 = CInt(((stampAnnotation.PDFRectangle.Height / 0.7)))
                        End If
                        Dim imageAppearance As PDFImageAppearance = New PDFImageAppearance()
                        Dim freeTextImage As Bitmap = New Bitmap(width1, height1)
                        Dim g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(CType(freeTextImage, Image))
                        Dim textBrush As SolidBrush = New SolidBrush(convertPDFRgbColorToColor(iViewerFreeText.TextColor))
                        Dim point1 As Point = Nothing
                        ' The text's top-left corner is offset by the border width on both axes,
                        ' so with Border 2 it starts at (2, 2).
                        point1.X = iViewerFreeText.BorderWidth
                        point1.Y = iViewerFreeText.BorderWidth
                        ' The background is filled only when Color is set. Otherwise the new
                        ' bitmap keeps its initial transparent pixels.
                        If iViewerFreeText.Color IsNot Nothing Then
                            Dim brush1 As SolidBrush = New SolidBrush(convertPDFRgbColorToColor(CType(iViewerFreeText.Color, PDFRgbColor)))
                            g.FillRectangle(brush1, 0, 0, width1, height1)
                            brush1.Dispose()
                        End If
                        Dim f1 As Font = New Font(font1, font_size, FontStyle.Regular)
                        g.TextRenderingHint = TextRenderingHint.AntiAlias
                        g.SmoothingMode = SmoothingMode.AntiAlias
                        g.DrawString(iViewerFreeText.Contents, f1, textBrush, point1)
                        ' The border is drawn inset by its width on each side. For a 200 pixel
                        ' wide bitmap with Border 2, the rectangle starts at x 2 and is 196 wide.
                        If CInt(iViewerFreeText.BorderWidth) > 0 Then
                            Dim pen_color As Color = Color.Black
                            If iViewerFreeText.BorderColor IsNot Nothing Then
                                pen_color = convertPDFRgbColorToColor(CType(iViewerFreeText.BorderColor, PDFRgbColor))
                            End If
                            Dim borderPen As Pen = New Pen(pen_color, CInt((iViewerFreeText.BorderWidth)))
                            g.DrawRectangle(borderPen, CInt(iViewerFreeText.BorderWidth), CInt(iViewerFreeText.BorderWidth), width1 - CInt(iViewerFreeText.BorderWidth * 2), height1 - CInt(iViewerFreeText.BorderWidth * 2))
                            borderPen.Dispose()
                        End If
                        imageAppearance.Image = CType(freeTextImage, Bitmap)
                        stampAnnotation.Appearance = imageAppearance
                        ' IconName "FreeText" is what distinguishes this rendered stamp from
                        ' ordinary stamps.
                        stampAnnotation.IconName = "FreeText"
                        newForm.ha_annotation_indexid.Add(stampAnnotation.ID, stampAnnotation.ID)
                        newForm.PdfDocument1.Pages(page_num - 1).Annotations.Add(stampAnnotation)

                        ' The stamp's ID is the key for the original free-text object, font name
                        ' and font size, with the size stored as a string. This keeps the text
                        ' settings retrievable after only the image has gone onto the page.
                        newForm.ha_annotation.Add(stampAnnotation.ID, iViewerFreeText)
                        newForm.ha_fontname.Add(stampAnnotation.ID, font1)
                        newForm.ha_fontsize.Add(stampAnnotation.ID, CStr(font_size))

                        ' The GDI+ font, brush, graphics and bitmap are disposed once the
                        ' appearance has been assigned.
                        f1.Dispose()
                        f1 = Nothing
                        textBrush.Dispose()
                        g.Dispose()
                        g = Nothing
                        freeTextImage.Dispose()
                        freeTextImage = Nothing

                    ElseIf xtr.GetAttribute("Type") = "FreeTextx" Then
                        ' FreeTextx builds a native free-text annotation with a TrueType font
                        ' instead of an image. Its Contents are taken from stampAnnotation,
                        ' meaning the stamp built by the most recent FreeText, Stamp, Picture or
                        ' Video element, not from this element's text.
                        xtr.ReadAttributeValue()

                        Dim freeTextAnnot As PDFFreeTextAnnotation = New PDFFreeTextAnnotation()
                        freeTextAnnot.Author = xtr.GetAttribute("Author")
                        If xtr.GetAttribute("Color") <> "" Then
                            freeTextAnnot.Color = ColorToRGB(xtr.GetAttribute("Color"))
                        End If
                        freeTextAnnot.CreationDate = xtr.GetAttribute("CreationDate")
                        freeTextAnnot.Flags = xtr.GetAttribute("Flags")
                        freeTextAnnot.ModifiedDate = xtr.GetAttribute("ModifiedDate")
                        freeTextAnnot.Rotation = xtr.GetAttribute("Rotation")
                        freeTextAnnot.Subject = xtr.GetAttribute("Subject")
                        If xtr.GetAttribute("TextColor") <> "" Then
                            freeTextAnnot.TextColor = ColorToRGB(xtr.GetAttribute("TextColor"))
                        End If
                        ' Here the default font comes from the PRINT_FONT resource rather than a
                        ' fixed name. The default size is again 10.
                        Dim font1 As String = My.Resources.PRINT_FONT
                        Dim font_size As Integer = 10
                        If xtr.GetAttribute("FontName") <> "" Then
                            font1 = xtr.GetAttribute("FontName")
                        End If
                        If xtr.GetAttribute("FontSize") <> "" Then
                            font_size = CInt(xtr.GetAttribute("FontSize"))
                        End If
                        If xtr.GetAttribute("Border") <> "" Then
                            freeTextAnnot.BorderWidth = CInt(xtr.GetAttribute("Border"))
                        Else
                            freeTextAnnot.BorderWidth = 0
                        End If
                        If xtr.GetAttribute("BorderStyle") <> "" Then
                            freeTextAnnot.BorderStyle = xtr.GetAttribute("BorderStyle")
                        End If
                        If xtr.GetAttribute("BorderColor") <> "" Then
                            freeTextAnnot.BorderColor = ColorToRGB(xtr.GetAttribute("BorderColor"))
                        End If

                        freeTextAnnot.PDFRectangle = Common.convertXMLRECT(xtr)
                        freeTextAnnot.Contents = stampAnnotation.Contents

                        Dim font_name As Font = New Font(font1, font_size, FontStyle.Regular)
                        Dim truetypefont1 As TrueTypeFont = New TrueTypeFont(font_name, False, True)
                        freeTextAnnot.Font = truetypefont1

                        newForm.ha_annotation_indexid.Add(freeTextAnnot.ID, freeTextAnnot.ID)
                        newForm.PdfDocument1.Pages(page_num - 1).Annotations.Add(freeTextAnnot)

                        ' After the annotation is on the page, the font is assigned again inside a
                        ' BeginContentUpdate and EndContentUpdate pair on the page view.
                        newForm.PdfPageView1.BeginContentUpdate()
                        freeTextAnnot.Font = truetypefont1
                        newForm.PdfPageView1.EndContentUpdate()

                    ElseIf xtr.GetAttribute("Type") = "Stamp" Then
                        ' A Stamp is added here only when its icon is a standard one or its
                        ' IconName is one of the three custom names. Any other stamp waits for a
                        ' following telnoNorView_StampImage element, which supplies its image and
                        ' adds it.
                        Dim check1 As Boolean = False
                        xtr.ReadAttributeValue()
                        stampAnnotation = New PDFStampAnnotation()
                        stampAnnotation.Author = xtr.GetAttribute("Author")
                        If xtr.GetAttribute("Color") <> "" Then
                            stampAnnotation.Color = ColorToRGB(xtr.GetAttribute("Color"))
                        End If
                        stampAnnotation.CreationDate = xtr.GetAttribute("CreationDate")
                        stampAnnotation.Flags = xtr.GetAttribute("Flags")
                        stampAnnotation.Icon = xtr.GetAttribute("Icon")
                        stampAnnotation.IconName = xtr.GetAttribute("IconName")
                        ' The IconName is kept in both variables for that StampImage element. One
                        ' names the image file to write and the other restores IconName on the
                        ' stamp.
                        telnoNorStampName1 = stampAnnotation.IconName
                        telnoNorStampLanguage = stampAnnotation.IconName
                        ' The three custom stamp names take their appearance from the bundled
                        ' images and switch Icon to Unknown. IconName is then set again from the
                        ' attribute.
                        If stampAnnotation.IconName = "telnoNorStamp1" Then
                            stampAnnotation.Appearance = New PDFImageAppearance(My.Resources.custom_stamp1)
                            stampAnnotation.Icon = PDFStampAnnotationIcon.Unknown
                            stampAnnotation.IconName = xtr.GetAttribute("IconName")
                            check1 = True
                        ElseIf stampAnnotation.IconName = "telnoNorStamp2" Then
                            stampAnnotation.Appearance = New PDFImageAppearance(My.Resources.custom_stamp2)
                            stampAnnotation.Icon = PDFStampAnnotationIcon.Unknown
                            stampAnnotation.IconName = xtr.GetAttribute("IconName")
                            check1 = True
                        ElseIf stampAnnotation.IconName = "telnoNorStamp3" Then
                            stampAnnotation.Appearance = New PDFImageAppearance(My.Resources.custom_stamp3)
                            stampAnnotation.Icon = PDFStampAnnotationIcon.Unknown
                            stampAnnotation.IconName = xtr.GetAttribute("IconName")
                            check1 = True
                        End If
                        stampAnnotation.ModifiedDate = xtr.GetAttribute("ModifiedDate")
                        stampAnnotation.Opacity = xtr.GetAttribute("Opacity")
                        stampAnnotation.Rotation = xtr.GetAttribute("Rotation")
                        stampAnnotation.Subject = xtr.GetAttribute("Subject")

                        stampAnnotation.PDFRectangle = Common.convertXMLRECT(xtr)
                        stampAnnotation.Contents = xtr.ReadString()

                        If CInt(xtr.GetAttribute("Icon")) <> PDFStampAnnotationIcon.Unknown Or check1 = True Then
                            newForm.ha_annotation_indexid.Add(stampAnnotation.ID, stampAnnotation.ID)
                            newForm.PdfDocument1.Pages(page_num - 1).Annotations.Add(stampAnnotation)
                        End If


                    ElseIf xtr.GetAttribute("Type") = "Picture" Then
                        ' A Picture stamp is never added in this branch. The following
                        ' telnoNorView_PictureImage element writes its image, attaches the
                        ' appearance and adds it. telnoNorStampLanguage keeps the FileName
                        ' attribute for that step.
                        Dim check1 As Boolean = False
                        xtr.ReadAttributeValue()
                        stampAnnotation = New PDFStampAnnotation()
                        stampAnnotation.Author = xtr.GetAttribute("Author")
                        If xtr.GetAttribute("Color") <> "" Then
                            stampAnnotation.Color = ColorToRGB(xtr.GetAttribute("Color"))
                        End If
                        stampAnnotation.CreationDate = xtr.GetAttribute("CreationDate")
                        stampAnnotation.Flags = xtr.GetAttribute("Flags")
                        stampAnnotation.Icon = xtr.GetAttribute("Icon")
                        stampAnnotation.IconName = xtr.GetAttribute("IconName")
                        telnoNorStampName1 = stampAnnotation.IconName
                        telnoNorStampLanguage = xtr.GetAttribute("FileName")
                        stampAnnotation.ModifiedDate = xtr.GetAttribute("ModifiedDate")
                        stampAnnotation.Opacity = xtr.GetAttribute("Opacity")
                        stampAnnotation.Rotation = xtr.GetAttribute("Rotation")
                        stampAnnotation.Subject = xtr.GetAttribute("Subject")

                        stampAnnotation.PDFRectangle = Common.convertXMLRECT(xtr)
                        stampAnnotation.Contents = xtr.ReadString()

                    ElseIf xtr.GetAttribute("Type") = "Video" Then

                        ' A Video stamp is added at once with an empty image appearance.
                        Dim check1 As Boolean = False
                        xtr.ReadAttributeValue()
                        stampAnnotation = New PDFStampAnnotation()
                        Dim imageAppearance As PDFImageAppearance = New PDFImageAppearance()
                        stampAnnotation.Appearance = imageAppearance
                        stampAnnotation.Author = xtr.GetAttribute("Author")
                        If xtr.GetAttribute("Color") <> "" Then
                            stampAnnotation.Color = ColorToRGB(xtr.GetAttribute("Color"))
                        End If
                        stampAnnotation.CreationDate = xtr.GetAttribute("CreationDate")
                        stampAnnotation.Flags = xtr.GetAttribute("Flags")
                        stampAnnotation.Icon = xtr.GetAttribute("Icon")
                        stampAnnotation.IconName = xtr.GetAttribute("IconName")
                        telnoNorStampName1 = stampAnnotation.IconName
                        telnoNorStampLanguage = xtr.GetAttribute("FileName")
                        stampAnnotation.ModifiedDate = xtr.GetAttribute("ModifiedDate")
                        stampAnnotation.Opacity = xtr.GetAttribute("Opacity")
                        stampAnnotation.Rotation = xtr.GetAttribute("Rotation")
                        stampAnnotation.Subject = xtr.GetAttribute("Subject")
                        stampAnnotation.PDFRectangle = Common.convertXMLRECT(xtr)
                        stampAnnotation.Contents = xtr.ReadString()
                        newForm.ha_annotation_indexid.Add(stampAnnotation.ID, stampAnnotation.ID)
                        newForm.PdfDocument1.Pages(page_num - 1).Annotations.Add(stampAnnotation)

                        ' ha_annotation maps the stamp's ID to the screen-capture folder joined
                        ' with the FileName attribute as stored, without stripping any folder
                        ' part.
                        newForm.ha_annotation.Add(stampAnnotation.ID, g_screencapturepath + telnoNorStampLanguage)

                    ElseIf xtr.GetAttribute("Type") = "StrikeOut" Then
                        ' StrikeOut and Underline restore their quad points exactly as Highlight
                        ' does.
                        xtr.ReadAttributeValue()
                        Dim strikeOutAnnotation As PDFStrikeOutAnnotation = New PDFStrikeOutAnnotation()
                        strikeOutAnnotation.Author = xtr.GetAttribute("Author")
                        If xtr.GetAttribute("Color") <> "" Then
                            strikeOutAnnotation.Color = ColorToRGB(xtr.GetAttribute("Color"))
                        End If
                        strikeOutAnnotation.CreationDate = xtr.GetAttribute("CreationDate")
                        strikeOutAnnotation.Flags = xtr.GetAttribute("Flags")
                        strikeOutAnnotation.ModifiedDate = xtr.GetAttribute("ModifiedDate")
                        strikeOutAnnotation.Opacity = xtr.GetAttribute("Opacity")

                        Dim s As String = xtr.GetAttribute("QuadPoints")
                        Dim ws() As String = s.Split(","c)

                        ReDim q(ws.Length - 1)
                        For i As Integer = 0 To ws.Length - 1
                            q(i) = CDbl(ws(i))
                        Next
                        strikeOutAnnotation.QuadPoints = q
                        strikeOutAnnotation.Rotation = xtr.GetAttribute("Rotation")
                        strikeOutAnnotation.Subject = xtr.GetAttribute("Subject")

                        strikeOutAnnotation.PDFRectangle = Common.convertXMLRECT(xtr)
                        strikeOutAnnotation.Contents = xtr.ReadString()

                        newForm.ha_annotation_indexid.Add(strikeOutAnnotation.ID, strikeOutAnnotation.ID)
                        newForm.PdfDocument1.Pages(page_num - 1).Annotations.Add(strikeOutAnnotation)

                    ElseIf xtr.GetAttribute("Type") = "Underline" Then
                        xtr.ReadAttributeValue()
                        Dim underlineAnnotation As PDFUnderlineAnnotation = New PDFUnderlineAnnotation()
                        underlineAnnotation.Author = xtr.GetAttribute("Author")
                        If xtr.GetAttribute("Color") <> "" Then
                            underlineAnnotation.Color = ColorToRGB(xtr.GetAttribute("Color"))
                        End If
                        underlineAnnotation.CreationDate = xtr.GetAttribute("CreationDate")
                        underlineAnnotation.Flags = xtr.GetAttribute("Flags")
                        underlineAnnotation.ModifiedDate = xtr.GetAttribute("ModifiedDate")
                        underlineAnnotation.Opacity = xtr.GetAttribute("Opacity")

                        Dim s As String = xtr.GetAttribute("QuadPoints")
                        Dim ws() As String = s.Split(","c)

                        ReDim q(ws.Length - 1)
                        For i As Integer = 0 To ws.Length - 1
                            q(i) = CDbl(ws(i))
                        Next
                        underlineAnnotation.QuadPoints = q
                        underlineAnnotation.Rotation = xtr.GetAttribute("Rotation")
                        underlineAnnotation.Subject = xtr.GetAttribute("Subject")

                        underlineAnnotation.PDFRectangle = Common.convertXMLRECT(xtr)
                        underlineAnnotation.Contents = xtr.ReadString()

                        newForm.ha_annotation_indexid.Add(underlineAnnotation.ID, underlineAnnotation.ID)
                        newForm.PdfDocument1.Pages(page_num - 1).Annotations.Add(underlineAnnotation)

                    ElseIf xtr.GetAttribute("Type") = "Link" Then
                        xtr.ReadAttributeValue()
                        Dim link_annot1 As PDFLinkAnnotation = New PDFLinkAnnotation()

                        ' Action_Type 1 builds a jump to a page, converting the one-based
                        ' Action_Page to an index, so 5 targets Pages(4). Action_Type 3 builds a
                        ' URI action. Any other value leaves the link without an action.
                        If xtr.GetAttribute("Action_Type") = "1" Then
                            Dim goto_action1 As Actions.PDFGoToAction = New Actions.PDFGoToAction()
                            goto_action1.Destination = New PDFPageDestination()
                            Dim page_index As Integer = CInt(xtr.GetAttribute("Action_Page")) - 1
                            goto_action1.Destination.Page = newForm.PdfDocument1.Pages(page_index)
                            link_annot1.Action = goto_action1
                        End If
                        If xtr.GetAttribute("Action_Type") = "3" Then
                            Dim weblink_action1 As Actions.PDFUriAction = New Actions.PDFUriAction(xtr.GetAttribute("Action_URI"))
                            link_annot1.Action = weblink_action1
                        End If

                        link_annot1.Author = xtr.GetAttribute("Author")
                        ' BorderWidth is set only for a positive Border. Zero or less keeps the
                        ' library default.
                        If CDec(xtr.GetAttribute("Border")) > 0 Then
                            link_annot1.BorderWidth = xtr.GetAttribute("Border")
                        End If
                        If xtr.GetAttribute("Color") <> "" Then
                            link_annot1.Color = ColorToRGB(xtr.GetAttribute("Color"))
                        End If
                        link_annot1.CreationDate = xtr.GetAttribute("CreationDate")
                        link_annot1.Flags = xtr.GetAttribute("Flags")
                        link_annot1.ModifiedDate = xtr.GetAttribute("ModifiedDate")
                        link_annot1.Rotation = xtr.GetAttribute("Rotation")
                        link_annot1.PDFRectangle = Common.convertXMLRECT(xtr)

                        link_annot1.Contents = xtr.ReadString()

                        newForm.ha_annotation_indexid.Add(link_annot1.ID, link_annot1.ID)
                        newForm.PdfDocument1.Pages(page_num - 1).Annotations.Add(link_annot1)

                    ElseIf xtr.GetAttribute("Type") = "Ellipse" Then
                        xtr.ReadAttributeValue()
                        Dim ellipseAnnotation As PDFEllipseAnnotation = New PDFEllipseAnnotation()
                        ellipseAnnotation.Author = xtr.GetAttribute("Author")
                        ' For ellipses, Border maps to BorderWidth by implicit conversion of the
                        ' attribute string.
                        ellipseAnnotation.BorderWidth = xtr.GetAttribute("Border")
                        If xtr.GetAttribute("Color") <> "" Then
                            ellipseAnnotation.Color = ColorToRGB(xtr.GetAttribute("Color"))
                        End If
                        ellipseAnnotation.CreationDate = xtr.GetAttribute("CreationDate")
                        ellipseAnnotation.Flags = xtr.GetAttribute("Flags")
                        If xtr.GetAttribute("InteriorColor") <> "" Then
                            ellipseAnnotation.InteriorColor = ColorToRGB(xtr.GetAttribute("InteriorColor"))
                        End If
                        ellipseAnnotation.ModifiedDate = xtr.GetAttribute("ModifiedDate")
                        ellipseAnnotation.Opacity = xtr.GetAttribute("Opacity")
                        ellipseAnnotation.Rotation = xtr.GetAttribute("Rotation")
                        ellipseAnnotation.Subject = xtr.GetAttribute("Subject")
                        ellipseAnnotation.PDFRectangle = Common.convertXMLRECT(xtr)
                        ellipseAnnotation.Contents = xtr.ReadString()

                        newForm.ha_annotation_indexid.Add(ellipseAnnotation.ID, ellipseAnnotation.ID)
                        newForm.PdfDocument1.Pages(page_num - 1).Annotations.Add(ellipseAnnotation)

                    ElseIf xtr.GetAttribute("Type") = "Ink" Then
                        xtr.ReadAttributeValue()
                        Dim inkAnnotation As PDFInkAnnotation = New PDFInkAnnotation()
                        inkAnnotation.Author = xtr.GetAttribute("Author")
                        ' Ink uses Border as the stroke width.
                        inkAnnotation.InkWidth = xtr.GetAttribute("Border")
                        If xtr.GetAttribute("Color") <> "" Then
                            inkAnnotation.Color = ColorToRGB(xtr.GetAttribute("Color"))
                        End If
                        inkAnnotation.CreationDate = xtr.GetAttribute("CreationDate")
                        inkAnnotation.Flags = xtr.GetAttribute("Flags")
                        inkAnnotation.ModifiedDate = xtr.GetAttribute("ModifiedDate")
                        inkAnnotation.Opacity = xtr.GetAttribute("Opacity")
                        inkAnnotation.Rotation = xtr.GetAttribute("Rotation")
                        inkAnnotation.Subject = xtr.GetAttribute("Subject")
                        inkAnnotation.PDFRectangle = Common.convertXMLRECT(xtr)
                        ' Points holds strokes separated by semicolons, each stroke being
                        ' comma-separated coordinates. For example, "1,2,3,4;5,6" adds two
                        ' strokes, [1,2,3,4] and [5,6].
                        Dim s As String = xtr.GetAttribute("Points")
                        Dim gs() As String = s.Split(";"c)
                        For Each graph As String In gs
                            Dim p() As String = graph.Split(","c)
                            Dim ps(p.Length - 1) As Double
                            For i As Integer = 0 To p.Length - 1
                                ps(i) = CDbl(p(i))
                            Next
                            inkAnnotation.Points.Add(ps)
                        Next
                        inkAnnotation.Contents = xtr.ReadString()
                        newForm.ha_annotation_indexid.Add(inkAnnotation.ID, inkAnnotation.ID)
                        newForm.PdfDocument1.Pages(page_num - 1).Annotations.Add(inkAnnotation)

                    ElseIf xtr.GetAttribute("Type") = "FileAttachment" Then
                        ' A FileAttachment annotation is only built here. Its data and its
                        ' placement on the page come from the following
                        ' telnoNorView_AttachmentPage element.
                        xtr.ReadAttributeValue()
                        fileAttachmentAnnotation = New PDFFileAttachmentAnnotation()
                        fileAttachmentAnnotation.Author = xtr.GetAttribute("Author")
                        If xtr.GetAttribute("Color") <> "" Then
                            fileAttachmentAnnotation.Color = ColorToRGB(xtr.GetAttribute("Color"))
                        End If
                        fileAttachmentAnnotation.CreationDate = xtr.GetAttribute("CreationDate")
                        fileAttachmentAnnotation.Description = xtr.GetAttribute("Description")
                        fileAttachmentAnnotation.Flags = xtr.GetAttribute("Flags")
                        fileAttachmentAnnotation.Icon = xtr.GetAttribute("Icon")
                        fileAttachmentAnnotation.FileName = xtr.GetAttribute("FileName")
                        fileAttachmentAnnotation.ModifiedDate = xtr.GetAttribute("ModifiedDate")
                        fileAttachmentAnnotation.Opacity = xtr.GetAttribute("Opacity")
                        fileAttachmentAnnotation.Rotation = xtr.GetAttribute("Rotation")
                        fileAttachmentAnnotation.Subject = xtr.GetAttribute("Subject")
                        fileAttachmentAnnotation.PDFRectangle = Common.convertXMLRECT(xtr)
                        fileAttachmentAnnotation.Contents = xtr.ReadString()
                    End If
                    Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") + " telnoNorView_Annotation終了 ")
                End If


                ' The attachment's base64 text is decoded into Data, and the annotation built by
                ' the preceding FileAttachment element is registered and added.
                ' save_AnnotationInfo runs for the page at once, in addition to the call made when
                ' the page element closes.
                If xtr.Name = "telnoNorView_AttachmentPage" Then
                    Dim m_data() As Byte
                    m_data = System.Convert.FromBase64String(xtr.ReadString())
                    fileAttachmentAnnotation.Data = m_data
                    newForm.ha_annotation_indexid.Add(fileAttachmentAnnotation.ID, fileAttachmentAnnotation.ID)
                    newForm.PdfDocument1.Pages(page_num - 1).Annotations.Add(fileAttachmentAnnotation)
                    save_AnnotationInfo(page_num - 1, newForm)

                    ' Any file of the same name is deleted first, and the decoded bytes are then
                    ' written to the screen-capture folder under the file name part of FileName.
                    If IO.File.Exists(g_screencapturepath & Path.GetFileName(fileAttachmentAnnotation.FileName)) Then
                        File.Delete(g_screencapturepath & Path.GetFileName(fileAttachmentAnnotation.FileName))
                    End If

                    Dim fs_data As FileStream = New FileStream(g_screencapturepath + Path.GetFileName(fileAttachmentAnnotation.FileName), FileMode.Create, FileAccess.Write)
                    Dim BW As BinaryWriter = New BinaryWriter(fs_data)
                    BW.Write(m_data, 0, m_data.Length)
                    BW.Close()
                End If

                If xtr.Name = "telnoNorView_StampImage" Then
                    ' stampAnnotation.Appearance　から取得できないため xtr(XML)から取得
                    ' stampAnnotation.Appearance.Image 未定義エラーの回避
                    Dim m_data() As Byte
                    ' The stamp image is written under the file name part of the preceding Stamp
                    ' element's IconName. Any existing file of that name is replaced.
                    m_data = System.Convert.FromBase64String(xtr.ReadString())
                    Dim stampImagePath As String = g_screencapturepath & Path.GetFileName(telnoNorStampLanguage)
                    If IO.File.Exists(stampImagePath) Then
                        IO.File.Delete(stampImagePath)
                    End If

                    Dim fs_savedImage As FileStream = New FileStream(stampImagePath, FileMode.Create, FileAccess.Write)
                    Dim BW2 As BinaryWriter = New BinaryWriter(fs_savedImage)
                    BW2.Write(m_data, 0, m_data.Length)
                    BW2.Close()

                    ' Image.FromFile keeps the file open until Dispose. The appearance is built
                    ' from the image before it is disposed at the end of the block.
                    Dim image2 As Image = Image.FromFile(stampImagePath)
                    stampAnnotation.Appearance = New PDFImageAppearance(CType(image2, Bitmap))
                    ' IconName is restored from the preceding Stamp element before the stamp is
                    ' registered and added to the page.
                    stampAnnotation.IconName = telnoNorStampName1

                    newForm.ha_annotation_indexid.Add(stampAnnotation.ID, stampAnnotation.ID)
                    newForm.PdfDocument1.Pages(page_num - 1).Annotations.Add(stampAnnotation)

                    image2.Dispose()
                End If

                If xtr.Name = "telnoNorView_PictureImage" Then
                    Dim m_data() As Byte
                    ' The picture bytes are written under the file name part of the Picture
                    ' element's FileName attribute, replacing any existing file.
                    m_data = System.Convert.FromBase64String(xtr.ReadString())
                    Dim pictureImagePath As String = g_screencapturepath & Path.GetFileName(telnoNorStampLanguage)
                    If IO.File.Exists(pictureImagePath) Then
                        IO.File.Delete(pictureImagePath)
                    End If
                    Dim fs As FileStream = New FileStream(pictureImagePath, FileMode.Create, FileAccess.Write)
                    Dim BW As BinaryWriter = New BinaryWriter(fs)
                    BW.Write(m_data, 0, m_data.Length)
                    BW.Close()

                    Dim image2 As Image = Image.FromFile(pictureImagePath)
                    stampAnnotation.Appearance = New PDFImageAppearance(CType(image2, Bitmap))
                    ' Picture stamps always get IconName "Picture". ha_annotation maps their ID to
                    ' the written image path.
                    stampAnnotation.IconName = "Picture"

                    newForm.ha_annotation_indexid.Add(stampAnnotation.ID, stampAnnotation.ID)
                    newForm.PdfDocument1.Pages(page_num - 1).Annotations.Add(stampAnnotation)
                    newForm.ha_annotation.Add(stampAnnotation.ID, pictureImagePath)

                    image2.Dispose()
                End If

            End If
        End While
        xtr.Close()

        Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") + " 注釈処理完了 " + CStr(annotation_cnt))

        ' The notes box is filled from notes_text at the index given by the page view's
        ' PageNumber.
        newForm.RichTextBox1.Text = newForm.notes_text(newForm.PdfPageView1.PageNumber)
        Cursor.Current = Cursors.Default
        Return True
    End Function


End Class
