Imports System.IO
Imports System.IO.Compression
Imports System.Net
Imports System.Text
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDFView4NET.Actions
Imports O2S.Components.PDFView4NET.Annotations

Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

#Region "Constants"
    ' Names from before the 2012/04/25 PDFView4NET upgrade, kept as the values of its enums.
    Public Const PAGE_ZOOM As PDFZoomMode = PDFZoomMode.FitPage
    Public Const PAGE_FIT As PDFZoomMode = PDFZoomMode.FitPage
    Public Const PAGE_WIDTH As PDFZoomMode = PDFZoomMode.FitWidth
    Public Const FILE_ATTACH As UserInteractiveWorkMode = UserInteractiveWorkMode.FileAttachmentAnnotation
    Public Const FREETEXT_ATTACH As UserInteractiveWorkMode = UserInteractiveWorkMode.EditText
    Public Const SINGLE_TEXTSELECT As UserInteractiveWorkMode = UserInteractiveWorkMode.SelectText
    Public Const PageDisplayLayoutSinglePage As PDFPageDisplayLayout = PDFPageDisplayLayout.SinglePage
    Public Const PageDisplayLayoutTwoColumnLeft As PDFPageDisplayLayout = PDFPageDisplayLayout.TwoColumnLeft

    Public Structure RECT
        Public left As Integer
        Public top As Integer
        Public right As Integer
        Public bottom As Integer
    End Structure

    Private Declare Function GetWindowRect Lib "user32" (ByVal hWnd As IntPtr, ByRef lpRect As RECT) As Integer
#End Region

