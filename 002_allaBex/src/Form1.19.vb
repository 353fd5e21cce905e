Imports System.Security
Imports System.Resources
Imports System.Text
Imports System.Web
Imports System.Net
Imports System.Net.Sockets

Imports Xceed.Compression
Imports Xceed.Compression.Formats
Imports Xceed.Zip
Imports Xceed.FileSystem

Imports DevComponents.DotNetBar.Metro
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports O2S.Components.PDFView4NET
Imports System.Security.Permissions
Imports O2S.Components.PDFView4NET.Annotations
Imports O2S.Components.PDFRender4NET
Imports DevComponents.AdvTree
Imports DevComponents.DotNetBar


Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm


    ''' <summary>
    ''' These handlers apply annotation messages from other participants to the open PDF documents.
    ''' In each message, field 0 is shown in the status bar, field 1 is a payload whose fields are
    ''' separated by Chr(1), field 2 must equal my_room, and field 3 must be empty or equal g_group.
    ''' The _file variants download a comma-separated message from an http or https URL, after
    ''' TryGetHttpUri checks it, and pass the result to the matching handler, which checks room and
    ''' group again. Add handlers switch document and page, build the annotation or brush stroke,
    ''' skip duplicates and update counts and the full-screen view. Modify handlers find an existing
    ''' annotation by a remote id or by its rectangle and overwrite selected properties.
    ''' </summary>
    Private Shared Function TryGetHttpUri(ByVal address As String, ByRef result As Uri) As Boolean
        ' UriKind.Absolute rejects relative strings such as "files/a.txt", so the caller gets
        ' False and stops before any download.
        If Not Uri.TryCreate(address, UriKind.Absolute, result) Then
            Return False
        End If
        ' A well-formed URI with another scheme, such as file or ftp, still returns False.
        Return result.Scheme = Uri.UriSchemeHttp OrElse result.Scheme = Uri.UriSchemeHttps
    End Function

    ''' <summary>
    ''' The payload's field 1 holds the URL of a full brush message, not the stroke itself.
    ''' </summary>
    Private Sub Process_Annotation_Brush_file(ByVal newForm As FormDocument, ByVal str_val() As String)

        ' str_val needs at least four elements; a shorter message throws IndexOutOfRangeException
        ' here.
        If str_val(2) <> my_room Then
            Return
        End If

        ' An empty group field accepts the message in any group of this room. VB's And evaluates
        ' both comparisons, which is harmless because both are plain string tests.
        If str_val(3) <> "" And str_val(3) <> g_group Then
            Return
        End If

        LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_ACTION & str_val(0)
        Dim value As String
        If (True) Then

            ' After the Chr(1) split, values must have at least two entries, because only
            ' values(1), the URL, is read.
            Dim values() As String = str_val(1).Split(Chr(1))
            Dim annotation_file As String
            value = values(1)

            Dim wClient As New WebClient()

            If g_ProxySetting = False Then
                wClient.Proxy = g_Proxy
            Else
                wClient.Proxy = System.Net.WebRequest.DefaultWebProxy
            End If
            ' An empty g_Locale sends "ja" as the Accept-Language header.
            If g_Locale = "" Then
                wClient.Headers.Add("Accept-Language", "ja")
            Else
                wClient.Headers.Add("Accept-Language", g_Locale)
            End If
            Dim values2 As New Specialized.NameValueCollection()
            ' The sender escapes ampersands as "%26", so they are restored before parsing. For
            ' example, "x?a=1%26b=2" becomes "x?a=1&b=2".
            value = value.Replace("%26", "&")
            Dim requestUri As Uri = Nothing
            ' For a malformed or non-http(s) address, the client is disposed and the invalid
            ' status is shown, and no request is made.
            If Not TryGetHttpUri(value, requestUri) Then
                wClient.Dispose()
                LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_INVALID & str_val(0)
                Return
            End If
            ' Finally disposes the client even when DownloadData throws. The exception still
            ' reaches the caller.
            Try
                Dim responseArray As Byte() = wClient.DownloadData(requestUri)
                annotation_file = Encoding.UTF8.GetString(responseArray)
            Finally
                wClient.Dispose()
            End Try

            ' The downloaded text is read as UTF-8 and must have the same comma-separated layout
            ' as a direct message, because Process_Annotation_Brush reads its fields 0 to 3 and
            ' payload the same way.
            Dim str_vals() As String = annotation_file.Split(",")
            Process_Annotation_Brush(newForm, str_vals)
        End If


    End Sub

    ''' <summary>
    ''' Brush strokes are not added as PDF annotations. Each stroke is appended to three per-page
    ''' ArrayLists on newForm (line width, colour and point list), and then the page view is
    ''' invalidated.
    ''' </summary>
    Private Sub Process_Annotation_Brush(ByVal newForm As FormDocument, ByVal str_val() As String)

        If str_val(2) <> my_room Then
            Return
        End If

        If str_val(3) <> "" And str_val(3) <> g_group Then
            Return
        End If

        LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_ACTION & str_val(0)
        If (True) Then

            Dim values() As String = str_val(1).Split(Chr(1))

            ' values(17) picks the target document. A Nothing result ends the handler with the
            ' invalid status.
            newForm = change_ActiveDocuemnt(values(17))
            If newForm Is Nothing Then
                LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_INVALID & str_val(0)
                Return
            End If
            ' values(18) is the target page. After change_PageNumber, every later line uses
            ' PdfPageView1.PageNumber as that page.
            SharedPageCount(newForm, values(18))
            change_PageNumber(newForm, values(18))

            ' The per-page lists are created on first use, so the first stroke on a page finds
            ' Nothing here.
            If newForm.page_Brush_LineWidth(newForm.PdfPageView1.PageNumber) Is Nothing Then
                newForm.page_Brush_LineWidth(newForm.PdfPageView1.PageNumber) = New ArrayList
            End If
            newForm.page_Brush_LineWidth(newForm.PdfPageView1.PageNumber).Add(CDbl(values(1)))

            If newForm.page_Brush_Color(newForm.PdfPageView1.PageNumber) Is Nothing Then
                newForm.page_Brush_Color(newForm.PdfPageView1.PageNumber) = New ArrayList
            End If
            ' With an empty colour field, page_Brush_Color gains no entry for this stroke, while
            ' page_Brush_LineWidth and page_Brush each gain one.
            If values(2) <> "" Then
                newForm.page_Brush_Color(newForm.PdfPageView1.PageNumber).Add(System.Drawing.ColorTranslator.FromHtml(values(2)))
            End If

            If newForm.page_Brush(newForm.PdfPageView1.PageNumber) Is Nothing Then
                newForm.page_Brush(newForm.PdfPageView1.PageNumber) = New ArrayList
            End If
            ' A fresh list per stroke keeps each entry in page_Brush separate from strokes added
            ' earlier.
            newForm.brush_points = New ArrayList
            ' values(7) has the form "x:y;x:y;...", and each coordinate must convert with CInt or
            ' the handler throws.
            Dim brush_strings() As String = values(7).Split(";")
            For j = 0 To brush_strings.Length - 1
                Dim pt_str() As String = brush_strings(j).Split(":")
                Dim a_pt As New Point(CInt(pt_str(0)), CInt(pt_str(1)))
                ' Y is mirrored against the page height. On a page of height 792, "100:50" becomes
                ' the point (100, 742).
                a_pt.Y = CInt(newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Height - a_pt.Y)
                newForm.brush_points.Add(a_pt)
            Next

            newForm.page_Brush(newForm.PdfPageView1.PageNumber).Add(newForm.brush_points)
            newForm.PdfPageView1.Invalidate()
        End If


    End Sub

    ''' <summary>
    ''' Same flow as Process_Annotation_Brush_file, but the downloaded message goes to
    ''' Process_Annotation_Ink.
    ''' </summary>
    Private Sub Process_Annotation_Ink_file(ByVal newForm As FormDocument, ByVal str_val() As String)

        If str_val(2) <> my_room Then
            Return
        End If

        If str_val(3) <> "" And str_val(3) <> g_group Then
            Return
        End If

        LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_ACTION & str_val(0)
        Dim value As String
        If (True) Then

            Dim values() As String = str_val(1).Split(Chr(1))
            Dim annotation_file As String
            value = values(1)

            Dim wClient As New WebClient()

            If g_ProxySetting = False Then
                wClient.Proxy = g_Proxy
            Else
                wClient.Proxy = System.Net.WebRequest.DefaultWebProxy
            End If
            If g_Locale = "" Then
                wClient.Headers.Add("Accept-Language", "ja")
            Else
                wClient.Headers.Add("Accept-Language", g_Locale)
            End If
            Dim values2 As New Specialized.NameValueCollection()
            value = value.Replace("%26", "&")
            Dim requestUri As Uri = Nothing
            ' Nothing is downloaded when the URL fails TryGetHttpUri.
            If Not TryGetHttpUri(value, requestUri) Then
                wClient.Dispose()
                LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_INVALID & str_val(0)
                Return
            End If
            Dim responseArray As Byte() = wClient.DownloadData(requestUri)
            annotation_file = Encoding.UTF8.GetString(responseArray)
            wClient.Dispose()

            Dim str_vals() As String = annotation_file.Split(",")
            Process_Annotation_Ink(newForm, str_vals)
        End If

    End Sub

    ''' <summary>
    ''' Payload fields: 0 author (Base64), 1 width, 2 colour, 3 creation date, 4 flags, 5 modified
    ''' date, 6 opacity, 7 ink strokes, 8 rotation, 9 subject (Base64), the rectangle read from
    ''' index 10, 16 contents (Base64), 17 document, 18 page, and an optional remote id at 19.
    ''' </summary>
    Private Sub Process_Annotation_Ink(ByVal newForm As FormDocument, ByVal str_val() As String)

        If str_val(2) <> my_room Then
            Return
        End If

        If str_val(3) <> "" And str_val(3) <> g_group Then
            Return
        End If


        LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_ACTION & str_val(0)
        If (True) Then

            Dim values() As String = str_val(1).Split(Chr(1))

            newForm = change_ActiveDocuemnt(values(17))
            If newForm Is Nothing Then
                LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_INVALID & str_val(0)
                Return
            End If
            SharedPageCount(newForm, values(18))
            change_PageNumber(newForm, values(18))

            Dim annotation1 As New PDFInkAnnotation
            annotation1.Author = Common.DecodeBase64(values(0))
            annotation1.InkWidth = CDbl(values(1))
            ' An empty colour field leaves the annotation's default colour in place.
            If values(2) <> "" Then
                annotation1.Color = Common.ColorToRGB(values(2))
            End If
            annotation1.CreationDate = CDate(values(3))
            annotation1.Flags = CInt(values(4))
            annotation1.ModifiedDate = CDate(values(5))
            annotation1.Opacity = CDbl(values(6))
            ' Strokes are separated by "@" and numbers within a stroke by ";". For example,
            ' "10;20;30;40@5;5;6;6" adds two Double arrays, [10,20,30,40] and [5,5,6,6], to
            ' Points.
            Dim ink_list() As String = values(7).Split("@")
            For j = 0 To ink_list.Length - 1
                Dim ink_points() As String = ink_list(j).Split(";")
                Dim ink_p(ink_points.Length - 1) As Double
                For i = 0 To ink_points.Length - 1
                    ink_p(i) = CDbl(ink_points(i))
                Next
                annotation1.Points.Add(ink_p)
            Next
            annotation1.Rotation = CInt(values(8))
            annotation1.Subject = Common.DecodeBase64(values(9))
            annotation1.PDFRectangle = Common.convertStringRECT(values, 10)
            annotation1.Contents = Common.DecodeBase64(values(16))


            ' An existing annotation on the page with the same type and exactly equal rectangle
            ' corners counts as a duplicate. The handler returns before any id is registered or
            ' the annotation is added.
            For k As Integer = 0 To newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.Count - 1
                Dim annot As PDFAnnotation
                Dim annot_file As PDFAnnotation
                annot = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(k)
                annot_file = annotation1
                If (annot.Type = annot_file.Type And annot.PDFRectangle.LLX = annot_file.PDFRectangle.LLX And annot.PDFRectangle.LLY = annot_file.PDFRectangle.LLY And annot.PDFRectangle.URX = annot_file.PDFRectangle.URX And annot.PDFRectangle.URY = annot_file.PDFRectangle.URY) Then
                    Return
                End If
            Next

            ' When a remote id is present, it is mapped to the new local ID so that modify
            ' messages can find this annotation later. A repeated remote id is skipped, and the
            ' ContainsKey test keeps Add from throwing on the duplicate key. Without a remote id,
            ' the local ID is mapped to itself.
            If values.Length > 19 Then
                If newForm.ha_annotation_indexid.ContainsKey(values(19)) Then
                    Return
                End If
                newForm.ha_annotation_indexid.Add(values(19), annotation1.ID)
            Else
                newForm.ha_annotation_indexid.Add(annotation1.ID, annotation1.ID)
            End If

            newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.Add(annotation1)
            Document_Change(True, newForm)
            newForm.admin_annotation = True
            ' The page's count is read before save_AnnotationInfo, and only the change is added to
            ' the total. If the page had 3 annotations before the save and 4 after,
            ' all_annotation_total grows by 1.
            Dim all_annotation_prev As Integer = newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber)
            save_AnnotationInfo(newForm.PdfPageView1.PageNumber, newForm)
            newForm.all_annotation_total += newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber) - all_annotation_prev
            ' The comment list window, if open, is resized to the new total so that its virtual
            ' rows cover the added annotation.
            If frmCommentList Is Nothing = False Then
                frmCommentList.ListViewEx_Annotation.VirtualListSize = newForm.all_annotation_total
            End If
            ' A full-screen view that holds a document is moved to the same page and refreshed.
            If Not full Is Nothing Then
                If Not (full.newForm Is Nothing) Then
                    full.PdfPageView1.PageNumber = newForm.PdfPageView1.PageNumber
                    full.PdfPageView1.Refresh()
                End If

            End If

        End If


    End Sub


    ''' <summary>
    ''' Payload fields: 0 sender name (Base64), 1 to 4 rectangle for the fallback lookup, 5 colour,
    ''' 7 opacity, 8 subject, 9 contents, 10 document, 11 page, and an optional remote id at 12.
    ''' </summary>
    Private Sub Process_Annotation_Ink_Modify(ByVal newForm As FormDocument, ByVal str_val() As String)

        If str_val(2) <> my_room Then
            Return
        End If

        If str_val(3) <> "" And str_val(3) <> g_group Then
            Return
        End If

        LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_ACTION & str_val(0)

        If (True) Then


            Dim values() As String = str_val(1).Split(Chr(1))
            Dim annot As PDFInkAnnotation = Nothing

            newForm = change_ActiveDocuemnt(values(10))
            If newForm Is Nothing Then
                LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_INVALID & str_val(0)
                Return
            End If
            ' Unlike the add handlers, this one calls change_PageNumber without SharedPageCount.
            change_PageNumber(newForm, values(11))
            ' g_adminname is set from the message even when no matching annotation is found later.
            g_adminname = Common.DecodeBase64(values(0))
            ' If a remote id is present but not in ha_annotation_indexid, annot stays Nothing and
            ' nothing is changed. There is no fallback to the rectangle search in that case.
            If values.Length > 12 Then
                If newForm.ha_annotation_indexid.ContainsKey(values(12)) Then
                    annot = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.FindByID(CStr(newForm.ha_annotation_indexid(values(12))))
                End If
            Else
                ' Without a remote id, the annotation is found by its rectangle coordinates, and
                ' only Ink annotations match.
                annot = findAnnotation(newForm, CDbl(values(1)), CDbl(values(2)), CDbl(values(3)), CDbl(values(4)), O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.Ink)
            End If

            If Not (annot Is Nothing) Then
                ' The property changes are bracketed by BeginContentUpdate and EndContentUpdate.
                ' ModifiedDate takes the local clock, not a time from the message.
                newForm.PdfPageView1.BeginContentUpdate()
                If values(5) <> "" Then
                    annot.Color = Common.ColorToRGB(values(5))
                End If
                annot.Opacity = CDbl(values(7))
                annot.Subject = Common.DecodeBase64(values(8))
                annot.Contents = Common.DecodeBase64(values(9))
                annot.ModifiedDate = Now

                newForm.PdfPageView1.EndContentUpdate()

                Document_Change(True, newForm)
                newForm.admin_annotation = True
            End If
            ' The full-screen view is refreshed even when no annotation was found.
            If Not full Is Nothing Then
                If Not (full.newForm Is Nothing) Then
                    full.PdfPageView1.PageNumber = newForm.PdfPageView1.PageNumber
                    full.PdfPageView1.Refresh()
                End If

            End If

        End If


    End Sub


    ''' <summary>
    ''' Payload fields: 0 author, 1 border width, 2 colour, 3 creation date, 4 flags, 5 interior
    ''' colour, 6 modified date, 7 opacity, 8 rotation, 9 subject, the rectangle from index 10, 16
    ''' contents, 17 document, 18 page, and an optional remote id at 19.
    ''' </summary>
    Private Sub Process_Annotation_Rectangle(ByVal newForm As FormDocument, ByVal str_val() As String)

        If str_val(2) <> my_room Then
            Return
        End If

        If str_val(3) <> "" And str_val(3) <> g_group Then
            Return
        End If

        LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_ACTION & str_val(0)
        If (True) Then

            Dim values() As String = str_val(1).Split(Chr(1))

            newForm = change_ActiveDocuemnt(values(17))
            If newForm Is Nothing Then
                LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_INVALID & str_val(0)
                Return
            End If
            SharedPageCount(newForm, values(18))
            change_PageNumber(newForm, values(18))

            Dim annotation1 As New PDFRectangleAnnotation
            annotation1.Author = Common.DecodeBase64(values(0))
            annotation1.BorderWidth = CDbl(values(1))
            If values(2) <> "" Then
                annotation1.Color = Common.ColorToRGB(values(2))
            End If
            annotation1.CreationDate = CDate(values(3))
            annotation1.Flags = CInt(values(4))
            ' An empty interior colour leaves the rectangle's default fill colour in place.
            If values(5) <> "" Then
                annotation1.InteriorColor = Common.ColorToRGB(values(5))
            End If
            annotation1.ModifiedDate = CDate(values(6))
            annotation1.Opacity = CDbl(values(7))
            annotation1.Rotation = CInt(values(8))
            annotation1.Subject = Common.DecodeBase64(values(9))
            annotation1.PDFRectangle = Common.convertStringRECT(values, 10)
            annotation1.Contents = Common.DecodeBase64(values(16))

            ' The duplicate rule is the same as for ink: same type and equal corners stop the add
            ' before any id mapping.
            For k As Integer = 0 To newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.Count - 1
                Dim annot As PDFAnnotation
                Dim annot_file As PDFRectangleAnnotation
                annot = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(k)
                annot_file = annotation1
                If (annot.Type = annot_file.Type And annot.PDFRectangle.LLX = annot_file.PDFRectangle.LLX And annot.PDFRectangle.LLY = annot_file.PDFRectangle.LLY And annot.PDFRectangle.URX = annot_file.PDFRectangle.URX And annot.PDFRectangle.URY = annot_file.PDFRectangle.URY) Then
                    Return
                End If
            Next

            ' Remote ids are mapped exactly as in Process_Annotation_Ink, so
            ' Process_Annotation_Rectangle_Modify can find the annotation by values(13).
            If values.Length > 19 Then
                If newForm.ha_annotation_indexid.ContainsKey(values(19)) Then
                    Return
                End If
                newForm.ha_annotation_indexid.Add(values(19), annotation1.ID)
            Else
                newForm.ha_annotation_indexid.Add(annotation1.ID, annotation1.ID)
            End If


            newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.Add(annotation1)
            Document_Change(True, newForm)
            newForm.admin_annotation = True
            Dim all_annotation_prev As Integer = newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber)
            save_AnnotationInfo(newForm.PdfPageView1.PageNumber, newForm)
            newForm.all_annotation_total += newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber) - all_annotation_prev
            If frmCommentList Is Nothing = False Then
                frmCommentList.ListViewEx_Annotation.VirtualListSize = newForm.all_annotation_total
            End If
            If Not full Is Nothing Then
                If Not (full.newForm Is Nothing) Then
                    full.PdfPageView1.PageNumber = newForm.PdfPageView1.PageNumber
                    full.PdfPageView1.Refresh()
                End If

            End If

        End If


    End Sub


    ''' <summary>
    ''' Payload fields: 0 sender name, 1 to 4 rectangle for the fallback lookup, 5 colour, 6
    ''' interior colour, 7 border width, 8 opacity, 9 subject, 10 contents, 11 document, 12 page,
    ''' and an optional remote id at 13. These positions are shifted one place from the ink modify
    ''' layout.
    ''' </summary>
    Private Sub Process_Annotation_Rectangle_Modify(ByVal newForm As FormDocument, ByVal str_val() As String)

        If str_val(2) <> my_room Then
            Return
        End If

        If str_val(3) <> "" And str_val(3) <> g_group Then
            Return
        End If

        LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_ACTION & str_val(0)

        If (True) Then
            Dim values() As String = str_val(1).Split(Chr(1))
            Dim annot As PDFRectangleAnnotation = Nothing

            newForm = change_ActiveDocuemnt(values(11))
            If newForm Is Nothing Then
                LabelItem_Status.Text = My.Resources.Resources.STATUS_REMOTE_INVALID & str_val(0)
                Return
            End If
            change_PageNumber(newForm, values(12))
            g_adminname = Common.DecodeBase64(values(0))
            ' A known remote id is looked up by its mapped local ID. An unknown id leaves annot as
            ' Nothing, and the rectangle search is used only when no id is sent.
            If values.Length > 13 Then
                If newForm.ha_annotation_indexid.ContainsKey(values(13)) Then
                    annot = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.FindByID(CStr(newForm.ha_annotation_indexid(values(13))))
                End If
            Else
                annot = findAnnotation(newForm, CDbl(values(1)), CDbl(values(2)), CDbl(values(3)), CDbl(values(4)), O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.Rectangle)
            End If
            ' Colour and interior colour change only when non-empty. Border width, opacity,
            ' subject and contents are always overwritten.
            If Not (annot Is Nothing) Then
                newForm.PdfPageView1.BeginContentUpdate()
                If values(5) <> "" Then
                    annot.Color = Common.ColorToRGB(values(5))
                End If
                If values(6) <> "" Then
                    annot.InteriorColor = Common.ColorToRGB(values(6))
                End If
                annot.BorderWidth = CDbl(values(7))
                annot.Opacity = CDbl(values(8))
                annot.Subject = Common.DecodeBase64(values(9))
                annot.Contents = Common.DecodeBase64(values(10))
                annot.ModifiedDate = Now
                newForm.PdfPageView1.EndContentUpdate()

                Document_Change(True, newForm)
                newForm.admin_annotation = True
            End If

            If Not full Is Nothing Then
                If Not (full.newForm Is Nothing) Then
                    full.PdfPageView1.PageNumber = newForm.PdfPageView1.PageNumber
                    full.PdfPageView1.Refresh()
                End If

            End If

        End If


    End Sub


End Class
