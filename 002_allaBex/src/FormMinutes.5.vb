' Builds a PDF of the current minutes and uploads it to the relay server as a shared document. The
' share button's handler writes the header fields, the checked attendees and then each item of the
' AdvTree1 outline, three levels deep, onto PDF pages. PDFPageControl moves the drawing position
' to a new page when needed. The handler then deletes any earlier copy on the server and posts the
' new file as a hand-built multipart request. The remaining handlers toggle the tab's buttons,
' mark the document changed after edits, clear the tree selection and hand saving to the main
' form.
Imports DevComponents.Editors
Imports O2S.Components.PDF4NET
Imports System.Net
Imports System.Text
Imports System.IO
Imports System.Collections.Specialized
Partial Public Class FormMinutes
    Inherits DevComponents.DotNetBar.Metro.MetroForm

    ''' <summary>
    ''' Exporting needs saved minutes. If the main form's quick-save button is still enabled, the
    ''' user is told to save first, and nothing is generated until they confirm sharing.
    ''' </summary>
    Private Sub ButtonX6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX6.Click
        If frmForm1.ButtonItem_QuickSave.Enabled Then
            MsgBox(My.Resources.MSG_MUST_SAVE_MINUTS, , frmForm1.oTitle)
            Exit Sub
        End If
        If MsgBox(My.Resources.MSG_SHARED_MINUTS_CONFIRM, MsgBoxStyle.YesNo, frmForm1.oTitle) = MsgBoxResult.No Then
            Exit Sub
        End If
        '載入PDF4NET授權資訊 
        Dim pdfDoc As New O2S.Components.PDF4NET.PDFDocument()    'create a Document object 
        pdfDoc.SerialNumber = "PDF4NET-XXXXX-XXXXX-XXXXX-XXXXX-XXXXX"
        Dim pdfPage As O2S.Components.PDF4NET.PDFPage = pdfDoc.AddPage()
        pdfPage.Size = CType(4, PDFPageSize)
        Dim oFont24 As New Font(My.Resources.MINUTES_FONT, 20, FontStyle.Bold)
        Dim oFont_24 As New O2S.Components.PDF4NET.Graphics.Fonts.TrueTypeFont(oFont24, True, True)
        Dim oFont12 As New Font(My.Resources.MINUTES_FONT, 12, FontStyle.Regular)
        Dim oFont_12 As New O2S.Components.PDF4NET.Graphics.Fonts.TrueTypeFont(oFont12, True, True)
        Dim solidBrush As New O2S.Components.PDF4NET.Graphics.PDFBrush(
            New O2S.Components.PDF4NET.Graphics.PDFRgbColor(0, 0, 0))
        ' yy is the vertical drawing cursor and xx the left margin. Each 12-point line advances yy
        ' by 14, and the 20-point heading advances it by 30.
        Dim yy As Integer = 20
        Dim xx As Integer = 20
        pdfPage.Canvas.DrawText(My.Resources.TEXT_MINUTS, oFont_24, Nothing, solidBrush, 10, yy)
        yy = yy + 30
        pdfPage.Canvas.DrawText(My.Resources.HEAD_TITILE + ":" + TextBoxX_Title.Text, oFont_12, Nothing, solidBrush, xx, yy)
        yy = yy + 14
        pdfPage.Canvas.DrawText(My.Resources.TEXT_DATETIME + ":" + DateTimeInput_Date.Text + " " + DateTimeInput_Start.Text + "～" + DateTimeInput_End.Text, oFont_12, Nothing, solidBrush, xx, yy)
        yy = yy + 14
        pdfPage.Canvas.DrawText(My.Resources.TEXT_PLACE + ":" + TextBoxX_Room.Text, oFont_12, Nothing, solidBrush, xx, yy)
        yy = yy + 14
        pdfPage.Canvas.DrawText(My.Resources.TEXT_RECORDER + ":" + TextBoxX_Name.Text, oFont_12, Nothing, solidBrush, xx, yy)
        yy = yy + 14
        pdfPage.Canvas.DrawText(My.Resources.TEXT_ATTENDEE + ":", oFont_12, Nothing, solidBrush, xx, yy)
        yy = yy + 14
        Dim li As Integer
        ' useritem, useritem_email and useritem_cnt are read as parallel arrays indexed by li.
        ' Only checked attendees are printed, one per line, as "name<email>".
        For li = 0 To useritem_cnt - 1
            If useritem(li).Checked Then
                pdfPage.Canvas.DrawText(useritem(li).Text + "<" + useritem_email(li) + "> ", oFont_12, Nothing, solidBrush, xx, yy)
                yy = yy + 14
            End If
        Next
        ' The free-text member box follows the checked attendees. An extra 14 is then added to
        ' leave a blank line before the items.
        pdfPage.Canvas.DrawText(TextBoxX_member.Text, oFont_12, Nothing, solidBrush, xx, yy)
        yy = yy + 14

        yy = yy + 14
        Dim node As DevComponents.AdvTree.Node
        Dim ix As Integer
        ' A screen Graphics object from the form is used only to measure text heights for the HTML
        ' lines. It is disposed once every item has been drawn.
        Dim gg As System.Drawing.Graphics = Me.CreateGraphics()
        Dim sf As New StringFormat()
        Dim ssf As New SizeF()
        For Each node In AdvTree1.Nodes
            ' Each tree node's Tag holds an index into the parallel mdata_* arrays, which supply
            ' the item's type, title, assignee, due date, linked document, page and text.
            ix = node.Tag
            ' The page break is checked before each item's heading and before each line of
            ' its text.
            PDFPageControl(pdfDoc, pdfPage, yy)
            pdfPage.Canvas.DrawText("[" + mdata_type(ix) + "]" + mdata_title(ix), oFont_12, Nothing, solidBrush, xx, yy)
            yy = yy + 14
            ' Assignee, due date and link lines are drawn only when their value is neither Nothing
            ' nor empty, so an item uses between 14 and 56 units before its body text.
            If mdata_auth(ix) IsNot Nothing AndAlso mdata_auth(ix) <> "" Then
                pdfPage.Canvas.DrawText(My.Resources.TEXT_ASSIGN + ":" + mdata_auth(ix), oFont_12, Nothing, solidBrush, xx, yy)
                yy = yy + 14
            End If
            If mdata_date(ix) IsNot Nothing AndAlso mdata_date(ix) <> "" Then
                pdfPage.Canvas.DrawText(My.Resources.TEXT_DUEDATE + ":" + mdata_date(ix), oFont_12, Nothing, solidBrush, xx, yy)
                yy = yy + 14
            End If
            If mdata_doc(ix) IsNot Nothing AndAlso mdata_doc(ix) <> "" Then
                pdfPage.Canvas.DrawText(My.Resources.TEXT_LINK + ":" + mdata_doc(ix) + ":" + mdata_page(ix), oFont_12, Nothing, solidBrush, xx, yy)
                yy = yy + 14
            End If
            '文字內容
            ssf = gg.MeasureString(htmlconv(mdata_text(ix)), oFont12, 600, sf)
            Dim strary As String()
            ' Body text is split into lines at both "<BR>" and line feeds. Each line is measured
            ' through htmlconv with the GDI 12-point font at a width of 600, because DrawHTMLText
            ' renders markup. The measured height becomes that line's advance.
            strary = mdata_text(ix).Replace("<BR>", vbLf).Split(vbLf)
            Dim st As Integer
            For st = 0 To strary.Length - 1
                ssf = gg.MeasureString(htmlconv(strary(st)), oFont12, 600, sf)
                PDFPageControl(pdfDoc, pdfPage, yy)
                pdfPage.Canvas.DrawHTMLText(strary(st), oFont_12, Nothing, solidBrush, xx, yy)
                ' yy is an Integer, so Integer plus Single is rounded back on assignment. For
                ' example, yy = 100 plus a height of 18.4 gives 118.
                yy = yy + ssf.Height
            Next
            '子項目
            Dim node2 As DevComponents.AdvTree.Node
            Dim ix2 As Integer
            Dim ssf2 As New SizeF()
            ' The second-level loop repeats the top-level layout for each child node, checking for
            ' a page break before the heading and before every text line.
            For Each node2 In node.Nodes
                ix2 = node2.Tag
                PDFPageControl(pdfDoc, pdfPage, yy)
                pdfPage.Canvas.DrawText("[" + mdata_type(ix2) + "]" + mdata_title(ix2), oFont_12, Nothing, solidBrush, xx, yy)
                yy = yy + 14
                If mdata_auth(ix2) IsNot Nothing AndAlso mdata_auth(ix2) <> "" Then
                    pdfPage.Canvas.DrawText(My.Resources.TEXT_ASSIGN + ":" + mdata_auth(ix2), oFont_12, Nothing, solidBrush, xx, yy)
                    yy = yy + 14
                End If
                If mdata_date(ix2) IsNot Nothing AndAlso mdata_date(ix2) <> "" Then
                    pdfPage.Canvas.DrawText(My.Resources.TEXT_DUEDATE + ":" + mdata_date(ix2), oFont_12, Nothing, solidBrush, xx, yy)
                    yy = yy + 14
                End If
                If mdata_doc(ix2) IsNot Nothing AndAlso mdata_doc(ix2) <> "" Then
                    pdfPage.Canvas.DrawText(My.Resources.TEXT_LINK + ":" + mdata_doc(ix2) + ":" + mdata_page(ix2), oFont_12, Nothing, solidBrush, xx, yy)
                    yy = yy + 14
                End If
                ssf = gg.MeasureString(htmlconv(mdata_text(ix2)), oFont12, 600, sf)
                Dim strary2 As String()
                strary2 = mdata_text(ix2).Replace("<BR>", vbLf).Split(vbLf)
                For st = 0 To strary2.Length - 1
                    ssf2 = gg.MeasureString(htmlconv(strary2(st)), oFont12, 600, sf)
                    PDFPageControl(pdfDoc, pdfPage, yy)
                    pdfPage.Canvas.DrawHTMLText(strary2(st), oFont_12, Nothing, solidBrush, xx, yy)
                    yy = yy + ssf2.Height
                Next
                '子項目
                Dim node4 As DevComponents.AdvTree.Node
                Dim ix4 As Integer
                Dim ssf4 As New SizeF()
                ' Third-level nodes are drawn the same way. The loops stop at this depth, so any
                ' nodes nested below grandchildren are not written to the PDF.
                For Each node4 In node2.Nodes
                    ix4 = node4.Tag
                    PDFPageControl(pdfDoc, pdfPage, yy)
                    pdfPage.Canvas.DrawText("[" + mdata_type(ix4) + "]" + mdata_title(ix4), oFont_12, Nothing, solidBrush, xx, yy)
                    yy = yy + 14
                    If mdata_auth(ix4) IsNot Nothing AndAlso mdata_auth(ix4) <> "" Then
                        pdfPage.Canvas.DrawText(My.Resources.TEXT_ASSIGN + ":" + mdata_auth(ix4), oFont_12, Nothing, solidBrush, xx, yy)
                        yy = yy + 14
                    End If
                    If mdata_date(ix4) IsNot Nothing AndAlso mdata_date(ix4) <> "" Then
                        pdfPage.Canvas.DrawText(My.Resources.TEXT_DUEDATE + ":" + mdata_date(ix4), oFont_12, Nothing, solidBrush, xx, yy)
                        yy = yy + 14
                    End If
                    If mdata_doc(ix4) IsNot Nothing AndAlso mdata_doc(ix4) <> "" Then
                        pdfPage.Canvas.DrawText(My.Resources.TEXT_LINK + ":" + mdata_doc(ix4) + ":" + mdata_page(ix4), oFont_12, Nothing, solidBrush, xx, yy)
                        yy = yy + 14
                    End If
                    ssf = gg.MeasureString(htmlconv(mdata_text(ix4)), oFont12, 600, sf)
                    Dim strary4 As String()
                    strary4 = mdata_text(ix4).Replace("<BR>", vbLf).Split(vbLf)
                    For st = 0 To strary4.Length - 1
                        ssf4 = gg.MeasureString(htmlconv(strary4(st)), oFont12, 600, sf)
                        PDFPageControl(pdfDoc, pdfPage, yy)
                        pdfPage.Canvas.DrawHTMLText(strary4(st), oFont_12, Nothing, solidBrush, xx, yy)
                        yy = yy + ssf4.Height
                    Next
                Next

            Next
        Next
        gg.Dispose()


        ' Any earlier export at the same path, ekit folder plus course id plus
        ' "_shareminutes.pdf", is deleted before saving, and the upload below reads this exact
        ' file.
        If File.Exists(frmForm1.g_ekitpath + frmForm1.g_courseid + "_shareminutes.pdf") Then
            File.Delete(frmForm1.g_ekitpath + frmForm1.g_courseid + "_shareminutes.pdf")
        End If
        pdfDoc.Save(frmForm1.g_ekitpath + frmForm1.g_courseid + "_shareminutes.pdf")
        pdfDoc = Nothing

        Dim docname As String = String.Format(My.Resources.TEXT_MINUTS_TITLE, frmForm1.g_coursename)
        Dim strpdffile As String = frmForm1.g_ekitpath + frmForm1.g_courseid + "_shareminutes.pdf"
        ' The previous shared copy is removed from the server before uploading. A 403 status from
        ' this call is treated as bad credentials and stops the share. A WebException here is
        ' swallowed, so the upload is still attempted.
        Dim rm_url As String = frmForm1.serverRelayURL + "/removeDoc.php"
        Dim r_data As NameValueCollection = New NameValueCollection
        Try
            r_data.Add("loginid", frmForm1.g_iesLoginID)
            r_data.Add("password", frmForm1.g_iesPassword)
            r_data.Add("eventid", frmForm1.g_courseid)
            r_data.Add("files", frmForm1.g_courseid + "_shareminutes.pdf")
            Dim r_status As String = frmForm1.HTTPSend_PostData(rm_url, r_data, -1)
            If frmForm1.HTTPSend_Status = 403 Then
                MsgBox(My.Resources.MSG_ERR_LOGIN_PASSWORD, MsgBoxStyle.OkOnly, frmForm1.oTitle)
                Exit Sub
            End If
        Catch ex As System.Net.WebException
        End Try

        Dim ekit_url As String = frmForm1.serverRelayURL + "/restupload.php"
        Dim encoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("UTF-8")
        ' The multipart boundary is the current tick count as text. The same bd value must appear
        ' in the Content-Type header, before every field and in the closing delimiter.
        Dim bd As String = System.Environment.TickCount.ToString()

        Try
            Dim req As System.Net.HttpWebRequest = _
                System.Net.HttpWebRequest.Create(ekit_url)

            req.Method = "POST"
            req.ContentType = "multipart/form-data; boundary=" + bd
            Dim field_func As String = ""
            ' Form fields are written in order: loginid, password, func=1, docname (the formatted
            ' minutes title) and eventid. Each is a boundary line, a Content-Disposition header, a
            ' blank line and the value.
            field_func = "--" + bd + vbCrLf _
                                + "Content-Disposition: form-data; name=""loginid""" + vbCrLf + vbCrLf _
                                + frmForm1.g_iesLoginID _
                                + vbCrLf + "--" + bd + vbCrLf _
                                + "Content-Disposition: form-data; name=""password""" + vbCrLf + vbCrLf _
                                + frmForm1.g_iesPassword _
                                + vbCrLf + "--" + bd + vbCrLf _
                                + "Content-Disposition: form-data; name=""func""" + vbCrLf + vbCrLf + "1" _
                        + vbCrLf + "--" + bd + vbCrLf _
                        + "Content-Disposition: form-data; name=""docname""" + vbCrLf + vbCrLf _
                        + docname _
                        + vbCrLf + "--" + bd + vbCrLf _
                        + "Content-Disposition: form-data; name=""eventid""" + vbCrLf + vbCrLf _
                        + frmForm1.g_courseid _
                        + vbCrLf + "--" + bd + vbCrLf
            ' A second label goes into the array field docname[], paired with the file sent as
            ' upfile[].
            field_func = field_func + "Content-Disposition: form-data; name=""docname[]""" + vbCrLf + vbCrLf _
                        + My.Resources.TEXT_MINUTS_SHARE _
                        + vbCrLf + "--" + bd + vbCrLf
            ' The file part's headers end with an empty line, so the raw PDF bytes written next
            ' form the part's body.
            field_func = field_func + "Content-Disposition: form-data; name=""upfile[]""; filename=""" + frmForm1.g_courseid + "_shareminutes.pdf" + """" + vbCrLf _
                    + "Content-Type: application/octet-stream" + vbCrLf _
                    + "Content-Transfer-Encoding: binary" + vbCrLf _
                    + vbCrLf

            ''POSTデータをバイト型配列に格納
            Dim data_field() As Byte = _
                    encoding.GetBytes(field_func)
            ' The closing delimiter starts with CRLF to end the binary part, then "--boundary--"
            ' ends the whole body.
            field_func = vbCrLf + "--" + bd + "--" + vbCrLf

            Dim bdy_bin() As Byte = _
                encoding.GetBytes(field_func)
            Using wfs_data As New System.IO.FileStream(strpdffile, System.IO.FileMode.Open, System.IO.FileAccess.Read)

            ' ContentLength must equal exactly the header bytes plus the file length plus the
            ' closing bytes, otherwise HttpWebRequest fails when the stream is closed. For
            ' example, 500 + 30000 + 40 gives 30540.
            req.ContentLength = data_field.Length + bdy_bin.Length + wfs_data.Length

            'リクエストのストリームの取得
            Dim reqStream As System.IO.Stream = _
                req.GetRequestStream()
            'データを書き込む
            reqStream.Write(data_field, 0, data_field.Length)

            ' In VB, New Byte(4096) has an upper bound of 4096, so each read takes up to 4097
            ' bytes.
            Dim data_ar() As Byte = New Byte(4096) {}
            Dim data_len As Integer = 0
            Dim data_sum As Integer = 0
            While True
                data_len = wfs_data.Read(data_ar, 0, data_ar.Length)
                ' A Read returning 0 marks the end of the file. DoEvents after each chunk keeps
                ' the form responsive during a long upload.
                If (data_len = 0) Then
                    Exit While
                End If
                reqStream.Write(data_ar, 0, data_len)
                data_sum = data_sum + data_len
                Application.DoEvents()
            End While
            wfs_data.Close()

            ' The closing delimiter is written only after the whole file has been copied, and
            ' closing the request stream ends the body before the response is requested.
            reqStream.Write(bdy_bin, 0, bdy_bin.Length)
            reqStream.Close()
            End Using

            ' GetResponse sends the request and waits. An HTTP error status raises a WebException,
            ' which reaches the outer Catch and is shown as a send error.
            Dim res As System.Net.HttpWebResponse = _
                CType(req.GetResponse(), System.Net.HttpWebResponse)
            'データ受信用のストリームの取得
            Dim resStream As System.IO.Stream = _
                res.GetResponseStream()
            Dim sr As New System.IO.StreamReader(resStream, encoding)
            Dim r_message As String = sr.ReadToEnd()
            ' A response body of exactly "E003" is reported as a concurrent-user error. Any other
            ' body is read and discarded without a message.
            If r_message IsNot Nothing AndAlso r_message = "E003" Then
                MsgBox(My.Resources.MSG_ERR_CONCURENT_USER, MsgBoxStyle.OkOnly, frmForm1.oTitle)
                sr.Close()
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
            sr.Close()
        Catch se As Exception
            ' Any failure while building, sending or reading the upload is reported with the
            ' exception's message appended to the send-error text.
            MsgBox(My.Resources.MSG_ERR_SEND_FILE & se.Message, MsgBoxStyle.OkOnly, frmForm1.oTitle)
        End Try
    End Sub

    ''' <summary>
    ''' pdfPage and yy are ByRef, so callers continue drawing on the new page at the reset position.
    ''' The check keeps a 40-unit bottom margin. For example, with a page height of 800 and yy =
    ''' 770, 810 exceeds 800, so a page is added and yy becomes 0.
    ''' </summary>
    Private Sub PDFPageControl(ByVal pdfDoc As PDFDocument, ByRef pdfPage As PDFPage, ByRef yy As Integer)
        If pdfPage.Height < yy + 40 Then
            pdfPage = pdfDoc.AddPage
            yy = 0
        End If
    End Sub

    Private Sub TabControl1_SelectedTabChanged(ByVal sender As System.Object, ByVal e As DevComponents.DotNetBar.TabStripTabChangedEventArgs) Handles TabControl1.SelectedTabChanged
        ' ButtonX1 to ButtonX5 are shown only while the tab named "TabItem1" is selected and are
        ' hidden on every other tab.
        If TabControl1.SelectedTab.Name = "TabItem1" Then
            ButtonX1.Visible = True
            ButtonX2.Visible = True
            ButtonX3.Visible = True
            ButtonX4.Visible = True
            ButtonX5.Visible = True
        Else
            ButtonX1.Visible = False
            ButtonX2.Visible = False
            ButtonX3.Visible = False
            ButtonX4.Visible = False
            ButtonX5.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Editing the recorder, member or title boxes flags the minutes as changed through
    ''' Document_Change(True), which the save check in the share handler relies on.
    ''' </summary>
    Private Sub TextBoxX_Name_ModifiedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxX_Name.ModifiedChanged
        Document_Change(True)
    End Sub

    Private Sub TextBoxX_member_ModifiedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxX_member.ModifiedChanged
        Document_Change(True)
    End Sub

    Private Sub TextBoxX_Title_ModifiedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxX_Title.ModifiedChanged
        Document_Change(True)
    End Sub

    Private Sub ButtonX7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX7.Click
        ' Clears the tree selection, sets mdata_ix to -1 so no item index is current, and
        ' re-enables ButtonX1.
        AdvTree1.SelectedNode = Nothing
        mdata_ix = -1
        ButtonX1.Enabled = True
    End Sub

    Private Sub ButtonX8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX8.Click
        ' Saves through the main form's Save, which handles the minutes while they are the active child.
        Me.Activate()
        frmForm1.ButtonItem_Save_Click(frmForm1.ButtonItem_Save, Nothing)
    End Sub

End Class