#Region "Annotation info"
    ''' <summary>
    ''' Rebuilds the page's row of all_annotation from the page's annotations and sets its count.
    ''' Callers take the old count first and add the difference to all_annotation_total.
    ''' </summary>
    Public Sub save_AnnotationInfo(ByVal page As Integer, ByVal newForm As FormDocument)
        If newForm.all_annotation_cnt Is Nothing OrElse page < 0 OrElse page > UBound(newForm.all_annotation_cnt) Then Exit Sub
        If page >= newForm.PdfDocument1.PageCount Then Exit Sub
        Dim annots As PDFAnnotationCollection = newForm.PdfDocument1.Pages(page).Annotations
        Dim cnt As Integer = Math.Min(annots.Count, UBound(newForm.all_annotation, 2) + 1)
        For i As Integer = 0 To cnt - 1
            Dim a As PDFAnnotation = annots(i)
            Dim info As New FormDocument.annotation_item_info
            info.ID = a.ID
            info.Type = a.Type
            info.Subject = ""
            If TypeOf a Is PDFMarkupAnnotation Then info.Subject = CType(a, PDFMarkupAnnotation).Subject & ""
            info.Contents = a.Contents & ""
            info.IconName = ""
            If TypeOf a Is PDFStampAnnotation Then info.IconName = CType(a, PDFStampAnnotation).IconName & ""
            info.orginal = newForm.ha_origianl_id.ContainsKey(a.ID)
            info.annotation = a
            info.LLX = a.PDFRectangle.LLX
            info.LLY = a.PDFRectangle.LLY
            info.URX = a.PDFRectangle.URX
            info.URY = a.PDFRectangle.URY
            info.Width = a.PDFRectangle.Width
            info.Height = a.PDFRectangle.Height
            newForm.all_annotation(page, i) = info
        Next
        newForm.all_annotation_cnt(page) = cnt
    End Sub

    Public Sub BeforeAnnotationAdd(ByVal sender As Object, ByVal e As BeforeAnnotationAddEventArgs, ByVal newForm As FormDocument)
        Dim annot As PDFAnnotation = e.Annotation
        If TypeOf annot Is PDFMarkupAnnotation AndAlso CType(annot, PDFMarkupAnnotation).Author = "" Then
            CType(annot, PDFMarkupAnnotation).Author = g_username
        End If
        ' Line and arrow line draw in the same mode; as in the touch path, the arrow head comes from the checked button.
        If TypeOf annot Is PDFLineAnnotation AndAlso ButtonItem_ArrowLine.Checked Then CType(annot, PDFLineAnnotation).EndLineStyle = PDFLineEndingStyle.OpenArrow
        ' The stamp list gives g_stampmode 14 to 16 for the three custom stamps.
        If TypeOf annot Is PDFStampAnnotation AndAlso g_stampmode >= 14 AndAlso g_stampmode <= 16 Then
            Dim stamp As PDFStampAnnotation = annot
            stamp.Appearance = New PDFImageAppearance(CType(Choose(g_stampmode - 13, My.Resources.custom_stamp1, My.Resources.custom_stamp2, My.Resources.custom_stamp3), Bitmap))
            stamp.Icon = PDFStampAnnotationIcon.Unknown
            stamp.IconName = "telnoNorStamp" & (g_stampmode - 13)
        End If
        ' The in-page attachment chosen in the paint dialog (FA_InsertFalg) is filled in here.
        If newForm.FA_InsertFalg AndAlso TypeOf annot Is PDFFileAttachmentAnnotation AndAlso File.Exists(newForm.FA_FileName) Then
            Dim fa As PDFFileAttachmentAnnotation = annot
            fa.Data = File.ReadAllBytes(newForm.FA_FileName)
            fa.FileName = Path.GetFileName(newForm.FA_FileName)
            fa.Description = newForm.FA_Description
            fa.Contents = newForm.FA_Contents
        End If
    End Sub

    Public Sub resetPointer(ByVal call_message As Boolean, ByVal newForm As FormDocument)
        If newForm.pointerimg Is Nothing Then Exit Sub
        newForm.PdfPageView1.Controls.Remove(newForm.pointerimg)
        newForm.pointerimg.Dispose()
        newForm.pointerimg = Nothing
        ' call_message is True when a received message asks for the reset, which is not sent again.
        If call_message = False And viewer_admin And ButtonItem_Sync.Checked Then
            ' The receiver reads the page first, then the file name.
            sendBroadcastMessage("control-pointer-reset", newForm.PdfPageView1.PageNumber & "," & newForm.PdfFileName)
        End If
    End Sub

    Public Function convertLinkText(ByVal link As PDFLinkAnnotation, ByVal doc As PDFDocument) As String
        If TypeOf link.Action Is PDFUriAction Then Return CType(link.Action, PDFUriAction).URI
        If TypeOf link.Action Is PDFGoToAction Then Return My.Resources.TEXT_PAGE & CStr(doc.Pages.IndexOf(CType(link.Action, PDFGoToAction).Destination.Page) + 1)
        Return link.Contents
    End Function

    ''' <summary>
    ''' Shift_JIS byte count; it differs from the length when the name has double-byte characters.
    ''' </summary>
    Public Function getStringByte(ByVal str As String) As Integer
        Return Encoding.GetEncoding("Shift_JIS").GetByteCount(str)
    End Function
#End Region

#Region "Annotation dialog (Form2)"
    Public Sub setOpacity(ByVal opacity As Double, ByVal frm2 As Form2)
        ' Opacity is shown as a percentage; values up to 1 are taken as fractions.
        Dim pct As Integer = CInt(If(opacity <= 1, opacity * 100, opacity))
        Dim items() As DevComponents.DotNetBar.ButtonItem = {frm2.ButtonItem_Opacity20, frm2.ButtonItem_Opacity40, frm2.ButtonItem_Opacity60, frm2.ButtonItem_Opacity80, frm2.ButtonItem_Opacity100}
        frm2.Button_Opacity.Image = items(Math.Max(0, Math.Min(4, CInt(pct / 20) - 1))).Image
        frm2.Button_Opacity.Tag = pct
        frm2.TextBox_Opacity.Text = pct & "%"
    End Sub

    Public Sub setBorderWidth(ByVal width As Double, ByVal frm2 As Form2)
        Dim widths() As Double = {0, 0.5, 1, 2, 3, 4, 6, 8, 10, 12}
        Dim items() As DevComponents.DotNetBar.ButtonItem = {frm2.ButtonItem_ls_000, frm2.ButtonItem_ls_050, frm2.ButtonItem_ls_010, frm2.ButtonItem_ls_020, frm2.ButtonItem_ls_030, frm2.ButtonItem_ls_040, frm2.ButtonItem_ls_060, frm2.ButtonItem_ls_080, frm2.ButtonItem_ls_100, frm2.ButtonItem_ls_120}
        Dim idx As Integer = 0
        For i As Integer = 1 To widths.Length - 1
            If Math.Abs(widths(i) - width) < Math.Abs(widths(idx) - width) Then idx = i
        Next
        frm2.Button_BorderWidth.Image = items(idx).Image
        frm2.TextBox_BorderWidth.Text = CStr(width)
    End Sub

    ''' <summary>
    ''' which 0 sets the start button, 1 the end button; the Tag carries the style as the item handlers do.
    ''' </summary>
    Public Sub setLineEndStyle(ByVal style As PDFLineEndingStyle, ByVal frm2 As Form2, ByVal which As Integer)
        Dim styles() As PDFLineEndingStyle = {PDFLineEndingStyle.None, PDFLineEndingStyle.OpenArrow, PDFLineEndingStyle.ClosedArrow, PDFLineEndingStyle.Circle, PDFLineEndingStyle.Diamond, PDFLineEndingStyle.Square, PDFLineEndingStyle.Butt, PDFLineEndingStyle.ROpenArrow, PDFLineEndingStyle.RClosedArrow, PDFLineEndingStyle.Slash}
        Dim items() As DevComponents.DotNetBar.ButtonItem
        Dim btn As DevComponents.DotNetBar.ButtonX
        If which = 0 Then
            items = {frm2.ButtonItem_Line_S00, frm2.ButtonItem_Line_S01, frm2.ButtonItem_Line_S02, frm2.ButtonItem_Line_S03, frm2.ButtonItem_Line_S04, frm2.ButtonItem_Line_S05, frm2.ButtonItem_Line_S06, frm2.ButtonItem_Line_S07, frm2.ButtonItem_Line_S08, frm2.ButtonItem_Line_S09}
            btn = frm2.Button_LineStart
        Else
            items = {frm2.ButtonItem_Line_E00, frm2.ButtonItem_Line_E01, frm2.ButtonItem_Line_E02, frm2.ButtonItem_Line_E03, frm2.ButtonItem_Line_E04, frm2.ButtonItem_Line_E05, frm2.ButtonItem_Line_E06, frm2.ButtonItem_Line_E07, frm2.ButtonItem_Line_E08, frm2.ButtonItem_Line_E09}
            btn = frm2.Button_LineEnd
        End If
        btn.Tag = style
        Dim idx As Integer = Array.IndexOf(styles, style)
        If idx >= 0 Then btn.Image = items(idx).Image
    End Sub

    Public Sub setTextIcon(ByVal textAnn As PDFTextAnnotation, ByVal frm2 As Form2)
        Dim icons() As PDFTextAnnotationIcon = {PDFTextAnnotationIcon.Check, PDFTextAnnotationIcon.Circle, PDFTextAnnotationIcon.Comment, PDFTextAnnotationIcon.Cross, PDFTextAnnotationIcon.Help, PDFTextAnnotationIcon.Insert, PDFTextAnnotationIcon.Key, PDFTextAnnotationIcon.NewParagraph, PDFTextAnnotationIcon.Note, PDFTextAnnotationIcon.Paragraph, PDFTextAnnotationIcon.RightArrow, PDFTextAnnotationIcon.RightPointer, PDFTextAnnotationIcon.Star, PDFTextAnnotationIcon.UpArrow, PDFTextAnnotationIcon.UpLeftArrow}
        Dim items() As DevComponents.DotNetBar.ButtonItem = {frm2.ButtonItem_Check, frm2.ButtonItem_Circle, frm2.ButtonItem_Comment, frm2.ButtonItem_Cross, frm2.ButtonItem_Help, frm2.ButtonItem_Insert, frm2.ButtonItem_Key, frm2.ButtonItem_NewParagraph, frm2.ButtonItem_Note, frm2.ButtonItem_Paragraph, frm2.ButtonItem_RightArrow, frm2.ButtonItem_RightPointer, frm2.ButtonItem_Star, frm2.ButtonItem_UpArrow, frm2.ButtonItem_UpLeftArrow}
        frm2.Button_Icon.Tag = textAnn.Icon
        Dim idx As Integer = Array.IndexOf(icons, textAnn.Icon)
        If idx >= 0 Then frm2.Button_Icon.Image = items(idx).Image
    End Sub

    Public Sub getTextIcon(ByVal textAnn As PDFTextAnnotation, ByVal frm2 As Form2)
        If frm2.Button_Icon.Tag IsNot Nothing Then textAnn.Icon = CType(frm2.Button_Icon.Tag, PDFTextAnnotationIcon)
    End Sub
