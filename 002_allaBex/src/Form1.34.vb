' Handles a mouse release on a document's page view and picks one action from global mode flags,
' tested in a fixed order. Pointer mode places a pointing image and can broadcast its page
' position. Free-text and g_fusenmode modes size the text box started at mouse down, and picture
' and video modes add a stamp annotation at the mouse-down point and record it. Brush mode
' serializes the stroke just drawn. Every branch reads state left on newForm by the mouse-down
' handling, and a branch only broadcasts when viewer_admin is true and the sync button is checked.
Imports System.Windows.Forms
Imports System.Media
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDFView4NET.Interactive
Imports O2S.Components.PDFView4NET.Annotations
Imports O2S.Components.PDFView4NET.Plugins
Imports O2S.Components.PDFRender4NET
Imports System.IO
Imports System.Xml.XPath
Imports Microsoft.Win32
Imports EventSource4Net
Imports DevComponents.DotNetBar.Controls
Imports DevComponents.AdvTree
Imports Xceed.Zip
Imports Xceed.FileSystem
Imports Xceed.Compression
Imports VideoGrabberNET

Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    ''' <summary>
    ''' newForm is the document form whose page view raised the event. Pointer mode is tested first
    ''' and exits early, and after that only the first matching ElseIf branch runs.
    ''' </summary>
    Public Sub PDFViewMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs, _
                       ByVal newForm As FormDocument)

        ' The shared mouse-down flag is cleared before any branch, so it is reset on every path,
        ' including the early exits.
        msg_mousedown = False

        If g_pointermode = True Then
            ' The pointer image is created once per document form and added to the page view;
            ' later releases only move it.
            If newForm.pointerimg Is Nothing Then
                newForm.pointerimg = New System.Windows.Forms.PictureBox
                newForm.pointerimg.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
                newForm.pointerimg.Image = My.Resources.Pointing
                newForm.pointerimg.Width = 43
                newForm.pointerimg.Height = 50
                newForm.pointerimg.BackColor = Color.Transparent
                newForm.PdfPageView1.Controls.Add(newForm.pointerimg)
            End If
            ' The image sits 19 pixels left of the release point, and the broadcast point below
            ' uses the same offset so the local and remote pointers match.
            newForm.pointerimg.Left = e.X - 19
            newForm.pointerimg.Top = e.Y

            'send pointer info
            Dim sc_point As New System.Drawing.Point
            sc_point.X = e.X - 19
            sc_point.Y = e.Y
            ' The screen point depends on zoom and scroll, so it is converted to page coordinates
            ' before it is sent.
            Dim p As PDFPoint = newForm.PdfPageView1.ConvertScreenPointToPDFPoint(sc_point)

            Dim need_send As Boolean = viewer_admin And Me.ButtonItem_Sync.Checked
            If need_send = True Then
                Dim txt As String = ""
                ' At rotation 0 or 180, X is sent as is and Y is flipped against the page height;
                ' at other rotations X and Y are swapped with no flip. For example, with a page
                ' height of 792, point (100, 700) at rotation 0 is sent as "100,92".
                If newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Rotation = 0 Or _
                    newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Rotation = 180 Then
                    txt &= p.X
                    txt += ","
                    txt &= newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Height - p.Y
                Else
                    txt &= p.Y
                    txt += ","
                    txt &= p.X
                End If
                ' The message is comma separated: the two coordinates, then the page number, then
                ' the document file name.
                txt += ","
                txt &= newForm.PdfPageView1.PageNumber
                txt += ","
                txt += newForm.PdfFileName

                If need_send = True Then
                    sendBroadcastMessage("control-pointer-set", txt)
                    LabelItem_Status.Text = My.Resources.MSG_SENT_POINTER
                End If
            End If

            ' Pointer mode leaves here, so none of the other mode branches run in the same
            ' release.
            Exit Sub

        End If

        ' This branch only runs when a text box was started (lbl_flag set and txtlbl present). The
        ' box is sized from its top-left corner to the release point.
        If g_freetextmode = True And newForm.lbl_flag = True And newForm.txtlbl Is Nothing = False Then
            newForm.txtlbl.Width = e.X - newForm.txtlbl.Left
            newForm.txtlbl.Height = e.Y - newForm.txtlbl.Top
            newForm.lbl_flag = False

            ' A click with no drag (width and height both zero) drops the box. Its handlers are
            ' detached before disposal, and the method exits without changing the tool mode.
            If newForm.txtlbl.Width = 0 And newForm.txtlbl.Height = 0 Then
                RemoveHandler newForm.txtlbl.LostFocus, AddressOf newForm.TextBox_LostFocus
                RemoveHandler newForm.txtlbl.KeyDown, AddressOf newForm.TextBox_KeyDown
                newForm.PdfPageView1.Cursor = Cursors.Default
                newForm.PdfPageView1.Controls.Remove(newForm.txtlbl)
                newForm.txtlbl.Dispose()
                newForm.txtlbl = Nothing
                Exit Sub
            End If

            ' The tool goes back to select-text mode when FA_InsertFalg is set or the repeat
            ' switch is off; otherwise it stays ready for another insert. The flag is cleared so
            ' it affects only this one insert.
            If newForm.FA_InsertFalg = True Or GetSwitchButton_Repeate() = False Then

                resetButtonItem()

                ButtonItem_EditHand.Checked = True
                ButtonItem_EditHand2.Checked = True
                newForm.PdfPageView1.WorkMode = UserInteractiveWorkMode.SelectText
                newForm.PdfPageView1.Cursor = Cursors.Arrow

                newForm.FA_InsertFalg = False
            End If

            newForm.PdfPageView1.Cursor = Cursors.Default
            ' Focus goes to the new box so typing can start at once.
            newForm.txtlbl.Focus()

            LabelItem_Status.Text = My.Resources.MSG_INPUT_ESC

        ElseIf g_picturemode = True Then

            newForm.PdfPageView1.Cursor = Cursors.WaitCursor

            Dim img As System.Drawing.Image
            ' Image.FromFile keeps the file open until the image is disposed, which is why each
            ' re-save below disposes the image before reloading the new copy.
            img = System.Drawing.Image.FromFile(pic_filename)

            ' BMP files are converted to PNG in the capture folder. The converted copy is then
            ' loaded, and kept as the picture's file, in place of the original.
            If IO.Path.GetExtension(pic_filename).ToLower = ".bmp" Then
                img.Save(g_screencapturepath + IO.Path.GetFileNameWithoutExtension(pic_filename) + ".png", System.Drawing.Imaging.ImageFormat.Png)
                img.Dispose()
                pic_filename = g_screencapturepath + IO.Path.GetFileNameWithoutExtension(pic_filename) + ".png"
                img = System.Drawing.Image.FromFile(g_screencapturepath + IO.Path.GetFileName(pic_filename))
            Else
                ' The extension is lower-cased, and if it changed (e.g. "photo.JPG"), the image is
                ' re-saved as "photo.jpg" in the capture folder and reloaded from there.
                ' pic_filename then points to that copy.
                Dim new_extension As String = IO.Path.GetExtension(pic_filename).ToLower
                If IO.Path.GetExtension(pic_filename) <> new_extension Then
                    img.Save(g_screencapturepath + IO.Path.GetFileNameWithoutExtension(pic_filename) + new_extension)
                    img.Dispose()
                    pic_filename = g_screencapturepath + IO.Path.GetFileNameWithoutExtension(pic_filename) + new_extension
                    img = System.Drawing.Image.FromFile(g_screencapturepath + IO.Path.GetFileName(pic_filename))
                End If

            End If


            ' The page rotation is copied onto the stamp so it turns with the page.
            Dim rotation As Integer = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Rotation
            'create annotation
            Dim annotation As New PDFStampAnnotation()
            Dim ia As New PDFImageAppearance()
            ia.Image = img
            annotation.Appearance = ia

            'set annotation title (author)
            annotation.Author = g_iesUserName

            annotation.Contents = My.Resources.TEXT_PICTURE

            ' The subject is the label plus one more than the page's current annotation count,
            ' e.g. suffix 3 when two annotations exist; it is not checked for uniqueness.
            annotation.Subject = My.Resources.TEXT_PICTURE + CStr(newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations().Count + 1)

            'set annotation icon type
            annotation.Icon = PDFStampAnnotationIcon.Custom

            annotation.IconName = "Picture"

            annotation.Rotation = rotation

            'set annotation location
            Dim annotationLocation As PDFRectangle = New PDFRectangle
            ' The stamp is placed at the mouse-down position at the image's pixel size, then
            ' converted to page units; the release point is not used.
            Dim annotationScreenLocation As New Rectangle(0, 0, 0, 0)
            annotationScreenLocation.Y = newForm.mouse_down_y

            annotationScreenLocation.X = newForm.mouse_down_x
            annotationScreenLocation.Width = img.Width
            annotationScreenLocation.Height = img.Height

            annotation.PDFRectangle = newForm.PdfPageView1.ConvertScreenRectangleToPDFRectangle(annotationScreenLocation)

            newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations().Add(annotation)
            Document_Change(True, newForm)
            ' The annotation ID is mapped to the picture's file path after the document is marked
            ' as changed.
            newForm.ha_annotation.Add(annotation.ID, pic_filename)
            img.Dispose()

            ' The comment list is a virtual list, so its size grows by the number of entries
            ' save_AnnotationInfo adds for this page, measured as the count after minus the count
            ' before.
            Dim olditem_cnt As Integer = newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber)
            save_AnnotationInfo(newForm.PdfPageView1.PageNumber, newForm)
            If frmCommentList Is Nothing = False Then
                With frmCommentList.ListViewEx_Annotation
                    .VirtualListSize = .VirtualListSize + (newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber) - olditem_cnt)
                End With

            End If


            ' The new stamp is selected and the view goes back to select-text, so the next click
            ' does not place another one.
            newForm.PdfPageView1.SelectAnnotation(annotation)
            newForm.selected_annotation = annotation

            newForm.PdfPageView1.WorkMode = UserInteractiveWorkMode.SelectText
            newForm.PdfPageView1.Cursor = Cursors.Arrow

            Dim need_send As Boolean = viewer_admin And Me.ButtonItem_Sync.Checked
            If need_send = True Then
                'First upload the file to media/data
                Dim n_filename As String = uploadFileToServer(pic_filename)
                If n_filename <> "" Then

                    Dim comment As String = ""
                    'set the information of annotation
                    comment = setMessageString(comment, EncodeBase64(annotation.Author))
                    comment = setMessageString(comment, Common.ColorToHext(annotation.Color))
                    comment = setMessageString(comment, CStr(annotation.CreationDate))
                    comment = setMessageString(comment, CStr(annotation.Flags))
                    comment = setMessageString(comment, annotation.Icon)
                    comment = setMessageString(comment, annotation.IconName)
                    comment = setMessageString(comment, CStr(annotation.ModifiedDate))
                    comment = setMessageString(comment, annotation.Opacity)
                    comment = setMessageString(comment, annotation.Rotation)
                    comment = setMessageString(comment, EncodeBase64(CStr(annotation.Subject)))

                    comment = comment + convertRECTString(annotation.PDFRectangle)

                    'set the content
                    comment = setMessageString(comment, EncodeBase64(annotation.Contents))

                    ' The tail fields are joined with Chr(1): document file name, page number, the
                    ' name returned by the upload, then the local file name, with no trailing
                    ' separator.
                    comment += newForm.PdfFileName & Chr(1)
                    comment += newForm.PdfPageView1.PageNumber & Chr(1)
                    comment += n_filename & Chr(1)
                    comment += IO.Path.GetFileName(pic_filename)
                    sendBroadcastMessage("annotation-picture", comment)
                    LabelItem_Status.Text = My.Resources.MSG_SENT_PICTURE
                End If
            End If
            newForm.PdfPageView1.Cursor = Cursors.Default
            ' Picture mode places one picture per activation, because the flag is cleared here.
            g_picturemode = False

        ElseIf g_videomode = True Then

            ' The video stamp uses an image appearance with no image set and a fixed 320 by 240
            ' pixel box at the mouse-down point.
            newForm.PdfPageView1.Cursor = Cursors.WaitCursor
            'create annotation
            Dim annotation As New PDFStampAnnotation()
            Dim ia As New PDFImageAppearance()
            annotation.Appearance = ia

            'set annotation title (author)
            annotation.Author = g_iesUserName

            annotation.Contents = My.Resources.TEXT_VIDEOFILE

            annotation.Subject = My.Resources.TEXT_VIDEOFILE + CStr(newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations().Count + 1)

            'set annotation icon type
            annotation.Icon = PDFStampAnnotationIcon.Custom

            annotation.IconName = "VideoFile"

            'set annotation location
            Dim annotationLocation As New PDFRectangle()
            Dim annotationScreenLocation As New Rectangle(0, 0, 0, 0)
            annotationScreenLocation.Y = newForm.mouse_down_y

            annotationScreenLocation.X = newForm.mouse_down_x
            annotationScreenLocation.Width = 320
            annotationScreenLocation.Height = 240

            annotation.PDFRectangle = newForm.PdfPageView1.ConvertScreenRectangleToPDFRectangle(annotationScreenLocation)

            newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations().Add(annotation)
            Document_Change(True, newForm)
            ' The annotation ID is mapped to the video file path, just as pictures are mapped to
            ' theirs.
            newForm.ha_annotation.Add(annotation.ID, video_filename)

            Dim olditem_cnt As Integer = newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber)
            save_AnnotationInfo(newForm.PdfPageView1.PageNumber, newForm)
            If frmCommentList Is Nothing = False Then
                With frmCommentList.ListViewEx_Annotation
                    .VirtualListSize = .VirtualListSize + (newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber) - olditem_cnt)
                End With

            End If

            newForm.PdfPageView1.SelectAnnotation(annotation)
            newForm.selected_annotation = annotation

            newForm.PdfPageView1.WorkMode = UserInteractiveWorkMode.SelectText
            newForm.PdfPageView1.Cursor = Cursors.Arrow

            'add file to attachment
            Dim fi As New FileStream(video_filename, _
                          FileMode.Open, FileAccess.Read, FileShare.Read)
            ' The buffer is sized from the stream length, e.g. a 5,000,000-byte file gives indices
            ' 0 to 4,999,999. It is filled with one Read call, and the whole video is then
            ' embedded as a file attachment.
            Dim data(fi.Length - 1) As Byte

            fi.Read(data, 0, data.Length)
            fi.Close()

            'Now, you can create a file attachment and assign the data to it :

            Dim fa As New PDFFileAttachment()
            fa.Data = data
            fa.Description = My.Resources.TEXT_VIDEOFILE
            fa.FileName = IO.Path.GetFileName(video_filename)

            newForm.PdfDocument1.FileAttachments.Add(fa)
            ' The document is marked as changed a second time after the attachment is added.
            Document_Change(True, newForm)


            Dim need_send As Boolean = viewer_admin And Me.ButtonItem_Sync.Checked
            If need_send = True Then
                'First upload the file to media/data
                Dim n_filename As String = uploadFileToServer(video_filename)
                If n_filename <> "" Then

                    Dim comment As String = ""
                    'set the information of annotation
                    comment = setMessageString(comment, EncodeBase64(annotation.Author))
                    comment = setMessageString(comment, Common.ColorToHext(annotation.Color))
                    comment = setMessageString(comment, CStr(annotation.CreationDate))
                    comment = setMessageString(comment, CStr(annotation.Flags))
                    comment = setMessageString(comment, annotation.Icon)
                    comment = setMessageString(comment, annotation.IconName)
                    comment = setMessageString(comment, CStr(annotation.ModifiedDate))
                    comment = setMessageString(comment, annotation.Opacity)
                    comment = setMessageString(comment, annotation.Rotation)
                    comment = setMessageString(comment, EncodeBase64(CStr(annotation.Subject)))

                    comment = comment + convertRECTString(annotation.PDFRectangle)

                    'set the content
                    comment = setMessageString(comment, EncodeBase64(annotation.Contents))

                    comment += newForm.PdfFileName & Chr(1)
                    comment += newForm.PdfPageView1.PageNumber & Chr(1)
                    comment += n_filename & Chr(1)
                    comment += IO.Path.GetFileName(video_filename)
                    ' The message has the same layout as the picture message and differs only in
                    ' its event name.
                    sendBroadcastMessage("annotation-video", comment)
                    LabelItem_Status.Text = My.Resources.MSG_SENT_VIDEOFILE
                End If
            End If
            newForm.PdfPageView1.Cursor = Cursors.Default
            ' Like picture mode, video mode handles a single placement before its flag is cleared.
            g_videomode = False

        ElseIf g_fusenmode = True And newForm.lbl_flag = True Then

            ' This branch sizes and keeps or drops the text box exactly as the free-text branch
            ' does, but it tests only lbl_flag and not whether txtlbl exists.
            newForm.txtlbl.Width = e.X - newForm.txtlbl.Left
            newForm.txtlbl.Height = e.Y - newForm.txtlbl.Top
            newForm.lbl_flag = False

            If newForm.txtlbl.Width = 0 And newForm.txtlbl.Height = 0 Then
                RemoveHandler newForm.txtlbl.LostFocus, AddressOf newForm.TextBox_LostFocus
                RemoveHandler newForm.txtlbl.KeyDown, AddressOf newForm.TextBox_KeyDown
                newForm.PdfPageView1.Cursor = Cursors.Default
                newForm.PdfPageView1.Controls.Remove(newForm.txtlbl)
                newForm.txtlbl.Dispose()
                newForm.txtlbl = Nothing
                Exit Sub
            End If

            If newForm.FA_InsertFalg = True Or GetSwitchButton_Repeate() = False Then

                resetButtonItem()

                ButtonItem_EditHand.Checked = True
                ButtonItem_EditHand2.Checked = True
                newForm.PdfPageView1.WorkMode = UserInteractiveWorkMode.SelectText
                newForm.PdfPageView1.Cursor = Cursors.Arrow

                newForm.FA_InsertFalg = False
            End If


            newForm.PdfPageView1.Cursor = Cursors.Default
            newForm.txtlbl.Focus()

            LabelItem_Status.Text = My.Resources.MSG_INPUT_ESC
        ElseIf g_brushmode = True And newForm.brush_flag = True Then
            ' brush_flag is cleared first, so a later release without a new stroke does not resend
            ' this one.
            newForm.brush_flag = False
            Dim nowFirstIndex As Integer
            Dim need_send As Boolean = viewer_admin And Me.ButtonItem_Sync.Checked
            If need_send = True Then
                ' The finished stroke is the last entry in this page's stroke list, at index Count
                ' - 1, and the same index picks its line width and colour.
                nowFirstIndex = newForm.page_Brush(newForm.PdfPageView1.PageNumber).Count - 1

                Dim comment As String = ""
                'set the information of annotation
                comment = setMessageString(comment, EncodeBase64(g_username))
                comment = setMessageString(comment, CStr(newForm.page_Brush_LineWidth(newForm.PdfPageView1.PageNumber)(nowFirstIndex)))
                comment = setMessageString(comment, System.Drawing.ColorTranslator.ToHtml(newForm.page_Brush_Color(newForm.PdfPageView1.PageNumber)(nowFirstIndex)))

                ' The creation and modified fields are both the current time; the 0 and 50 fields
                ' are fixed values.
                comment = setMessageString(comment, CStr(Now))
                comment = setMessageString(comment, 0)

                comment = setMessageString(comment, CStr(Now))

                comment = setMessageString(comment, 50)

                Dim points As String = ""
                Dim max_x As Integer = 0
                Dim max_y As Integer = 0
                ' The large start values are replaced by the first point; for a stroke with no
                ' points the box stays at these starting values.
                Dim min_x As Integer = 9999999
                Dim min_y As Integer = 9999999

                Dim pages As ArrayList = newForm.page_Brush(newForm.PdfPageView1.PageNumber).Item(nowFirstIndex)

                ' Each point becomes "x:y" with Y flipped against the page height, joined by ";",
                ' while the bounding box is tracked. E.g. points (10,20) and (30,5) on a page 800
                ' high give "10:780;30:795", with min (10,780) and max (30,795).
                For i As Integer = 0 To pages.Count - 1
                    If points <> "" Then
                        points = points + ";"
                    End If
                    Dim p As Point = pages.Item(i)
                    Dim ny As Integer = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Height - p.Y
                    points = points & p.X & ":" & ny
                    If max_x < p.X Then
                        max_x = p.X
                    End If
                    If max_y < ny Then
                        max_y = ny
                    End If
                    If min_x > p.X Then
                        min_x = p.X
                    End If
                    If min_y > ny Then
                        min_y = ny
                    End If

                Next
                comment = setMessageString(comment, points)

                comment = setMessageString(comment, CStr(0))

                comment = setMessageString(comment, EncodeBase64(""))
                ' The rectangle is built from the bounding box in the order min X, max Y, max X,
                ' min Y.
                Dim rect As PDFRectangle = New PDFRectangle(min_x, max_y, max_x, min_y)
                comment = comment + convertRECTString(rect)

                'set the content
                comment = setMessageString(comment, EncodeBase64(""))

                ' When PdfFileName is Nothing, the name part of FileName is sent instead.
                If newForm.PdfFileName Is Nothing = False Then
                    comment += newForm.PdfFileName & Chr(1)
                Else
                    comment += IO.Path.GetFileName(newForm.FileName) & Chr(1)
                End If

                comment += newForm.PdfPageView1.PageNumber & Chr(1)

                comment += ""

                ' A message shorter than max_bookmark_count is broadcast directly. Otherwise the
                ' message, with room and group appended, is uploaded as an inkfile, and only
                ' "inkfile" plus the returned URL is broadcast.
                If comment.Length < max_bookmark_count Then
                    sendBroadcastMessage("annotation-brush", comment)
                Else
                    Dim file_url As String = uploadStringToServer("annotation-brush," & comment & "," & my_room & "," & Me.g_group, "inkfile")

                    Trace.WriteLine("ink url=" & file_url)
                    comment = "inkfile" & Chr(1) & file_url
                    sendBroadcastMessage("annotation-brush-file", comment)
                End If
            End If
            ' The collected brush points are dropped whether or not a message was sent.
            newForm.brush_points = Nothing
        End If
    End Sub

End Class
