Imports DevComponents.DotNetBar
Imports System.IO
Imports O2S.Components.PDF4NET
Imports O2S.Components.PDF4NET.PDFFile
Imports O2S.Components.PDFRender4NET
Imports PDFRender = O2S.Components.PDFRender4NET
Imports System.Drawing.Drawing2D
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDFView4NET.Graphics
Imports O2S.Components.PDFView4NET.Interactive.Annotations
Imports Xceed.Zip
Imports Xceed.FileSystem
Imports System.Web
Imports System.Net


Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    ''' <summary>
    ''' Passes the rectangle's four corner coordinates (LLX, LLY, URX, URY) and its Height and Width
    ''' to writeAttribute as six named values, each with an empty last argument, so they land on
    ''' whatever element the writer currently has open.
    ''' </summary>
    Private Sub writePFDRectangle(ByVal writer As Xml.XmlTextWriter, ByVal graphic_Rectangle As PDFRectangle)
        'LLX、LLY、URX、URY、Height、Width
        writeAttribute(writer, "LLX", graphic_Rectangle.LLX, "")
        writeAttribute(writer, "LLY", graphic_Rectangle.LLY, "")
        writeAttribute(writer, "URX", graphic_Rectangle.URX, "")
        writeAttribute(writer, "URY", graphic_Rectangle.URY, "")
        writeAttribute(writer, "Height", graphic_Rectangle.Height, "")
        writeAttribute(writer, "Width", graphic_Rectangle.Width, "")
    End Sub

    ''' <summary>
    ''' Posts the user, course and file name to the server and returns True only when the reply has
    ''' a single Response of NOTFOUND and no non-empty Message.
    ''' </summary>
    Private Function queryServerXML(ByVal pdf_filename As String) As Boolean
        Dim reply As Boolean = False
        ' Server type 2 posts to RestViewer.php under server_URL; every other type posts straight
        ' to server_URL, and both add mode=query.
        Dim URL As String = server_URL & "?mode=query"
        If g_servertype = 2 Then
            URL = server_URL & "/RestViewer.php?mode=query"
        End If
        Dim wc As New System.Net.WebClient
        ' When g_ProxySetting is False the configured g_Proxy is used; otherwise the system
        ' default proxy is used.
        If g_ProxySetting = False Then
            wc.Proxy = g_Proxy
        Else
            wc.Proxy = Net.WebRequest.DefaultWebProxy
        End If
        ' An empty locale falls back to Japanese for the Accept-Language header.
        If g_Locale = "" Then
            wc.Headers.Add("Accept-Language", "ja")
        Else
            wc.Headers.Add("Accept-Language", g_Locale)
        End If
        ' The three identifying values are gathered in data2 and turned into one XML string by
        ' MakeRestXML, which is sent as the single form field "xml".
        Dim data As New System.Collections.Specialized.NameValueCollection()
        Dim data2 As New System.Collections.Specialized.NameValueCollection()
        data2.Add("UserID", g_iesUserID)
        data2.Add("CourseID", g_courseid)
        data2.Add("FileName", pdf_filename)
        data.Add("xml", MakeRestXML(data2))
        Dim bResult As Byte() = Nothing
        Try
            ' UploadValues sends the fields as a form POST and blocks until the whole reply is
            ' read.
            bResult = wc.UploadValues(URL, data)
        Catch ex As System.Net.WebException
            ' With no answer there is no saved copy to confirm; the upload that follows reports the
            ' server.
            Return True
        Finally
            ' Runs on both the success path and the WebException path, so the client is released
            ' in either case.
            wc.Dispose()
        End Try
        ' bResult always holds the reply here, because a WebException has already returned and any
        ' other exception leaves the method.
        Dim sResult As String = System.Text.Encoding.UTF8.GetString(bResult)

        ' XMLへ読み込み
        Dim dom As New Xml.XmlDocument()
        ' With no resolver, a DTD or external entity named in the server's reply is never fetched.
        dom.XmlResolver = Nothing
        ' Setting InnerXml parses the text, so a reply that is not well-formed XML throws to the
        ' caller.
        dom.InnerXml = sResult
        Dim element As Xml.XmlElement = dom.DocumentElement
        ' Zero or several Response elements leave reply False.
        If element.GetElementsByTagName("Response").Count = 1 Then
            If element.GetElementsByTagName("Response").Item(0).InnerText = "NOTFOUND" Then
                reply = True
            End If
        End If

        'Message があればメッセージボックスで提示する
        If element.GetElementsByTagName("Message").Count = 1 Then
            ' A non-empty Message wins over NOTFOUND: a reply holding both shows the box and
            ' returns False.
            If Not element.GetElementsByTagName("Message").Item(0).InnerText = "" Then
                MessageBox.Show(String.Format(My.Resources.MSG_ERR_QUERY, element.GetElementsByTagName("Message").Item(0).InnerText), oTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                reply = False
            End If
        End If

        Return reply
    End Function

    ''' <summary>
    ''' Decodes the Base64 input and DES-decrypts it. The key and the IV are both built from the
    ''' same UTF-8 key bytes, resized by ResizeBytesArray to each length. The plaintext is read back
    ''' as UTF-8.
    ''' </summary>
    Public Shared Function DecryptString(ByVal str As String, ByVal key As String) As String
        ' DESCryptoServiceProviderオブジェクトの作成
        Dim des As New System.Security.Cryptography.DESCryptoServiceProvider
        ' 鍵をバイト配列にする()
        Dim bKey As Byte() = System.Text.Encoding.UTF8.GetBytes(key)

        ' 鍵を作成する
        des.Key = ResizeBytesArray(bKey, des.Key.Length)
        ' 初期化ベクトルを作成する
        des.IV = ResizeBytesArray(bKey, des.IV.Length)

        ' 文字列をBase64で復号化しバイト配列を得る
        Dim encryptedData As Byte() = Convert.FromBase64String(str)
        Dim ms As New MemoryStream(encryptedData)
        ' 復号化オブジェクト生成
        Dim decrypt As System.Security.Cryptography.ICryptoTransform = des.CreateDecryptor()
        ' 読み取りモードのCryptoStreamオブジェクトを作成する
        Dim cs As New System.Security.Cryptography.CryptoStream(ms, decrypt, System.Security.Cryptography.CryptoStreamMode.Read)
        Dim sr As New StreamReader(cs, System.Text.Encoding.UTF8)
        Dim result As String = sr.ReadToEnd()

        ' 閉じる
        sr.Close()
        cs.Close()
        ms.Close()

        Return result
    End Function