#End Region

#Region "Message fields"
    ''' <summary>
    ''' LLX, LLY, URX, URY, Width, Height as six Chr(1)-terminated fields; Common.convertStringRECT reads the first four.
    ''' </summary>
    Public Function convertRECTString(ByVal rect As PDFRectangle) As String
        Return rect.LLX & Chr(1) & rect.LLY & Chr(1) & rect.URX & Chr(1) & rect.URY & Chr(1) & rect.Width & Chr(1) & rect.Height & Chr(1)
    End Function

    ''' <summary>
    ''' Reverses Common.compressData: Base64, then GZip.
    ''' </summary>
    Public Function decompressData(ByVal str As String) As Byte()
        Using gz As New GZipStream(New MemoryStream(Convert.FromBase64String(str)), CompressionMode.Decompress), ms As New MemoryStream()
            gz.CopyTo(ms)
            Return ms.ToArray()
        End Using
    End Function

    ''' <summary>
    ''' Text a number or a name (the XML keeps whichever writeAttribute wrote); empty gives None.
    ''' </summary>
    Public Function setLineEndingStyle(ByVal str As String) As PDFLineEndingStyle
        If str = "" Then Return PDFLineEndingStyle.None
        If IsNumeric(str) Then Return CType(CInt(str), PDFLineEndingStyle)
        Return CType([Enum].Parse(GetType(PDFLineEndingStyle), str, True), PDFLineEndingStyle)
    End Function

    Public Function setLineDirection(ByVal str As String) As PDFLineDirection
        If str = "" Then Return CType(0, PDFLineDirection)
        If IsNumeric(str) Then Return CType(CInt(str), PDFLineDirection)
        Return CType([Enum].Parse(GetType(PDFLineDirection), str, True), PDFLineDirection)
    End Function
#End Region

#Region "Relay server upload"
    ''' <summary>
    ''' Posts the file to serverRelayURL/upload.php (parts room and upfile, as the note upload does)
    ''' and returns the getfile.php URL the participants fetch it from, or "" on failure.
    ''' </summary>
    Public Function uploadFileToServer(ByVal filename As String) As String
        If serverRelayURL Is Nothing Or serverRelayURL = "" Then
            MsgBox(My.Resources.MSG_SETTING_ERR_SERVER, MsgBoxStyle.OkOnly, oTitle)
            Return ""
        End If
        Dim enc As Encoding = Encoding.UTF8
        Dim boundary As String = Environment.TickCount.ToString()
        Try
            Dim req As HttpWebRequest = DirectCast(WebRequest.Create(serverRelayURL & "/upload.php"), HttpWebRequest)
            If g_ProxySetting = False Then
                req.Proxy = g_Proxy
            Else
                req.Proxy = WebRequest.DefaultWebProxy
            End If
            If g_Locale = "" Then
                req.Headers.Add("Accept-Language", "ja")
            Else
                req.Headers.Add("Accept-Language", g_Locale)
            End If
            req.Method = "POST"
            req.ContentType = "multipart/form-data; boundary=" & boundary
            Dim head As Byte() = enc.GetBytes("--" & boundary & vbCrLf & "Content-Disposition: form-data; name=""room""" & vbCrLf & vbCrLf & my_room & vbCrLf & _
                "--" & boundary & vbCrLf & "Content-Disposition: form-data; name=""upfile""; filename=""" & Path.GetFileName(filename) & """" & vbCrLf & _
                "Content-Type: application/octet-stream" & vbCrLf & "Content-Transfer-Encoding: binary" & vbCrLf & vbCrLf)
            Dim data As Byte() = File.ReadAllBytes(filename)
            Dim tail As Byte() = enc.GetBytes(vbCrLf & "--" & boundary & "--" & vbCrLf)
            req.ContentLength = head.Length + data.Length + tail.Length
            Using reqStrm As Stream = req.GetRequestStream()
                reqStrm.Write(head, 0, head.Length)
                reqStrm.Write(data, 0, data.Length)
                reqStrm.Write(tail, 0, tail.Length)
            End Using
            req.GetResponse().Close()
        Catch ex As Exception
            MsgBox(My.Resources.MSG_FILEATT_SEND_ERR & ex.Message, MsgBoxStyle.OkOnly, oTitle)
            Return ""
        End Try
        Return serverRelayURL & "/getfile.php?room=" & Uri.EscapeDataString(my_room) & "&file=" & Uri.EscapeDataString(Path.GetFileName(filename))
    End Function

    ''' <summary>
    ''' Writes the text as UTF-8 (no BOM) to name_time.txt in the capture folder and uploads it.
    ''' </summary>
    Public Function uploadStringToServer(ByVal text As String, ByVal name As String) As String
        Dim strfile As String = g_screencapturepath & name & "_" & Now.ToString("yyyyMMddHHmmssfff") & ".txt"
        File.WriteAllBytes(strfile, Encoding.UTF8.GetBytes(text))
        Return uploadFileToServer(strfile)
    End Function

    Private Function downloadRemoteFile(ByVal url As String) As Byte()
        Dim wc As New WebClient()
        If g_ProxySetting = False Then
            wc.Proxy = g_Proxy
        Else
            wc.Proxy = WebRequest.DefaultWebProxy
        End If
        If g_Locale = "" Then
            wc.Headers.Add("Accept-Language", "ja")
        Else
            wc.Headers.Add("Accept-Language", g_Locale)
        End If
        Try
            Return wc.DownloadData(url.Replace("%26", "&"))
        Finally
            wc.Dispose()
        End Try
    End Function
