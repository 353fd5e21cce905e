' Handles clicks, moves and resizes of annotations in the PDF view of the window passed in as
' newForm, keeping that window's per-page table all_annotation in step with what the user drags.
' The move and resize handlers first find the annotation's stored entry by ID. They may then undo
' the change: for locked links, zero-size rectangles and fixed-size stamps. Otherwise they mark
' the document changed, optionally broadcast the old and new rectangles to other viewers, and
' finally overwrite the stored rectangle so the next event compares against it. FreeText stamps
' also have a separate object in ha_annotation that both handlers update, and on resize their
' image appearance is redrawn.
Imports System.Drawing.Imaging

Imports System.Data.OleDb
Imports System.Security.Cryptography

Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDF4NET
Imports O2S.Components.PDFRender4NET
Imports O2S.Components.PDFView4NET.Annotations
Imports ZedGraph
Imports System.Net
Imports System.Net.Mail

Imports System.Web.HttpUtility

Imports Xceed
Imports Xceed.FileSystem
Imports Xceed.Compression
Imports Xceed.Zip
Imports Xceed.Compression.Formats

Imports System.Drawing.Drawing2D
Imports DevComponents.DotNetBar


Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    ''' <summary>
    ''' Runs after the user drags an annotation. It compares the new rectangle with the stored one
    ''' to shift ink strokes, hold locked links in place, skip moves where the corner did not
    ''' change, and broadcast the move.
    ''' </summary>
    Public Sub AfterAnnotationMove(ByVal sender As Object, ByVal e As O2S.Components.PDFView4NET.AfterAnnotationMoveEventArgs, ByVal newForm As FormDocument)
        Dim currentPage As Integer
        Dim i As Integer
        Dim j As Integer

        Dim index_j As Integer

        ' currentPage starts as the viewed page. If no stored entry matches the ID, it stays that
        ' way and index_j stays 0, so everything below uses entry 0 of the viewed page.
        currentPage = newForm.PdfPageView1.PageNumber

        ' Every page is searched, not only the viewed one. Exit For leaves only the inner loop, so
        ' the outer loop keeps scanning, and a match on a later page replaces an earlier one.
        For i = 0 To newForm.PdfDocument1.PageCount - 1
            For j = 0 To newForm.all_annotation_cnt(i) - 1
                If e.Annotation.ID = newForm.all_annotation(i, j).ID Then
                    currentPage = i
                    index_j = j
                    Exit For
                End If
            Next
        Next

        ' Ink strokes are held as point arrays apart from the rectangle, so they are shifted by
        ' the same offset the rectangle moved.
        If e.Annotation.Type = PDFAnnotationType.PDFInkAnnotationType Then
            Dim ia As PDFInkAnnotation

            Dim x As Double
            Dim y As Double
            Dim q As Integer
            Dim r As Integer
            Dim g As Double()
            ia = e.Annotation
            ' This is the exact distance the rectangle moved. A stored LLX of 100 and a new LLX
            ' of 112.6 give x = 12.6, so every X in the strokes grows by 12.6.
            x = ia.PDFRectangle.LLX - newForm.all_annotation(currentPage, index_j).LLX
            ' Same for Y: a stored LLY of 200 and a new LLY of 190 give y = -10.
            y = ia.PDFRectangle.LLY - newForm.all_annotation(currentPage, index_j).LLY

            ' Each array holds flat coordinate pairs, with X at even indices and Y at odd ones.
            ' With x = 5 and y = -10, the array [10, 20, 30, 40] becomes [15, 10, 35, 30].
            For q = 0 To ia.Points.Count - 1
                g = ia.Points(q)
                For r = 0 To g.Length - 1
                    If r Mod 2 = 0 Then
                        g(r) = g(r) + x
                    Else
                        g(r) = g(r) + y
                    End If
                Next
            Next
        End If


        'PDFLinkAnnotation
        If e.Annotation.Type = PDFAnnotationType.PDFLinkAnnotationType Then
            ' A link in a document whose security manager forbids modification is put back where
            ' it was.
            Dim la As PDFLinkAnnotation = e.Annotation

            If Not (newForm.PdfDocument1.SecurityManager Is Nothing) Then
                If newForm.PdfDocument1.SecurityManager.AllowModifyDocument = False Then
                    ' Only links whose Author is empty are held in place. A link with any author
                    ' text moves normally even when modification is forbidden.
                    If la.Author = "" Then
                        la.PDFRectangle.LLX = newForm.all_annotation(currentPage, index_j).LLX
                        la.PDFRectangle.LLY = newForm.all_annotation(currentPage, index_j).LLY
                        la.PDFRectangle.URX = newForm.all_annotation(currentPage, index_j).URX
                        la.PDFRectangle.URY = newForm.all_annotation(currentPage, index_j).URY

                        ' Returning here skips the change mark, the broadcast and the stored-entry
                        ' update, so the stored rectangle remains the reference.
                        newForm.PdfPageView1.Refresh()
                        Return
                    End If
                End If
            End If
        End If

        ' If the lower-left corner is unchanged, nothing is recorded or sent. Both comparisons are
        ' always evaluated, because And does not short-circuit.
        If newForm.all_annotation(currentPage, index_j).LLX = e.Annotation.PDFRectangle.LLX And newForm.all_annotation(currentPage, index_j).LLY = e.Annotation.PDFRectangle.LLY Then
            Return

        End If

        ' ModifiedDate is set only for a move that passed every check above.
        e.Annotation.ModifiedDate = Now

        Call Document_Change(True, newForm)

        ' The broadcast needs both admin mode and the Sync button checked. The local table update
        ' after this block runs either way.
        If viewer_admin = True And ButtonItem_Sync.Checked = True Then

            Dim strMessage As String = ""


            ' Receivers read fields by position: username, type, old corners, new corners, width,
            ' height, page, subject, file name. The resize message differs from this one because
            ' it sends the stored Type and has no subject.
            strMessage = Common.setMessageString(strMessage, Common.EncodeBase64(g_username))

            strMessage = Common.setMessageString(strMessage, e.Annotation.Type)

            ' 기존 속성
            strMessage = Common.setMessageString(strMessage, newForm.all_annotation(currentPage, index_j).LLX)
            strMessage = Common.setMessageString(strMessage, newForm.all_annotation(currentPage, index_j).LLY)
            strMessage = Common.setMessageString(strMessage, newForm.all_annotation(currentPage, index_j).URX)
            strMessage = Common.setMessageString(strMessage, newForm.all_annotation(currentPage, index_j).URY)

            strMessage = Common.setMessageString(strMessage, e.Annotation.PDFRectangle.LLX)
            strMessage = Common.setMessageString(strMessage, e.Annotation.PDFRectangle.LLY)
            strMessage = Common.setMessageString(strMessage, e.Annotation.PDFRectangle.URX)
            strMessage = Common.setMessageString(strMessage, e.Annotation.PDFRectangle.URY)

            strMessage = Common.setMessageString(strMessage, e.Annotation.PDFRectangle.Width)
            strMessage = Common.setMessageString(strMessage, e.Annotation.PDFRectangle.Height)
            ' The page sent is the viewed page, which can differ from the currentPage found by the
            ' search.
            strMessage = Common.setMessageString(strMessage, newForm.PdfPageView1.PageNumber)
            strMessage = Common.setMessageString(strMessage, Common.EncodeBase64(newForm.all_annotation(currentPage, index_j).Subject))

            ' The file name is appended directly rather than through setMessageString. The
            ' separators that follow it come from the Chr(1) additions below.
            strMessage = strMessage + newForm.PdfFileName


            ' Line annotations also carry their endpoints. A start of (10, 20) and an end of (50,
            ' 60) add Chr(1) 10 Chr(1) 20 Chr(1) 50 Chr(1) 60.
            If e.Annotation.Type = PDFAnnotationType.PDFLineAnnotationType Then
                Dim la As PDFLineAnnotation
                la = e.Annotation

                strMessage = strMessage + Chr(1)
                strMessage = strMessage + CStr(la.StartPoint.X) + Chr(1)
                strMessage = strMessage + CStr(la.StartPoint.Y) + Chr(1)
                strMessage = strMessage + CStr(la.EndPoint.X) + Chr(1)
                strMessage = strMessage + CStr(la.EndPoint.Y)

            End If

            strMessage = strMessage + Chr(1)

            ' The index ID always comes last, after a Chr(1), whether or not endpoints were added.
            strMessage = strMessage + getIndexID(newForm, e.Annotation.ID)

            sendBroadcastMessage("annotation-move", strMessage)
        End If

        ' reset_Type 3 with reset_annotation records this annotation as the last one changed. The
        ' resize handler sets the same pair.
        newForm.reset_Type = 3
        newForm.reset_annotation = e.Annotation
        newForm.all_annotation(currentPage, index_j).annotation = e.Annotation
        ' These become the baseline for the next move: both the ink offset and the
        ' unchanged-corner check compare against them.
        newForm.all_annotation(currentPage, index_j).LLX = e.Annotation.PDFRectangle.LLX
        newForm.all_annotation(currentPage, index_j).LLY = e.Annotation.PDFRectangle.LLY
        newForm.all_annotation(currentPage, index_j).URX = e.Annotation.PDFRectangle.URX
        newForm.all_annotation(currentPage, index_j).URY = e.Annotation.PDFRectangle.URY
        newForm.all_annotation(currentPage, index_j).Width = e.Annotation.PDFRectangle.Width
        newForm.all_annotation(currentPage, index_j).Height = e.Annotation.PDFRectangle.Height

        ' FreeText stamps keep a separate object in ha_annotation keyed by annotation ID, and its
        ' rectangle follows the moved stamp.
        If (e.Annotation.Type) = PDFAnnotationType.PDFStampAnnotationType Then
            Dim sa As PDFStampAnnotation = e.Annotation

            If sa.IconName = "FreeText" Then
                Dim ut As iViewerPDFFreeTextAnnotation

                ut = newForm.ha_annotation(sa.ID)
                ut.PDFRectangle = sa.PDFRectangle

                newForm.ha_annotation(sa.ID) = ut
            End If
        End If
    End Sub

    ''' <summary>
    ''' Makes the clicked annotation the selection and clears any text selection, so later menu
    ''' actions work on this annotation.
    ''' </summary>
    Public Sub AnnotationClick(ByVal sender As Object, ByVal e As O2S.Components.PDFView4NET.AnnotationClickEventArgs, ByVal newForm As FormDocument)
        newForm.selected_annotation = e.Annotation
        newForm.selected_text = Nothing


        ' The document's context menu is attached to the page view on every click, and Delete is
        ' enabled for any annotation type.
        newForm.PdfPageView1.ContextMenuStrip = newForm.ContextMenuStrip1

        ButtonItem_Delete.Enabled = True


        'PDFInkAnnotation
        If e.Annotation.Type = PDFAnnotationType.PDFInkAnnotationType Then
            Dim ia As PDFInkAnnotation

            ia = e.Annotation


            ' Each type branch sets program_change and then clears it again, and sets the Preview
            ' menu visibility.
            program_change = True


            program_change = False

            newForm.ToolStripMenuItem_Preview.Visible = False
        End If

        'PDFHighlightAnnotation
        If (e.Annotation.Type) = PDFAnnotationType.PDFHighlightAnnotationType Then


            Dim additionAnnotation = CType(e.Annotation, PDFHighlightAnnotation)

            program_change = True

            program_change = False

            newForm.ToolStripMenuItem_Preview.Visible = False
        End If

        'PDFRectangleAnnotation
        If (e.Annotation.Type) = PDFAnnotationType.PDFRectangleAnnotationType Then


            Dim rectangleAnnotation = CType(e.Annotation, PDFRectangleAnnotation)

            program_change = True

            program_change = False

            newForm.ToolStripMenuItem_Preview.Visible = False
        End If

        'PDFEllipseAnnotation
        If (e.Annotation.Type) = PDFAnnotationType.PDFEllipseAnnotationType Then


            Dim ellipseAnnotation = CType(e.Annotation, PDFEllipseAnnotation)

            program_change = True

            program_change = False


            newForm.ToolStripMenuItem_Preview.Visible = False
        End If

        'PDFStrikeOutAnnotation
        If (e.Annotation.Type) = PDFAnnotationType.PDFStrikeOutAnnotationType Then


            Dim additionAnnotation = CType(e.Annotation, PDFStrikeOutAnnotation)

            program_change = True

            program_change = False


            newForm.ToolStripMenuItem_Preview.Visible = False
        End If

        'PDFUnderlineAnnotation
        If (e.Annotation.Type) = PDFAnnotationType.PDFUnderlineAnnotationType Then


            Dim additionAnnotation = CType(e.Annotation, PDFUnderlineAnnotation)

            program_change = True

            program_change = False


            newForm.ToolStripMenuItem_Preview.Visible = False
        End If

        'PDFLineAnnotation
        If (e.Annotation.Type) = PDFAnnotationType.PDFLineAnnotationType Then


            Dim additionAnnotation = CType(e.Annotation, PDFLineAnnotation)

            program_change = True

            program_change = False


            newForm.ToolStripMenuItem_Preview.Visible = False
        End If


        'PDFTextAnnotation
        If e.Annotation.Type = PDFAnnotationType.PDFTextAnnotationType Then
            Dim ta As PDFTextAnnotation

            ta = e.Annotation


            program_change = True

            program_change = False

            newForm.ToolStripMenuItem_Preview.Visible = False

        End If

        'PDFAttachment
        If e.Annotation.Type = PDFAnnotationType.PDFFileAttachmentAnnotationType Then
            Dim ta As PDFFileAttachmentAnnotation

            ta = e.Annotation


            program_change = True

            program_change = False

            ' Preview is shown only for file attachments. Each other listed type hides it, and
            ' types not listed here, such as stamps, leave it as it was.
            newForm.ToolStripMenuItem_Preview.Visible = True

        End If

        'PDFLink
        If e.Annotation.Type = PDFAnnotationType.PDFLinkAnnotationType Then
            Dim la As PDFLinkAnnotation

            la = e.Annotation


            program_change = True

            program_change = False

            newForm.ToolStripMenuItem_Preview.Visible = False

        End If
    End Sub

    ''' <summary>
    ''' Runs after the user resizes an annotation. Depending on the case, it undoes invalid or
    ''' locked resizes, redraws FreeText stamp images at the new size, broadcasts the change and
    ''' stores the new rectangle.
    ''' </summary>
    Public Sub AfterAnnotationResize(ByVal sender As Object, ByVal e As O2S.Components.PDFView4NET.AfterAnnotationResizeEventArgs, ByVal newForm As FormDocument)
        Dim i As Integer
        Dim index_i As Integer

        ' Unlike the move handler, only the viewed page is searched. If no entry matches, index_i
        ' stays 0 and entry 0 of that page serves as the stored copy.
        For i = 0 To newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber) - 1
            If e.Annotation.ID = newForm.all_annotation(newForm.PdfPageView1.PageNumber, i).ID Then
                index_i = i
                Exit For
            End If
        Next


        If e.Annotation.Type = PDFAnnotationType.PDFStampAnnotationType Then
            Dim sa As PDFStampAnnotation

            sa = e.Annotation

            ' Stamps named "telnoNorStamp..." keep a fixed 90 by 30 size anchored at the top-left
            ' corner. LLX 100 and URY 500 give URX 190 and LLY 470. Returning here records and
            ' sends nothing and leaves the stored copy unchanged.
            If sa.IconName.StartsWith("telnoNorStamp") Then
                e.Annotation.DisplayRectangle.Width = 90
                e.Annotation.DisplayRectangle.Height = 30
                e.Annotation.PDFRectangle.URX = e.Annotation.PDFRectangle.LLX + 90
                e.Annotation.PDFRectangle.LLY = e.Annotation.PDFRectangle.URY - 30

                e.Annotation.PDFRectangle.Width = 90
                e.Annotation.PDFRectangle.Height = 30

                ' Paging away and back shows the page again, so the stamp is drawn at its reset
                ' size before it is reselected.
                If newForm.PdfPageView1.PageNumber < newForm.PdfDocument1.PageCount - 1 Then
                    newForm.PdfPageView1.GoToNextPage()
                    newForm.PdfPageView1.GoToPrevPage()
                Else
                    newForm.PdfPageView1.GoToPrevPage()
                    newForm.PdfPageView1.GoToNextPage()
                End If

                newForm.PdfPageView1.SelectAnnotation(e.Annotation)

                Return
            End If
        End If

        ' A resize giving zero or negative width or height is undone by copying back the stored
        ' corners and size. Nothing is recorded or sent.
        If e.Annotation.PDFRectangle.Width <= 0 Or e.Annotation.PDFRectangle.Height <= 0 Then
            e.Annotation.PDFRectangle.LLX = newForm.all_annotation(newForm.PdfPageView1.PageNumber, index_i).LLX
            e.Annotation.PDFRectangle.LLY = newForm.all_annotation(newForm.PdfPageView1.PageNumber, index_i).LLY
            e.Annotation.PDFRectangle.URX = newForm.all_annotation(newForm.PdfPageView1.PageNumber, index_i).URX
            e.Annotation.PDFRectangle.URY = newForm.all_annotation(newForm.PdfPageView1.PageNumber, index_i).URY

            e.Annotation.PDFRectangle.Width = newForm.all_annotation(newForm.PdfPageView1.PageNumber, index_i).Width
            e.Annotation.PDFRectangle.Height = newForm.all_annotation(newForm.PdfPageView1.PageNumber, index_i).Height

            newForm.PdfPageView1.Refresh()

            ' The restored annotation is selected again after the refresh.
            newForm.PdfPageView1.SelectAnnotation(e.Annotation)

            Return
        End If


        'PDFLinkAnnotation
        If e.Annotation.Type = PDFAnnotationType.PDFLinkAnnotationType Then
            Dim la As PDFLinkAnnotation = e.Annotation

            If Not (newForm.PdfDocument1.SecurityManager Is Nothing) Then
                If newForm.PdfDocument1.SecurityManager.AllowModifyDocument = False Then

                    If la.Author = "" Then
                        ' For a locked link, the stored corners and size are restored here.
                        la.PDFRectangle.LLX = newForm.all_annotation(newForm.PdfPageView1.PageNumber, index_i).LLX
                        la.PDFRectangle.LLY = newForm.all_annotation(newForm.PdfPageView1.PageNumber, index_i).LLY
                        la.PDFRectangle.URX = newForm.all_annotation(newForm.PdfPageView1.PageNumber, index_i).URX
                        la.PDFRectangle.URY = newForm.all_annotation(newForm.PdfPageView1.PageNumber, index_i).URY
                        la.PDFRectangle.Width = newForm.all_annotation(newForm.PdfPageView1.PageNumber, index_i).Width
                        la.PDFRectangle.Height = newForm.all_annotation(newForm.PdfPageView1.PageNumber, index_i).Height

                        newForm.PdfPageView1.Refresh()

                        Return
                    End If
                End If
            End If
        End If

        If e.Annotation.Type = PDFAnnotationType.PDFStampAnnotationType Then
            Dim sa As PDFStampAnnotation = e.Annotation
            ' FreeText stamps are drawn as an image appearance, so a new bitmap is rendered at the
            ' new size and replaces the old one.
            If sa.IconName = "FreeText" Then
                Dim width As Integer
                Dim height As Integer
                Dim pdfutn As iViewerPDFFreeTextAnnotation
                Dim rotation As Integer

                pdfutn = newForm.ha_annotation(sa.ID)
                rotation = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Rotation
                ' The bitmap's pixel size is the PDF size divided by 0.7, so a 70 by 35 rectangle
                ' gives 100 by 50. For any rotation other than 0 or 180 the two are swapped,
                ' giving 50 by 100. Assigning the Double to an Integer rounds to a whole number.
                If rotation = 0 Or rotation = 180 Then
                    width = sa.PDFRectangle.Width / 0.7
                    height = sa.PDFRectangle.Height / 0.7

                Else
                    height = sa.PDFRectangle.Width / 0.7
                    width = sa.PDFRectangle.Height / 0.7
                End If

                Dim ia As New PDFImageAppearance
                Dim oldRect As RectangleF
                Dim TextRect As Rectangle
                Dim image As System.Drawing.Image
                Dim grfx As System.Drawing.Graphics
                Dim mbrush As System.Drawing.Brush
                Dim fontname As String
                Dim fontsize As Integer
                Dim mfont As System.Drawing.Font


                oldRect = New RectangleF
                oldRect.X = sa.PDFRectangle.LLX
                oldRect.Y = sa.PDFRectangle.LLY
                oldRect.Width = sa.PDFRectangle.Width
                oldRect.Height = sa.PDFRectangle.Height

                ' The text is inset by the border width on each side. A border of 2 in a 100 by 50
                ' bitmap puts the text at (2, 2) with a size of 96 by 46.
                TextRect = New Rectangle
                TextRect.X = pdfutn.BorderWidth
                TextRect.Y = pdfutn.BorderWidth
                TextRect.Width = width - CInt(pdfutn.BorderWidth) * 2
                TextRect.Height = height - CInt(pdfutn.BorderWidth) * 2


                image = New System.Drawing.Bitmap(width, height)
                grfx = System.Drawing.Graphics.FromImage(image)
                mbrush = New SolidBrush(Common.convertPDFRgbColorToColor(pdfutn.TextColor))

                ' The font name and size come from tables keyed by annotation ID, so the redraw
                ' uses the font stored for this stamp.
                fontname = newForm.ha_fontname((sa.ID))
                fontsize = newForm.ha_fontsize((sa.ID))

                mfont = New System.Drawing.Font(fontname, fontsize, System.Drawing.FontStyle.Regular)

                ' The background is filled only when a fill Color is set; otherwise the new bitmap
                ' keeps its default transparent pixels.
                If Not pdfutn.Color Is Nothing Then
                    Dim rectColor As System.Drawing.Brush
                    rectColor = New SolidBrush(Common.convertPDFRgbColorToColor(pdfutn.Color))

                    grfx.FillRectangle(rectColor, 0, 0, width, height)
                    rectColor.Dispose()
                End If

                grfx.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
                grfx.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias

                ' The text is drawn before the border, so the border lies on top wherever they
                ' overlap.
                grfx.DrawString(sa.Contents, mfont, mbrush, TextRect)

                ' A border is drawn only for a positive width, using the same inset rectangle as
                ' the text.
                If (pdfutn.BorderWidth > 0) Then
                    Dim lineColor As System.Drawing.Color
                    lineColor = System.Drawing.Color.Black
                    If Not pdfutn Is Nothing Then
                        lineColor = Common.convertPDFRgbColorToColor(pdfutn.BorderColor)
                    End If
                    Dim linePen = New System.Drawing.Pen(lineColor, CInt(pdfutn.BorderWidth))

                    grfx.DrawRectangle(linePen, CInt(pdfutn.BorderWidth), CInt(pdfutn.BorderWidth), width - CInt(pdfutn.BorderWidth) * 2, height - CInt(pdfutn.BorderWidth) * 2)
                    linePen.Dispose()
                End If

                grfx.Dispose()
                mbrush.Dispose()
                mfont.Dispose()

                ia.Image = image

                newForm.PdfPageView1.BeginContentUpdate()
                sa.Appearance = ia
                ' IconName is set back to FreeText with the new appearance, so the FreeText checks
                ' in both handlers keep matching this stamp.
                sa.IconName = "FreeText"
                newForm.PdfPageView1.EndContentUpdate()

                ' The stored FreeText object takes the resized rectangle and is written back under
                ' the same ID.
                pdfutn.PDFRectangle = sa.PDFRectangle

                newForm.ha_annotation(sa.ID) = pdfutn


            End If

        End If

        ' ModifiedDate and the change mark are reached only when none of the undo paths above
        ' returned.
        e.Annotation.ModifiedDate = Now

        Call Document_Change(True, newForm)

        If viewer_admin = True And ButtonItem_Sync.Checked = True Then
            Dim strMessage As String = ""


            strMessage = Common.setMessageString(strMessage, Common.EncodeBase64(g_username))

            ' The type here comes from the stored entry, not from the live annotation as in the
            ' move message.
            strMessage = Common.setMessageString(strMessage, newForm.all_annotation(newForm.PdfPageView1.PageNumber, index_i).Type)

            ' 기존 속성
            strMessage = Common.setMessageString(strMessage, newForm.all_annotation(newForm.PdfPageView1.PageNumber, index_i).LLX)
            strMessage = Common.setMessageString(strMessage, newForm.all_annotation(newForm.PdfPageView1.PageNumber, index_i).LLY)
            strMessage = Common.setMessageString(strMessage, newForm.all_annotation(newForm.PdfPageView1.PageNumber, index_i).URX)
            strMessage = Common.setMessageString(strMessage, newForm.all_annotation(newForm.PdfPageView1.PageNumber, index_i).URY)

            strMessage = Common.setMessageString(strMessage, e.Annotation.PDFRectangle.LLX)
            strMessage = Common.setMessageString(strMessage, e.Annotation.PDFRectangle.LLY)
            strMessage = Common.setMessageString(strMessage, e.Annotation.PDFRectangle.URX)
            strMessage = Common.setMessageString(strMessage, e.Annotation.PDFRectangle.URY)

            strMessage = Common.setMessageString(strMessage, e.Annotation.PDFRectangle.Width)
            strMessage = Common.setMessageString(strMessage, e.Annotation.PDFRectangle.Height)

            ' Unlike the move message, no subject follows the page number before the file name.
            strMessage = Common.setMessageString(strMessage, newForm.PdfPageView1.PageNumber)

            strMessage = strMessage + newForm.PdfFileName

            ' Line endpoints are appended in the same Chr(1)-separated layout as in the move
            ' message.
            If e.Annotation.Type = PDFAnnotationType.PDFLineAnnotationType Then

                Dim la As PDFLineAnnotation
                la = e.Annotation


                strMessage = strMessage + Chr(1)
                strMessage = strMessage + CStr(la.StartPoint.X) + Chr(1)
                strMessage = strMessage + CStr(la.StartPoint.Y) + Chr(1)
                strMessage = strMessage + CStr(la.EndPoint.X) + Chr(1)
                strMessage = strMessage + CStr(la.EndPoint.Y)

            End If

            strMessage = strMessage + Chr(1)

            strMessage = strMessage + getIndexID(newForm, e.Annotation.ID)

            ' Sent under "annotation-resize", so receivers can tell it apart from the move message
            ' and its different field layout.
            sendBroadcastMessage("annotation-resize", strMessage)
        End If

        ' The stored rectangle becomes the fallback for the next zero-size undo and the old values
        ' in the next broadcast.
        newForm.reset_Type = 3
        newForm.reset_annotation = e.Annotation
        newForm.all_annotation(newForm.PdfPageView1.PageNumber, index_i).annotation = e.Annotation
        newForm.all_annotation(newForm.PdfPageView1.PageNumber, index_i).LLX = e.Annotation.PDFRectangle.LLX
        newForm.all_annotation(newForm.PdfPageView1.PageNumber, index_i).LLY = e.Annotation.PDFRectangle.LLY
        newForm.all_annotation(newForm.PdfPageView1.PageNumber, index_i).URX = e.Annotation.PDFRectangle.URX
        newForm.all_annotation(newForm.PdfPageView1.PageNumber, index_i).URY = e.Annotation.PDFRectangle.URY
        newForm.all_annotation(newForm.PdfPageView1.PageNumber, index_i).Width = e.Annotation.PDFRectangle.Width
        newForm.all_annotation(newForm.PdfPageView1.PageNumber, index_i).Height = e.Annotation.PDFRectangle.Height
    End Sub

End Class