#Region "UDP"
#If False Then
    Private Delegate Sub ProcBridge(ByVal number As Integer, ByVal message As String)  '共有スレッド用
#End If
    ''' <summary>
    ''' Receive loop. Each pass sleeps, then waits in udprecv.Receive for a datagram, decodes it as
    ''' ASCII and logs it. A datagram from another address goes to SetData on the UI thread with
    ''' code 1, unless ButtonItem_NoRecieve is checked. When stopFlg turns non-zero the loop ends.
    ''' </summary>
    Private Sub ThreadEntry()
        '受信スレッド
        Dim myProc As New ProcBridge(AddressOf SetData)
        ' CompareExchange with equal value and comparand changes nothing, so it is an atomic read
        ' of stopFlg.
        While System.Threading.Interlocked.CompareExchange(stopFlg, 0, 0) = 0
            System.Threading.Thread.Sleep(max_bookmark_count)
            ' Receive overwrites ipEp with the sender's endpoint, which the logging and the
            ' address check below then read.
            Dim ipEp As New System.Net.IPEndPoint(System.Net.IPAddress.Any, vnc_port_admin)
            Try
                Dim rcvBytes As Byte() = udprecv.Receive(ipEp)
                Dim rcvMsg As String = System.Text.Encoding.ASCII.GetString(rcvBytes)
                Trace.WriteLine(Date.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " サーバから受信:" & rcvMsg.ToString & " from:[" & ipEp.Address.ToString & "]")
                ' Datagrams whose sender is localhost_ip are dropped without being processed.
                If (ipEp.Address.ToString <> localhost_ip) Then
                    If ButtonItem_NoRecieve.Checked = False Then
                        Trace.WriteLine(Date.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " 受信処理:" & rcvMsg.ToString & " from:[" & ipEp.Address.ToString & "]")
                        ' Invoke blocks this thread until SetData has finished on the UI thread,
                        ' so messages are handled one at a time and in order.
                        Invoke(myProc, New Object() {1, rcvMsg.ToString})
                    Else
                        Trace.WriteLine(Date.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " 受信拒否:" & rcvMsg.ToString & " from:[" & ipEp.Address.ToString & "]")
                    End If
                End If
            Catch ex As System.Net.Sockets.SocketException
                If ex.ErrorCode <> 10060 Then
                    '10060:指定された時間内に接続先が正しく応答しなかった場合、または接続済みのホストが応答しなかったため、確立された接続が失敗した
                    '無応答は無視
                    Trace.WriteLine(Date.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " 受信スレッドエラー:" & ex.ErrorCode & " " & ex.Message)
                End If
            Catch ex As Exception
                Trace.WriteLine(Date.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " 受信スレッドエラー:" & ex.Message)
            End Try
        End While
        ' Code -1 with an empty message tells SetData that the receive thread has ended.
        Invoke(myProc, New Object() {-1, ""})
    End Sub

    ' 手すり(最後のページで新規ページを追加)処理
    Private Sub SharedPageCount(ByVal newForm As FormDocument, ByVal new_pageno As String)
        ' new_pageno is converted with CInt at every comparison, so text that is not numeric
        ' throws.
        Dim pageCount As Integer = newForm.PdfDocument1.PageCount()
        ' Pages are added only when the page count is at or below new_pageno. For example, 3 pages
        ' with new_pageno 3 add one page, and 3 pages with new_pageno 5 run the loop for 3, 4 and
        ' 5.
        If pageCount <= CInt(new_pageno) Then   '   '// PHPの pagecount != new_count
            '指定ページまで追加
            If newForm.FileName.EndsWith("_whiteshare.pdf") Then  'ホワイトボードはシェア
                If pageCount = CInt(new_pageno) Then
                    '1ページ追加
                    ButtonItem_NewWhitePage_Click(ButtonItem_NewSharePage, Nothing)
                Else
                    For ii As Integer = pageCount To CInt(new_pageno)
                        '指定ページまで追加
                        ButtonItem_NewWhitePage_Click(ButtonItem_NewSharePage, Nothing)
                    Next
                End If
            End If
            If newForm.FileName.EndsWith("_whitepage.pdf") Then  'ノートページは個人
                If pageCount = CInt(new_pageno) Then
                    '1ページ追加
                    ButtonItem_NewWhitePage_Click(ButtonItem_NewWhitePage, Nothing)
                Else
                    For ii As Integer = pageCount To CInt(new_pageno)
                        '指定ページまで追加
                        ButtonItem_NewWhitePage_Click(ButtonItem_NewWhitePage, Nothing)
                    Next
                End If
            End If
        End If
    End Sub

#End Region

End Class