#End Region

#Region "Received annotations"
    ''' <summary>
    ''' Room and group filter of every annotation message. Returns the Chr(1) fields of str_val(1),
    ''' or Nothing when the message is not for this viewer or has fewer than min_len fields.
    ''' </summary>
    Private Function remoteFields(ByVal str_val() As String, ByVal min_len As Integer) As String()
        If str_val Is Nothing OrElse str_val.Length < 4 Then Return Nothing
        If str_val(2) <> my_room Then Return Nothing
        If str_val(3) <> "" And str_val(3) <> g_group Then Return Nothing
        LabelItem_Status.Text = My.Resources.STATUS_REMOTE_ACTION & str_val(0)
        Dim values() As String = str_val(1).Split(Chr(1))
        If values.Length < min_len Then
            LabelItem_Status.Text = My.Resources.STATUS_REMOTE_INVALID & str_val(0)
            Return Nothing
        End If
        Return values
    End Function

    ''' <summary>
    ''' Activates the document named in values(doc_idx) and shows page values(doc_idx + 1); new
    ''' annotations (add_page) may first add whiteboard pages.
    ''' </summary>
    Private Function remoteDocument(ByVal str_val() As String, ByVal values() As String, ByVal doc_idx As Integer, ByVal add_page As Boolean) As FormDocument
        Dim newForm As FormDocument = change_ActiveDocuemnt(values(doc_idx))
        If newForm Is Nothing Then
            LabelItem_Status.Text = My.Resources.STATUS_REMOTE_INVALID & str_val(0)
            Return Nothing
        End If
        If add_page Then SharedPageCount(newForm, values(doc_idx + 1))
        change_PageNumber(newForm, values(doc_idx + 1))
        Return newForm
    End Function

    ''' <summary>
    ''' Adds a received annotation unless one of the same type and rectangle is on the page or its
    ''' sender id (values(id_idx), when present) is known. Returns False when nothing was added.
    ''' </summary>
    Private Function addRemoteAnnotation(ByVal newForm As FormDocument, ByVal annotation As PDFAnnotation, ByVal values() As String, ByVal id_idx As Integer) As Boolean
        Dim page As Integer = newForm.PdfPageView1.PageNumber
        Dim annots As PDFAnnotationCollection = newForm.PdfDocument1.Pages(page).Annotations
        For i As Integer = 0 To annots.Count - 1
            Dim a As PDFAnnotation = annots(i)
            If a.Type = annotation.Type And a.PDFRectangle.LLX = annotation.PDFRectangle.LLX And a.PDFRectangle.LLY = annotation.PDFRectangle.LLY _
                    And a.PDFRectangle.URX = annotation.PDFRectangle.URX And a.PDFRectangle.URY = annotation.PDFRectangle.URY Then
                Return False
            End If
        Next
        If values.Length > id_idx Then
            If newForm.ha_annotation_indexid.ContainsKey(values(id_idx)) Then Return False
            newForm.ha_annotation_indexid.Add(values(id_idx), annotation.ID)
        Else
            newForm.ha_annotation_indexid.Add(annotation.ID, annotation.ID)
        End If
        annots.Add(annotation)
        Document_Change(True, newForm)
        newForm.admin_annotation = True
        Dim cnt As Integer = newForm.all_annotation_cnt(page)
        save_AnnotationInfo(page, newForm)
        newForm.all_annotation_total += newForm.all_annotation_cnt(page) - cnt
        If frmCommentList IsNot Nothing Then
            frmCommentList.ListViewEx_Annotation.VirtualListSize = newForm.all_annotation_total
        End If
        refreshFull(newForm)
        Return True
    End Function

    ''' <summary>
    ''' The annotation a modify message names: by sender id when values(id_idx) is present,
    ''' otherwise by the old rectangle in fields 1 to 4 and the author in field 0.
    ''' </summary>
    Private Function findRemoteAnnotation(ByVal newForm As FormDocument, ByVal values() As String, ByVal id_idx As Integer, ByVal type As PDFAnnotationType) As PDFAnnotation
        g_adminname = DecodeBase64(values(0))
        If values.Length > id_idx Then
            If Not newForm.ha_annotation_indexid.ContainsKey(values(id_idx)) Then Return Nothing
            Return newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.FindByID(CStr(newForm.ha_annotation_indexid(values(id_idx))))
        End If
        Return findAnnotation(newForm, CDbl(values(1)), CDbl(values(2)), CDbl(values(3)), CDbl(values(4)), type)
    End Function

    Private Sub refreshFull(ByVal newForm As FormDocument)
        If full IsNot Nothing AndAlso full.newForm IsNot Nothing Then
            full.PdfPageView1.PageNumber = newForm.PdfPageView1.PageNumber
            full.PdfPageView1.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Stamp fields as AfterAnnotation sends them: 0 author, 1 color, 2 creation, 3 flags, 4 icon,
    ''' 5 icon name, 6 modified, 7 opacity, 8 rotation, 9 subject, 10-15 rectangle, 16 contents.
    ''' </summary>
    Private Function remoteStamp(ByVal values() As String) As PDFStampAnnotation
        Dim stamp As New PDFStampAnnotation()
        stamp.Author = DecodeBase64(values(0))
        If values(1) <> "" Then stamp.Color = ColorToRGB(values(1))
        stamp.CreationDate = values(2)
        stamp.Flags = CInt(values(3))
        stamp.Icon = CType(CInt(values(4)), PDFStampAnnotationIcon)
        stamp.IconName = values(5)
        stamp.ModifiedDate = values(6)
        stamp.Opacity = CDbl(values(7))
        stamp.Rotation = CInt(values(8))
        stamp.Subject = DecodeBase64(values(9))
        stamp.PDFRectangle = convertStringRECT(values, 10)
        stamp.Contents = DecodeBase64(values(16))
        Select Case stamp.IconName
            Case "telnoNorStamp1" : stamp.Appearance = New PDFImageAppearance(My.Resources.custom_stamp1)
            Case "telnoNorStamp2" : stamp.Appearance = New PDFImageAppearance(My.Resources.custom_stamp2)
            Case "telnoNorStamp3" : stamp.Appearance = New PDFImageAppearance(My.Resources.custom_stamp3)
        End Select
        Return stamp
    End Function

    ' annotation-stamp: stamp fields, 17 pdf, 18 page, 19 id.
    Private Sub Process_Annotation_Stamp(ByVal newForm As FormDocument, ByVal str_val() As String)
        Dim values() As String = remoteFields(str_val, 19)
        If values Is Nothing Then Return
        newForm = remoteDocument(str_val, values, 17, True)
        If newForm Is Nothing Then Return
        addRemoteAnnotation(newForm, remoteStamp(values), values, 19)
    End Sub

    ' annotation-paint: stamp fields, 17 pdf, 18 page, then 19 id and 20 image (Form1.31) or 19
    ' image (Form1.35); the image is the PNG through compressData.
    Private Sub Process_Annotation_Paint(ByVal newForm As FormDocument, ByVal str_val() As String)
        Dim values() As String = remoteFields(str_val, 20)
        If values Is Nothing Then Return
        newForm = remoteDocument(str_val, values, 17, True)
        If newForm Is Nothing Then Return
        Dim stamp As PDFStampAnnotation = remoteStamp(values)
        Dim data As Byte() = decompressData(values(values.Length - 1))
        ' Kept as <IconName>.png so that AfterAnnotation can send it on as a paint again.
        File.WriteAllBytes(g_screencapturepath & Path.GetFileName(stamp.IconName) & ".png", data)
        Dim appearance As New PDFImageAppearance()
        appearance.Image = New Bitmap(New MemoryStream(data))
        stamp.Appearance = appearance
        addRemoteAnnotation(newForm, stamp, values, If(values.Length > 20, 19, 99))
    End Sub

    ' annotation-picture / annotation-video: stamp fields, 17 pdf, 18 page, 19 upload URL, 20 file
    ' name, 21 id (absent when sent from PDFViewMouseUp).
    Private Sub Process_Annotation_Picture(ByVal newForm As FormDocument, ByVal str_val() As String)
        remoteMedia(newForm, str_val, True)
    End Sub

    Private Sub Process_Annotation_Video(ByVal newForm As FormDocument, ByVal str_val() As String)
        remoteMedia(newForm, str_val, False)
    End Sub

    Private Sub remoteMedia(ByVal newForm As FormDocument, ByVal str_val() As String, ByVal picture As Boolean)
        Dim values() As String = remoteFields(str_val, 21)
        If values Is Nothing Then Return
        newForm = remoteDocument(str_val, values, 17, True)
        If newForm Is Nothing Then Return
        Dim stamp As PDFStampAnnotation = remoteStamp(values)
        Dim filename As String = Path.GetFileName(values(20))
        Dim data As Byte() = downloadRemoteFile(values(19))
        File.WriteAllBytes(g_screencapturepath & filename, data)
        Dim appearance As New PDFImageAppearance()
        If picture Then appearance.Image = New Bitmap(New MemoryStream(data))
        stamp.Appearance = appearance
        If addRemoteAnnotation(newForm, stamp, values, 21) Then
            ' As locally: a picture keeps its bare name (resolved in the capture folder), a video its path.
            newForm.ha_annotation.Add(stamp.ID, If(picture, filename, g_screencapturepath & filename))
        End If
    End Sub

    ' annotation-stamp-modify: 0 author, 1-4 old rectangle, 5 color, 6 opacity, 7 subject,
    ' 8 contents, 9 pdf, 10 page, 11 id.
    Private Sub Process_Annotation_Stamp_Modify(ByVal newForm As FormDocument, ByVal str_val() As String)
        remoteMarkupModify(newForm, str_val, PDFAnnotationType.Stamp)
    End Sub

    ' annotation-squiggly-modify: same layout as annotation-stamp-modify.
    Private Sub Process_Annotation_Squiggly_Modify(ByVal newForm As FormDocument, ByVal str_val() As String)
        remoteMarkupModify(newForm, str_val, PDFAnnotationType.Squiggly)
    End Sub

    Private Sub remoteMarkupModify(ByVal newForm As FormDocument, ByVal str_val() As String, ByVal type As PDFAnnotationType)
        Dim values() As String = remoteFields(str_val, 11)
        If values Is Nothing Then Return
        newForm = remoteDocument(str_val, values, 9, False)
        If newForm Is Nothing Then Return
        Dim annot As PDFMarkupAnnotation = TryCast(findRemoteAnnotation(newForm, values, 11, type), PDFMarkupAnnotation)
        If annot IsNot Nothing Then
            newForm.PdfPageView1.BeginContentUpdate()
            If values(5) <> "" Then annot.Color = ColorToRGB(values(5))
            annot.Opacity = CDbl(values(6))
            annot.Subject = DecodeBase64(values(7))
            annot.Contents = DecodeBase64(values(8))
            annot.ModifiedDate = Now
            newForm.PdfPageView1.EndContentUpdate()
            Document_Change(True, newForm)
            newForm.admin_annotation = True
        End If
        refreshFull(newForm)
    End Sub

    ' annotation-squiggly: 0 author, 1 color, 2 creation, 3 flags, 4 modified, 5 opacity,
    ' 6 quad points, 7 rotation, 8 subject, 9-14 rectangle, 15 contents, 16 pdf, 17 page, 18 id.
    Private Sub Process_Annotation_Squiggly(ByVal newForm As FormDocument, ByVal str_val() As String)
        Dim values() As String = remoteFields(str_val, 18)
        If values Is Nothing Then Return
        newForm = remoteDocument(str_val, values, 16, True)
        If newForm Is Nothing Then Return
        Dim squiggly As New PDFSquigglyAnnotation()
        squiggly.Author = DecodeBase64(values(0))
        If values(1) <> "" Then squiggly.Color = ColorToRGB(values(1))
        squiggly.CreationDate = values(2)
        squiggly.Flags = CInt(values(3))
        squiggly.ModifiedDate = values(4)
        squiggly.Opacity = CDbl(values(5))
        Dim quad(8) As Double
        Dim parts() As String = values(6).Split(";"c)
        For i As Integer = 0 To Math.Min(parts.Length, quad.Length) - 1
            quad(i) = CDbl(parts(i))
        Next
        squiggly.QuadPoints = quad
        squiggly.Rotation = CInt(values(7))
        squiggly.Subject = DecodeBase64(values(8))
        squiggly.PDFRectangle = convertStringRECT(values, 9)
        squiggly.Contents = DecodeBase64(values(15))
        addRemoteAnnotation(newForm, squiggly, values, 18)
    End Sub

    ''' <summary>
    ''' The link action in values(idx) (type) and values(idx + 1) (URI, or zero-based page for
    ''' GoTo); other action types carry no second field and set no action.
    ''' </summary>
    Private Sub remoteLinkAction(ByVal link As PDFLinkAnnotation, ByVal newForm As FormDocument, ByVal values() As String, ByVal idx As Integer)
        If CInt(values(idx)) = PDFActionType.URI Then
            link.Action = New PDFUriAction(values(idx + 1))
        ElseIf CInt(values(idx)) = PDFActionType.GoTo Then
            Dim accGoTo As New PDFGoToAction
            accGoTo.Destination = New PDFPageDestination
            accGoTo.Destination.Page = newForm.PdfDocument1.Pages(CInt(values(idx + 1)))
            link.Action = accGoTo
        End If
    End Sub

    ' annotation-link: 0 action type, [1 URI or page], then author, border width, color, creation,
    ' flags, modified, rotation, rectangle (6), contents, pdf, page, id.
    Private Sub Process_Annotation_Link(ByVal newForm As FormDocument, ByVal str_val() As String)
        Dim values() As String = remoteFields(str_val, 17)
        If values Is Nothing Then Return
        Dim o As Integer = 0
        If CInt(values(0)) = PDFActionType.URI Or CInt(values(0)) = PDFActionType.GoTo Then o = 1
        If values.Length < 17 + o Then
            LabelItem_Status.Text = My.Resources.STATUS_REMOTE_INVALID & str_val(0)
            Return
        End If
        newForm = remoteDocument(str_val, values, 15 + o, True)
        If newForm Is Nothing Then Return
        Dim link As New PDFLinkAnnotation()
        remoteLinkAction(link, newForm, values, 0)
        link.Author = DecodeBase64(values(1 + o))
        link.BorderWidth = CDbl(values(2 + o))
        If values(3 + o) <> "" Then link.Color = ColorToRGB(values(3 + o))
        link.CreationDate = values(4 + o)
        link.Flags = CInt(values(5 + o))
        link.ModifiedDate = values(6 + o)
        link.Rotation = CInt(values(7 + o))
        link.PDFRectangle = convertStringRECT(values, 8 + o)
        link.Contents = DecodeBase64(values(14 + o))
        addRemoteAnnotation(newForm, link, values, 17 + o)
    End Sub

    ' annotation-link-modify: 0 author, 1-4 old rectangle, 5 action type, [6 URI or page], then
    ' border width, color, contents, pdf, page, id.
    Private Sub Process_Annotation_Link_Modify(ByVal newForm As FormDocument, ByVal str_val() As String)
        Dim values() As String = remoteFields(str_val, 11)
        If values Is Nothing Then Return
        Dim o As Integer = 0
        If CInt(values(5)) = PDFActionType.URI Or CInt(values(5)) = PDFActionType.GoTo Then o = 1
        If values.Length < 11 + o Then
            LabelItem_Status.Text = My.Resources.STATUS_REMOTE_INVALID & str_val(0)
            Return
        End If
        newForm = remoteDocument(str_val, values, 9 + o, False)
        If newForm Is Nothing Then Return
        Dim link As PDFLinkAnnotation = TryCast(findRemoteAnnotation(newForm, values, 11 + o, PDFAnnotationType.Link), PDFLinkAnnotation)
        If link IsNot Nothing Then
            newForm.PdfPageView1.BeginContentUpdate()
            remoteLinkAction(link, newForm, values, 5)
            If CDbl(values(6 + o)) > 0 Then link.BorderWidth = CDbl(values(6 + o))
            If values(7 + o) <> "" Then link.Color = ColorToRGB(values(7 + o))
            link.Contents = DecodeBase64(values(8 + o))
            link.ModifiedDate = Now
            newForm.PdfPageView1.EndContentUpdate()
            Document_Change(True, newForm)
            newForm.admin_annotation = True
        End If
        refreshFull(newForm)
    End Sub

    ' annotation-fileattachment: the annotation-fileattachment-s layout (0 author, 1 color,
    ' 2 creation, 3 flags, 4 icon, 5 modified, 6 opacity, 7 rotation, 8-13 rectangle, 14 subject,
    ' 15 contents, 16 file name, 17 description, 19 pdf, 20 page, 21 id) with the file itself
    ' in field 18 through compressData instead of an upload URL.
    Private Sub Process_Annotation_Fileattachment(ByVal newForm As FormDocument, ByVal str_val() As String)
        Dim values() As String = remoteFields(str_val, 21)
        If values Is Nothing Then Return
        newForm = remoteDocument(str_val, values, 19, True)
        If newForm Is Nothing Then Return
        Dim annotate As New PDFFileAttachmentAnnotation()
        annotate.Author = DecodeBase64(values(0))
        If values(1) <> "" Then annotate.Color = ColorToRGB(values(1))
        annotate.CreationDate = values(2)
        annotate.Flags = CInt(values(3))
        annotate.Icon = CType(CInt(values(4)), PDFFileAttachmentAnnotationIcon)
        annotate.ModifiedDate = values(5)
        annotate.Opacity = CDbl(values(6))
        annotate.Rotation = CInt(values(7))
        annotate.PDFRectangle = convertStringRECT(values, 8)
        annotate.Subject = DecodeBase64(values(14))
        annotate.Contents = DecodeBase64(values(15))
        annotate.FileName = DecodeBase64(values(16))
        annotate.Description = DecodeBase64(values(17))
        annotate.Data = decompressData(values(18))
        File.WriteAllBytes(g_screencapturepath & Path.GetFileName(annotate.FileName), annotate.Data)
        addRemoteAnnotation(newForm, annotate, values, 21)
    End Sub

    ' annotation-file / annotation-file-s: a file attached to the document itself, as the paint
    ' dialog's "in file" choice does: 0 file name, 1 description (both Base64), 2 the file through
    ' compressData (annotation-file) or its upload URL (annotation-file-s), 3 pdf.
    Private Sub Process_Annotation_File(ByVal newForm As FormDocument, ByVal str_val() As String)
        remoteFile(newForm, str_val, False)
    End Sub

    Private Sub Process_Annotation_File_S(ByVal newForm As FormDocument, ByVal str_val() As String)
        remoteFile(newForm, str_val, True)
    End Sub

    Private Sub remoteFile(ByVal newForm As FormDocument, ByVal str_val() As String, ByVal by_url As Boolean)
        Dim values() As String = remoteFields(str_val, 4)
        If values Is Nothing Then Return
        newForm = change_ActiveDocuemnt(values(3))
        If newForm Is Nothing Then
            LabelItem_Status.Text = My.Resources.STATUS_REMOTE_INVALID & str_val(0)
            Return
        End If
        Dim fa As New PDFFileAttachment()
        fa.FileName = Path.GetFileName(DecodeBase64(values(0)))
        fa.Description = DecodeBase64(values(1))
        fa.Data = If(by_url, downloadRemoteFile(values(2)), decompressData(values(2)))
        newForm.PdfDocument1.FileAttachments.Add(fa)
        Document_Change(True, newForm)
    End Sub
#End Region

End Class
