Option Strict Off
Imports DevComponents.DotNetBar.Metro
Imports DevComponents.DotNetBar
Imports O2S.Components.PDF4NET
Imports Xceed.Zip
Imports System
Imports System.IO
Imports System.Security.Cryptography

Imports System.Net
Imports System.Xml
Imports System.Text
Imports System.Web
Imports System.Collections.Specialized

Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm


    ''' <summary>
    ''' Downloads url_pdf to pdf_fileName and prepares it as a hidden temp file. The request runs
    ''' asynchronously through ResponseCallback and ReadCallback, while this method pumps the UI
    ''' loop until they clear responseWait. Exceptions from unzipping or file handling are not
    ''' caught here and reach the caller. It returns False only for web errors.
    ''' </summary>
    Private Function Download_PDF(url_pdf As String, pdf_fileName As String, base_pdf_name As String) As Boolean
        Try
            Dim myReq As System.Net.HttpWebRequest = System.Net.WebRequest.Create(url_pdf)
            myReq.Credentials = New System.Net.NetworkCredential(userName, password)

            ' The callbacks read these shared fields from another thread, so they must all be set
            ' before BeginGetResponse starts the request. responseError is reset so a failure left
            ' from an earlier download is not reported again.
            responseWait = True
            responseError = Nothing
            responseData_filename = pdf_fileName
            responseData_pdffilename = IO.Path.GetFileName(base_pdf_name)
            Dim ar As IAsyncResult = myReq.BeginGetResponse(New AsyncCallback(AddressOf ResponseCallback), myReq)
            ' DoEvents keeps the form responsive and lets queued SetStatusText updates run. The
            ' 200 ms sleep limits how fast the loop spins. The loop ends only when a callback sets
            ' responseWait to False, on success or on failure.
            Do While (responseWait)
                System.Windows.Forms.Application.DoEvents()
                Threading.Thread.Sleep(200)
            Loop
            System.Windows.Forms.Application.DoEvents()
            ' A failure captured on the callback thread is rethrown here so the Catch below
            ' handles it on the UI thread. Any other exception type is wrapped in a WebException.
            ' Its Status is not ProtocolError, so it gets the plain message.
            If TypeOf responseError Is WebException Then Throw responseError
            If responseError IsNot Nothing Then Throw New WebException(responseError.Message, responseError)

            '解凍作業
            If pdf_fileName.IndexOf(".zip") > 0 Then
                Licenser.LicenseKey = "YOUR-XCEED-ZIP-LICENSE-KEY"

                Dim file4zip As New Xceed.FileSystem.DiskFile(pdf_fileName)
                Dim archive As New ZipArchive(file4zip)
                If zippassword <> "" Then
                    archive.DefaultDecryptionPassword = zippassword
                End If

                ' The entry list is taken before extraction because the loop below uses these
                ' entries' names to find the extracted files on disk.
                Dim targetfiles() As Xceed.FileSystem.AbstractFile = archive.GetFiles(True, New Xceed.FileSystem.NameFilter("*.*"))
                Dim destfolder As New Xceed.FileSystem.DiskFolder(IO.Path.GetDirectoryName(pdf_fileName))
                archive.CopyFilesTo(m_events, "Extracting", destfolder, True, True, New Xceed.FileSystem.NameFilter("*.*"))
                ' With a local cache set, the downloaded archive is kept under base_pdf_name.
                ' Otherwise it is deleted once its contents are extracted.
                If localcash <> "" Then
                    Rename(pdf_fileName, base_pdf_name)
                Else
                    File.Delete(pdf_fileName)
                End If
                ' The final working file keeps the archive's path and name with a .tmp extension.
                ' For example, C:\w\doc.zip becomes C:\w\doc.tmp.
                pdf_fileName = Path.ChangeExtension(pdf_fileName, ".tmp")
                For Each targetfile As Xceed.FileSystem.AbstractFile In targetfiles
                    ' VB's Rename fails if the destination exists, so any earlier file at the .tmp
                    ' path is removed first. With several entries, each one replaces the previous,
                    ' and the last entry in the list is what remains.
                    If File.Exists(pdf_fileName) Then File.Delete(pdf_fileName)
                    Rename(System.IO.Path.GetDirectoryName(pdf_fileName) + "\" + System.IO.Path.GetFileName(targetfile.FullName), pdf_fileName)
                Next
            ElseIf localcash <> "" Then
                FileCopy(pdf_fileName, base_pdf_name)
            End If

            Dim attr As FileAttributes = File.GetAttributes(pdf_fileName)
            ' The existing attributes are OR-ed with Hidden, NotContentIndexed and System, not
            ' replaced. The path is then recorded in g_tempfiles with the other temporary files.
            File.SetAttributes(pdf_fileName, attr Or FileAttributes.Hidden Or FileAttributes.NotContentIndexed Or FileAttributes.System)
            g_tempfiles.Add(pdf_fileName)
            Return True
        Catch exp As System.Net.WebException
            If exp.Status = WebExceptionStatus.ProtocolError Then
                Dim httpResponse = CType(exp.Response, HttpWebResponse)
                ' On an HTTP error the server's status code and description fill the message's
                ' format placeholders. The other branch shows the same resource without arguments.
                MessageBox.Show(String.Format(My.Resources.MSG_ERR_EKITSERVER1, httpResponse.StatusCode, httpResponse.StatusDescription), oTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show(My.Resources.MSG_ERR_EKITSERVER1, oTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Decrypts a DES-encrypted file into outFileName. The same UTF-8 bytes of key supply both the
    ''' key and the IV, each sized by ResizeBytesArray to the provider's required length.
    ''' </summary>
    Private Sub DecryptFile(ByVal fileName As String, ByVal outFileName As String, ByVal key As String)
        Dim des = New DESCryptoServiceProvider()
        Dim byteArrayKey = System.Text.Encoding.UTF8.GetBytes(key)
        des.Key = ResizeBytesArray(byteArrayKey, des.Key.Length)
        des.IV = ResizeBytesArray(byteArrayKey, des.IV.Length)

        Dim fs = New FileStream(fileName, FileMode.Open, FileAccess.Read)
        Dim desdencrypt = des.CreateDecryptor()
        Dim cryptostream = New CryptoStream(fs, desdencrypt, CryptoStreamMode.Read)
        Dim fsout = New FileStream(outFileName, FileMode.Create, FileAccess.Write)
        ' Data is decrypted in 256-byte chunks. The loop stops when the CryptoStream returns 0,
        ' after padding has been removed from the final block.
        Dim buffer(255) As Byte
        Dim readSize As Integer

        Try
            Do
                readSize = cryptostream.Read(buffer, 0, buffer.Length)
                If readSize > 0 Then
                    fsout.Write(buffer, 0, readSize)
                End If
            Loop While readSize > 0
        Finally
            ' The output is closed first so the written file is complete. The crypto stream is
            ' closed before the input file stream it wraps.
            fsout.Close()
            cryptostream.Close()
            fs.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Fits bytes into exactly newSize bytes. A shorter input is zero-padded. A longer input is
    ''' folded by XOR-ing each extra byte cyclically onto the start. For example, 10 bytes into 8
    ''' leaves bytes 0 to 7, with byte 8 XOR-ed into position 0 and byte 9 into position 1.
    ''' </summary>
    Private Shared Function ResizeBytesArray(ByVal bytes() As Byte, ByVal newSize As Integer) As Byte()
        Dim newBytes(newSize - 1) As Byte
        If bytes.Length <= newSize Then
            For i As Integer = 0 To bytes.Length - 1 Step 1
                newBytes(i) = bytes(i)
            Next
        Else
            Dim pos As Integer = 0
            For i As Integer = 0 To bytes.Length - 1 Step 1
                newBytes(pos) = newBytes(pos) Xor bytes(i)
                pos += 1
                If pos >= newBytes.Length Then
                    pos = 0
                End If
            Next
        End If
        Return newBytes
    End Function

    ''' <summary>
    ''' Fetches the server's XML for one file and writes it to xml_filename. It works like
    ''' getServerXML, but the caller supplies UserID and CourseID, and it makes no status or cursor
    ''' changes.
    ''' </summary>
    Public Sub getServerXMLOther(ByVal pdf_filename As String, ByVal xml_filename As String, ByVal UserID As String, ByVal CourseID As String)

        ' The relay check comes last, so when cashserver is True the relay URL is used whatever
        ' g_servertype is.
        Dim server_getURL As String = server_URL & "?mode=get"
        If g_servertype = 2 Then
            server_getURL = server_URL & "/RestViewer.php?mode=get"
        End If
        If cashserver = True Then
            server_getURL = serverRelayURL & "/RestViewer.php?mode=get"
        End If

        Dim postData As NameValueCollection = New NameValueCollection()
        Dim strBuff As StringWriter = New StringWriter()
        Dim writer = New XmlTextWriter(strBuff)
        writer.WriteStartDocument()
        writer.WriteStartElement("XMLData")

        Common.writeElement(writer, "UserID", UserID)
        Common.writeElement(writer, "CourseID", CourseID)
        Common.writeElement(writer, "FileName", pdf_filename)

        writer.WriteEndElement()
        writer.WriteEndDocument()

        writer.Flush()
        writer.Close()

        Try
            ' The XML goes in a single form field named "xml".
            postData.Add("xml", strBuff.ToString())
            Dim text As String = HTTPSend_PostData(server_getURL, postData, -1)
            ' A reply that is missing or shorter than 20 characters counts as "no data". The
            ' method then returns and leaves any existing xml_filename untouched.
            If text Is Nothing OrElse text.Length < 20 Then
                Exit Sub
            End If
            If System.IO.File.Exists(xml_filename) Then
                System.IO.File.Delete(xml_filename)
            End If
            ' Encoding.UTF8 writes a byte order mark. WriteLine adds a trailing newline after the
            ' server text.
            Dim outstream As IO.StreamWriter = New IO.StreamWriter(xml_filename, False, System.Text.Encoding.UTF8)
            outstream.WriteLine(text)
            outstream.Flush()
            outstream.Close()
        Catch ex As System.Net.WebException
            If ex.Status = WebExceptionStatus.ProtocolError Then
                Dim httpResponse = CType(ex.Response, HttpWebResponse)
                MsgBox(String.Format(My.Resources.MSG_ERR_SERVER2, httpResponse.StatusCode, httpResponse.StatusDescription), MsgBoxStyle.OkOnly, oTitle)
            Else
                MsgBox(My.Resources.MSG_ERR_SERVER1, MsgBoxStyle.OkOnly, oTitle)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Posts the current user, course and file name to the server and saves the returned XML to
    ''' xml_filename. A status message and a wait cursor are shown for the duration of the call.
    ''' </summary>
    Public Sub getServerXML(ByVal pdf_filename As String, ByVal xml_filename As String)
        LabelItem_Status.Text = My.Resources.MSG_GETTING_FROM_SERVER
        System.Windows.Forms.Application.DoEvents()

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        Dim server_getURL As String = server_URL & "?mode=get"
        If g_servertype = 2 Then
            server_getURL = server_URL & "/RestViewer.php?mode=get"
        End If
        If cashserver = True Then
            server_getURL = serverRelayURL & "/RestViewer.php?mode=get"
        End If

        Dim postData As NameValueCollection = New NameValueCollection()
        Dim strBuff As StringWriter = New StringWriter()
        Dim writer = New XmlTextWriter(strBuff)
        writer.WriteStartDocument()
        writer.WriteStartElement("XMLData")

        Common.writeElement(writer, "UserID", g_iesUserID)
        Common.writeElement(writer, "CourseID", g_courseid)
        Common.writeElement(writer, "FileName", pdf_filename)

        writer.WriteEndElement()
        writer.WriteEndDocument()

        writer.Flush()
        writer.Close()

        Try
            postData.Add("xml", strBuff.ToString())
            Dim text As String = HTTPSend_PostData(server_getURL, postData, -1)
            ' This early exit skips the reset at the end of the method, so it restores the label
            ' and cursor itself.
            If text Is Nothing OrElse text.Length < 20 Then
                LabelItem_Status.Text = ""
                Me.Cursor = System.Windows.Forms.Cursors.Default
                Exit Sub
            End If
            If System.IO.File.Exists(xml_filename) Then
                System.IO.File.Delete(xml_filename)
            End If
            Dim outstream As IO.StreamWriter = New IO.StreamWriter(xml_filename, False, System.Text.Encoding.UTF8)
            outstream.WriteLine(text)
            outstream.Flush()
            outstream.Close()
        Catch ex As System.Net.WebException
            If ex.Status = WebExceptionStatus.ProtocolError Then
                Dim httpResponse = CType(ex.Response, HttpWebResponse)
                MsgBox(String.Format(My.Resources.MSG_ERR_SERVER2, httpResponse.StatusCode, httpResponse.StatusDescription), MsgBoxStyle.OkOnly, oTitle)
            Else
                MsgBox(My.Resources.MSG_ERR_SERVER1, MsgBoxStyle.OkOnly, oTitle)
            End If
        End Try

        LabelItem_Status.Text = ""
        System.Windows.Forms.Application.DoEvents()

        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub


    ''' <summary>
    ''' Builds an XMLData document with one child element per key, in the collection's key order.
    ''' For a key holding several values, param(key) gives them joined by commas.
    ''' </summary>
    Private Function MakeRestXML(ByVal param As NameValueCollection) As String
        Dim strBuff As StringWriter = New StringWriter()
        Dim writer = New XmlTextWriter(strBuff)
        writer.WriteStartDocument()
        writer.WriteStartElement("XMLData")

        Dim key As String
        For Each key In param.Keys
            Common.writeElement(writer, key, param(key))
        Next

        writer.WriteEndElement()
        writer.WriteEndDocument()

        writer.Flush()
        writer.Close()

        Return strBuff.ToString()
    End Function

    ''' <summary>
    ''' Here url_pdf is a local file path, not a URL. The file is moved or unzipped into
    ''' pdf_fileName, and any exception is reported with a generic message and False.
    ''' </summary>
    Private Function Load_PDF(url_pdf As String, pdf_fileName As String) As Boolean
        Try
            If pdf_fileName.IndexOf(".zip") > 0 Then
                Licenser.LicenseKey = "YOUR-XCEED-ZIP-LICENSE-KEY"
                Dim file4zip As New Xceed.FileSystem.DiskFile(url_pdf)
                Dim archive As New ZipArchive(file4zip)
                If zippassword <> "" Then
                    archive.DefaultDecryptionPassword = zippassword
                End If
                ' Unlike Download_PDF, only .pdf entries are listed and extracted.
                Dim targetfiles() As Xceed.FileSystem.AbstractFile = archive.GetFiles(True, New Xceed.FileSystem.NameFilter("*.pdf"))
                Dim destfolder As New Xceed.FileSystem.DiskFolder(IO.Path.GetDirectoryName(pdf_fileName))
                archive.CopyFilesTo(m_events, "Extracting", destfolder, True, True, New Xceed.FileSystem.NameFilter("*.pdf"))
                ' File.Delete does nothing when no file exists at pdf_fileName.
                File.Delete(pdf_fileName)
                pdf_fileName = Path.ChangeExtension(pdf_fileName, ".tmp")
                For Each targetfile As Xceed.FileSystem.AbstractFile In targetfiles
                    Rename(System.IO.Path.GetDirectoryName(pdf_fileName) + "\" + System.IO.Path.GetFileName(targetfile.FullName), pdf_fileName)
                Next
            Else
                ' Copy then delete acts as a move. File.Copy does not overwrite, so an existing
                ' pdf_fileName makes it throw and the method returns False.
                File.Copy(url_pdf, pdf_fileName)
                File.Delete(url_pdf)
            End If

            Dim attr As FileAttributes = File.GetAttributes(pdf_fileName)
            File.SetAttributes(pdf_fileName, attr Or FileAttributes.Hidden Or FileAttributes.NotContentIndexed Or FileAttributes.System)
            g_tempfiles.Add(pdf_fileName)
            Return True
        Catch ex As Exception
            MsgBox(My.Resources.MSG_ERR_EKIT, MsgBoxStyle.OkOnly, oTitle)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Returns the active MDI child only when its Name is "FormDocument". Otherwise, or with no
    ''' active child, it returns Nothing.
    ''' </summary>
    Public Function GetFormDocument() As FormDocument
        If Me.ActiveMdiChild Is Nothing Then Return Nothing
        If Me.ActiveMdiChild.Name = "FormDocument" Then
            Return DirectCast(Me.ActiveMdiChild, allaBex.FormDocument)
        End If
        Return Nothing
    End Function



    ''' <summary>
    ''' Builds a bookmark whose action jumps to destinationPage. The bookmark is only created here,
    ''' and adding it to a document's outline is left to the caller.
    ''' </summary>
    Public Shared Function CreateBookmark(ByVal title As String, ByVal bookmarkColor As O2S.Components.PDF4NET.Graphics.PDFRgbColor, ByVal displayStyle As O2S.Components.PDFView4NET.PDFBookmarkDisplayStyle, ByVal destinationPage As PDFPage) As PDFBookmark
        Dim bookmark As New PDFBookmark
        bookmark.Title = title
        bookmark.Color = bookmarkColor
        bookmark.DisplayStyle = displayStyle

        Dim gotoAction As New Actions.PDFGoToAction
        gotoAction.Destination = New PDFPageDestination
        gotoAction.Destination.Page = destinationPage
        bookmark.Action = gotoAction
        Return bookmark
    End Function

    ''' <summary>
    ''' Holds the exception raised in ResponseCallback or ReadCallback until Download_PDF rethrows
    ''' it.
    ''' </summary>
    Private responseError As Exception

    ''' <summary>
    ''' The download callbacks run on thread-pool threads. BeginInvoke queues this same method on
    ''' the UI thread without blocking them, and there InvokeRequired is False, so the label is set
    ''' directly.
    ''' </summary>
    Private Sub SetStatusText(ByVal text As String)
        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(Of String)(AddressOf SetStatusText), text)
        Else
            LabelItem_Status.Text = text
        End If
    End Sub

    ''' <summary>
    ''' Completes the request started in Download_PDF and begins the chain of ReadCallback reads.
    ''' Any failure is stored and the wait flag is cleared so Download_PDF can stop waiting.
    ''' </summary>
    Private Sub ResponseCallback(ar As IAsyncResult)
        Try
            Dim request As HttpWebRequest = DirectCast(ar.AsyncState(), HttpWebRequest)
            Dim myResp As HttpWebResponse = request.EndGetResponse(ar)
            ' ContentLength is -1 when the server sends no length. ReadCallback then shows 0
            ' percent.
            responseLength = myResp.ContentLength
            responseSize = 0
            responseLastModified = myResp.LastModified
            SetStatusText(String.Format(My.Resources.MSG_PDF_DOWNLOAD1, responseData_pdffilename, 0))
            Dim responseStream As System.IO.Stream = myResp.GetResponseStream()
            requestData = New System.IO.MemoryStream()
            ' The upper bound is 102400, so the buffer holds 102401 bytes. ReadCallback reuses it
            ' for every read until the end of the stream.
            bufferData = New Byte(102400) {}
            Dim ar2 As IAsyncResult = responseStream.BeginRead(bufferData, 0, bufferData.Length, New AsyncCallback(AddressOf ReadCallback), responseStream)
        Catch ex As Exception
            responseError = ex
            responseWait = False
        End Try
    End Sub

    ' Read the response data from the web server
    ' By making this a recursive method, you could easily get all the data using single
    ' bytes.  However, this is grossly inefficient, so instead 102400 bytes are attempted
    ' each time the method is called.
    Private Sub ReadCallback(ar As IAsyncResult)
        Try
            Dim responseStream As System.IO.Stream = DirectCast(ar.AsyncState(), System.IO.Stream)

            ' readBytes contains the number of bytes actually read from the web server into the buffer
            Dim readBytes As Integer = responseStream.EndRead(ar)

            ' If readBytes is greater than 0, some data has been received from the web server,
            ' so copy it into requestData.
            If readBytes > 0 Then
                ' Every chunk is kept in memory, so the whole response is held in requestData
                ' before anything is written to disk.
                requestData.Write(bufferData, 0, readBytes)
                responseSize += readBytes
                ' Compute and display the percentage of data read so far
                Dim percent As Integer = If(responseLength > 0, CInt((responseSize / responseLength) * 100), 0)
                SetStatusText(String.Format(My.Resources.MSG_PDF_DOWNLOAD1, responseData_pdffilename, percent))
                ' Continue reading the response
                Dim ar2 As IAsyncResult = responseStream.BeginRead(bufferData, 0, bufferData.Length, New AsyncCallback(AddressOf ReadCallback), responseStream)
                Return
            End If

            ' If execution reaches here, the last of the response data was retrieved.
            ' We close the stream, and save and display the data.
            responseStream.Close()

            ' Save the response to a file
            Dim newFile As System.IO.FileStream = New System.IO.FileStream(responseData_filename, System.IO.FileMode.Create, System.IO.FileAccess.Write)
            ' FileMode.Create replaces any existing file at responseData_filename with the
            ' complete response.
            requestData.WriteTo(newFile)
            newFile.Close()
            requestData.Close()
            requestData.Dispose()
            requestData = Nothing

            bufferData = Nothing
            SetStatusText(String.Format(My.Resources.MSG_PDF_DOWNLOAD2, responseData_pdffilename))
            ' The memory stream and read buffer were just released, so a collection can reclaim
            ' the memory they held.
            GC.Collect()
            ' This is set only after the file is written and closed, so Download_PDF never reads a
            ' partial file on success.
            responseWait = False
        Catch ex As Exception
            responseError = ex
            responseWait = False
        End Try
    End Sub

    '既存のTab名と同じかのチェック
    Private Function checkTabName(ByVal title As String) As Boolean
        ' Returns True as soon as any tab's text equals title, so a duplicate title is detected
        ' before a new tab is opened.
        For Each item As SuperTabItem In TabStrip1.Tabs
            If item.Text = title Then
                Return True
            End If
        Next item
        Return False


    End Function

End Class
