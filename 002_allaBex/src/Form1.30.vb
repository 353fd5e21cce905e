#Region "Imports"

Imports System.IO
Imports System.Net
Imports System.Threading
Imports Microsoft.Win32
Imports System.Text
Imports System.Xml
Imports System.Environment
Imports System.Security.Principal
Imports System.Net.Sockets
Imports O2S.Components.PDFRender4NET
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDF4NET
Imports O2S.Components.PDF4NET.PDFFile
Imports O2S.Components.PDF4NET.PDFTextPage
Imports O2S.Components.PDF4NET.PDFTextExtractOptions
Imports O2S.Components.PDF4NET.PDFDocTextFinder
Imports O2S.Components.PDF4NET.Drawing
Imports O2S.Components.PDF4NET.Graphics.Shapes
Imports O2S.Components.PDF4NET.Graphics.Fonts
Imports System.Net.Mime.MediaTypeNames
Imports ZedGraph
Imports EventSourceV2
Imports Xceed.Compression
Imports Xceed.Compression.Formats
Imports Xceed.FileSystem
Imports Xceed.Zip
Imports System.Web
#End Region

Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    Private Sub ButtonItem_RefDoc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonItem_RefDoc.Click
        ' Handles the reference-documents button. It needs a server URL and a logged-in session.
        ' It fetches the list of courses and their documents as XML and lets the user pick one in
        ' FormServerList. It then opens the chosen PDFs by calling ButtonItem_New_Click once per
        ' file. Course and Course_Easy viewers download the whole course as one zip. Other viewer
        ' types read a course XML from doc_url and download each PDF, optionally reusing a
        ' per-user cache.
        If Me.server_URL = "" Then
            Return
        End If
        ' When not logged in, the login dialog is shown modally. g_iesSucess is checked again
        ' after it closes, because a result other than Cancel does not by itself mean the login
        ' succeeded.
        If g_iesSucess = False Then
            Dim frmD As DialogLogin = newLoginForm()
            Dim res As DialogResult = frmD.ShowDialog(Me)
            frmD.Dispose()
            If res = DialogResult.Cancel Then
                Return
            End If
            If g_iesSucess = False Then
                Return
            End If
        End If

        ' These seven lists are filled from a single response and are read by index. Clearing them
        ' first keeps entries from an earlier call from shifting the indexes of the new list.
        Me.array_CourseID.Clear()
        Me.array_CourseName.Clear()
        Me.array_StartDate.Clear()
        Me.array_CourseSchID.Clear()
        Me.array_DocumentFile.Clear()
        Me.array_DocumentTitle.Clear()
        Me.array_Message.Clear()

        ' Server type 2 serves the REST endpoint under /RestViewer.php. Other server types take
        ' the mode query appended directly to server_URL.
        Dim url As String = server_URL + "?mode=listpdf"
        If g_servertype = 2 Then
            url = Me.server_URL + "/RestViewer.php?mode=listpdf"
        End If

        Dim parameters As New System.Collections.Specialized.NameValueCollection
        Dim xmlParam As New System.Collections.Specialized.NameValueCollection

        ' The request carries the user ID and Documents=true, so the response includes a Documents
        ' block per course.
        xmlParam.Add("UserID", g_iesUserID)
        xmlParam.Add("Documents", "true")

        Try
            parameters.Add("xml", Me.MakeRestXML(xmlParam))
            ' A Nothing response ends the handler without any message. -1 is passed as the third
            ' argument of HTTPSend_PostData.
            Dim responseData As String = HTTPSend_PostData(url, parameters, -1)

            If responseData Is Nothing Then
                Return
            End If

            ' docs_file and docs_title collect the Document entries of the Documents element
            ' currently being read. They are replaced by fresh lists at each Documents start tag,
            ' so each block gets its own pair.
            Dim docs_file As New ArrayList
            Dim docs_title As New ArrayList
            Dim listReader As XmlReader = XmlReader.Create(New StringReader(responseData))
            ' Element names are matched one after another on the same node. ReadString consumes
            ' the element's text, and reading continues from the reader's new position.
            Do While listReader.Read()
                If listReader.NodeType = XmlNodeType.Element Then
                    If listReader.Name = "CourseID" Then
                        array_CourseID.Add(listReader.ReadString())
                    End If
                    If listReader.Name = "CourseName" Then
                        array_CourseName.Add(listReader.ReadString())
                    End If
                    If listReader.Name = "StartDate" Then
                        array_StartDate.Add(listReader.ReadString())
                    End If
                    If listReader.Name = "CourseSchID" Then
                        array_CourseSchID.Add(listReader.ReadString())
                    End If
                    If listReader.Name = "Documents" Then
                        docs_file = New ArrayList
                        docs_title = New ArrayList
                    End If
                    ' The file attribute is taken before ReadString, because ReadString moves the
                    ' reader off the element and its attributes.
                    If listReader.Name = "Document" Then
                        docs_file.Add(listReader.GetAttribute("file"))
                        docs_title.Add(listReader.ReadString())
                    End If
                    If listReader.Name = "Message" Then
                        array_Message.Add(listReader.ReadString())
                    End If
                End If
                ' On each Documents end tag the pair of lists is appended. Index n of
                ' array_DocumentFile and array_DocumentTitle then lines up with course n when each
                ' course carries exactly one Documents block.
                If listReader.NodeType = XmlNodeType.EndElement Then
                    If listReader.Name = "Documents" Then
                        array_DocumentFile.Add(docs_file)
                        array_DocumentTitle.Add(docs_title)
                    End If
                End If
            Loop

            listReader.Close()

            ' When no CourseID was returned, the handler skips the dialog and shows the first
            ' server Message instead, if there is one.
            If array_CourseID.Count > 0 Then
                Dim frmSL As New FormServerList

                frmSL.BackColor = Color.White
                frmSL.frmForm1 = Me
                ' The list view is pushed 30 pixels down while this dialog is open and is restored
                ' to full client height after ShowDialog returns.
                frmSL.ListViewEx1.Top = 30
                frmSL.ListViewEx1.Height = frmSL.ClientSize.Height - 30
                frmSL.Text = My.Resources.TITLE_REF
                ' The dialog is given a reference to this form before its list is displayed.
                frmSL.DisplayListView()

                LabelItem_Status.Text = My.Resources.STATUS_COMMENT_LIST
                frmSL.ColumnHeader5.Text = My.Resources.TEXT_STARTDATE

                frmSL.ShowDialog(Me)
                frmSL.ListViewEx1.Top = 0
                frmSL.ListViewEx1.Height = frmSL.ClientSize.Height

                LabelItem_Status.Text = ""
                System.Windows.Forms.Application.DoEvents()

                If frmSL.ListViewEx1.SelectedItems Is Nothing Then
                Else
                    ' Only a single selected row proceeds. Its Tag holds the index into the course
                    ' lists filled above.
                    If frmSL.ListViewEx1.SelectedItems.Count = 1 Then

                        Me.Cursor = Cursors.WaitCursor
                        Dim index As Integer = CType(frmSL.ListViewEx1.SelectedItems(0).Tag, Integer)

                        g_courseid = CType(array_CourseID(index), String)
                        g_coursename = CType(array_CourseName(index), String)
                        g_courseschid = CType(array_CourseSchID(index), String)
                        ' g_coursefile stays empty when the dialog reports a selected_CourseID,
                        ' and then every document of the course is opened. Otherwise the selected
                        ' row's second-column text is matched against the course's titles to
                        ' choose one file. Example: titles {"A","B"}, files {"a.pdf","b.pdf"} and
                        ' column text "B" give g_coursefile "b.pdf". When titles repeat, the last
                        ' match wins.
                        g_coursefile = ""
                        If frmSL.selected_CourseID = "" Then
                            Dim file_index As Integer
                            For file_index = 0 To CType(array_DocumentFile(index), ArrayList).Count - 1
                                Dim filetitle As String
                                filetitle = CType(CType(array_DocumentTitle(index), ArrayList).Item(file_index), String)
                                If frmSL.ListViewEx1.SelectedItems(0).SubItems(1).Text = filetitle Then
                                    g_coursefile = CType(CType(array_DocumentFile(index), ArrayList).Item(file_index), String)
                                End If
                            Next
                        End If

                        ' For the Course viewer types, the course is downloaded as one zip and
                        ' unpacked under g_ekitpath plus the course ID.
                        If g_viewertype = ViewerType.Course Or g_viewertype = ViewerType.Course_Easy Then
                            'キャッシュ機能無し    
                            Dim urlpost As String = server_URL + "?mode=getpdf"
                            If g_servertype = 2 Then
                                urlpost = Me.server_URL + "/RestViewer.php?mode=getpdf"
                            End If

                            Dim parameters01 As New System.Collections.Specialized.NameValueCollection
                            Dim client As System.Net.WebClient = New System.Net.WebClient()
                            ' When g_ProxySetting is False the configured g_Proxy is used; when
                            ' True, the system default proxy is used.
                            If g_ProxySetting = False Then '2016/12/21再帰proxy指定
                                client.Proxy = g_Proxy
                            Else
                                client.Proxy = System.Net.WebRequest.DefaultWebProxy
                            End If
                            ' Accept-Language falls back to ja when no locale is set.
                            If g_Locale = "" Then
                                client.Headers.Add("Accept-Language", "ja")
                            Else
                                client.Headers.Add("Accept-Language", g_Locale)
                            End If
                            ' The getpdf request body is an XMLData document with UserID, CourseID
                            ' and CourseSchID. It is built in memory and later posted as the xml
                            ' field.
                            Dim Sw As New System.IO.StringWriter
                            Dim Xw As XmlTextWriter
                            Xw = New XmlTextWriter(Sw)
                            Xw.WriteStartDocument()
                            Xw.WriteStartElement("XMLData")
                            writeElement(Xw, "UserID", g_iesUserID)
                            writeElement(Xw, "CourseID", g_courseid)
                            writeElement(Xw, "CourseSchID", g_courseschid)
                            Xw.WriteEndElement()
                            Xw.WriteEndDocument()
                            Xw.Flush()
                            Xw.Close()

                            ' g_ekitpath is joined to the course ID with no separator added, so
                            ' its value decides where the course folder is created.
                            If Not Directory.Exists(g_ekitpath + g_courseid) Then
                                Directory.CreateDirectory(g_ekitpath + g_courseid)
                            End If
                            ' extracted remains False after an empty response or a WebException.
                            ' In that case the dialog is disposed and the handler returns before
                            ' reading the course XML.
                            Dim extracted As Boolean = False
                            Try
                                parameters01.Add("xml", Sw.ToString)
                                Dim responseBytes As Byte() = client.UploadValues(urlpost, parameters01)
                                client.Dispose()

                                If (Not responseBytes Is Nothing) AndAlso (responseBytes.Length > 0) Then

                                    ' The response bytes are written to courseid.zip beside the
                                    ' course folder. The zip is unpacked and then deleted.
                                    Dim fs1 As New FileStream(g_ekitpath + g_courseid + ".zip", FileMode.Create, FileAccess.Write)
                                    Dim ii As Integer
                                    For ii = 0 To responseBytes.Length - 1
                                        fs1.WriteByte(responseBytes(ii))
                                    Next
                                    fs1.Close()

                                    Xceed.Zip.Licenser.LicenseKey = "YOUR-XCEED-LICENSE-KEY"

                                    Dim zipFile As Xceed.FileSystem.AbstractFile = New Xceed.FileSystem.DiskFile(g_ekitpath + g_courseid + ".zip")
                                    Dim zipRoot As Xceed.FileSystem.AbstractFolder = New ZipArchive(zipFile)
                                    Dim destFolder As Xceed.FileSystem.AbstractFolder = New DiskFolder(g_ekitpath + "\" + g_courseid)

                                    ' Every entry is copied into the course folder, replacing
                                    ' existing files. m_events receives progress for the
                                    ' "Extracting" operation.
                                    zipRoot.CopyFilesTo(m_events, "Extracting", destFolder, True, True, New NameFilter("*.*"))

                                    System.IO.File.Delete(g_ekitpath + g_courseid + ".zip")
                                    extracted = True

                                End If
                            Catch WebEx As WebException
                                MsgBox(WebEx.Message, vbOKOnly, oTitle)
                            Finally
                                client.Dispose()
                            End Try
                            System.Windows.Forms.Application.DoEvents()
                            If extracted = False Then
                                frmSL.Dispose()
                                Me.Cursor = Cursors.Default
                                Return
                            End If

                            Dim reader2 As XmlTextReader
                            ' The unpacked course folder must contain courseid.xml. Each PDF is
                            ' listed there as a telnoNor_eKit element with file, name and optional
                            ' default attributes.
                            reader2 = New XmlTextReader(g_ekitpath + g_courseid + "\" + g_courseid + ".xml")

                            Dim i As Integer = 0
                            Dim default_index As Integer = 0
                            ' g_pdffiles and g_tempfiles are rebuilt here with one entry each per
                            ' opened file, in the same order.
                            g_pdffiles.Clear()
                            g_tempfiles.Clear()
                            Do While reader2.Read()

                                If reader2.NodeType = XmlNodeType.Element Then
                                    Dim elementName = reader2.Name
                                    If elementName = "telnoNor_eKit" Then
                                        reader2.ReadAttributeValue()
                                        Dim att_file As String = reader2.GetAttribute("file")
                                        ' When a single file was chosen in the dialog, every
                                        ' element with a different file attribute is skipped.
                                        If g_coursefile <> "" And att_file <> g_coursefile Then
                                            Continue Do
                                        End If

                                        ' With g_cashe set, the PDF is opened in place from the
                                        ' course folder. Otherwise it is copied to a new temp
                                        ' file, and the course folder is deleted after the loop.
                                        If g_cashe = True Then
                                            g_pdf_filename = att_file
                                            g_filename = g_ekitpath + g_courseid + "\" + att_file
                                            g_pdffiles.Add(att_file)
                                            g_tempfiles.Add(g_filename)
                                        Else
                                            g_pdf_filename = att_file
                                            g_filename = Path.GetTempFileName()
                                            File.Copy(g_ekitpath + g_courseid + "\" + att_file, g_filename, True)
                                            g_pdffiles.Add(reader2.GetAttribute("file"))
                                            g_tempfiles.Add(g_filename)
                                        End If
                                        g_title = reader2.GetAttribute("name")
                                        ' i counts only the elements actually opened, so
                                        ' default_index is a position among opened files rather
                                        ' than among all elements.
                                        If reader2.GetAttribute("default") Is Nothing = False Then
                                            If reader2.GetAttribute("default") = "true" Then
                                                default_index = i
                                            End If
                                        End If
                                        i = i + 1
                                        preview_click = False
                                        ' ButtonItem_New_Click is called with no sender and opens
                                        ' a file from the globals set just above (g_filename,
                                        ' g_pdf_filename, g_title), so they must be assigned
                                        ' before the call. preview_click is cleared first.
                                        Call ButtonItem_New_Click(Nothing, Nothing)
                                    End If
                                End If
                            Loop
                            reader2.Close()
                            If g_cashe = False Then
                                DeleteDirectory(g_ekitpath + "\" + g_courseid)
                            End If

                            Cursor.Current = Cursors.Default
                        Else
                            ' Other viewer types read courseid.xml from doc_url, authenticated
                            ' with this form's userName and password.
                            Dim xmlWr_Req As Net.HttpWebRequest = CType(WebRequest.Create(doc_url + g_courseid + ".xml"), Net.HttpWebRequest)
                            xmlWr_Req.Credentials = New NetworkCredential(Me.userName, Me.password)
                            Dim xmlWr_Res As Net.HttpWebResponse = CType(xmlWr_Req.GetResponse(), Net.HttpWebResponse)
                            Dim xmlStream As Stream = xmlWr_Res.GetResponseStream()
                            Dim xmlReader2 As XmlReader = XmlReader.Create(xmlStream)

                            ' default_index and default_array_zip are indexed by position in
                            ' g_pdffiles, which may already hold files from earlier opens, so new
                            ' slots start at old_i. Both arrays grow by 100 when the next index
                            ' reaches their length. Example: with 3 existing files and 101 slots,
                            ' the 99th new element (index 101) resizes them to 202 slots.
                            Dim default_index As String()
                            default_index = New String(100) {}
                            Dim default_array_zip As String()
                            default_array_zip = New String(100) {}

                            Dim my_i As Integer = 0
                            Dim old_i As Integer = 0

                            ' old_i is the number of files already in g_pdffiles, so the download
                            ' loop below handles only the files added by this call.
                            If g_pdffiles.Count > 0 Then
                                old_i = g_pdffiles.Count
                            End If

                            Do While xmlReader2.Read()

                                If xmlReader2.NodeType = XmlNodeType.Element Then
                                    If xmlReader2.Name = "telnoNor_eKit" Then
                                        xmlReader2.ReadAttributeValue()
                                        If g_coursefile <> "" And xmlReader2.GetAttribute("file") <> g_coursefile Then
                                            Continue Do
                                        End If
                                        If my_i + old_i >= default_array_zip.Length Then
                                            ReDim Preserve default_index(my_i + old_i + 100)
                                            ReDim Preserve default_array_zip(my_i + old_i + 100)
                                        End If
                                        g_pdffiles.Add(xmlReader2.GetAttribute("file"))
                                        ' g_titles is appended in step with g_pdffiles, so index i
                                        ' names the same document in both lists.
                                        g_titles.Add(xmlReader2.GetAttribute("name"))
                                        If xmlReader2.GetAttribute("default") Is Nothing = False Then
                                            default_index(my_i + old_i) = xmlReader2.GetAttribute("default")
                                        End If

                                        ' zip="true" marks a document stored on the server as a
                                        ' zip. Its name in g_pdffiles is switched from .zip to
                                        ' .pdf, and the download URL switches it back below.
                                        If xmlReader2.GetAttribute("zip") Is Nothing = False Then
                                            default_array_zip(my_i + old_i) = xmlReader2.GetAttribute("zip")
                                            If default_array_zip(my_i + old_i) = "true" Then
                                                g_pdffiles(g_pdffiles.Count - 1) = g_pdffiles(g_pdffiles.Count - 1).ToString.Replace(".zip", ".pdf")
                                            End If
                                        End If

                                        my_i = my_i + 1

                                    End If
                                End If
                            Loop

                            xmlStream.Close()

                            Dim tmpPath As String = System.IO.Path.GetTempPath
                            ' Downloads and cache files go in a per-user temp folder named by the
                            ' Base64 of the UTF-8 user name. For example, user "ab" gives the
                            ' folder "YWI=".
                            Dim encodedUserName As String = System.Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(g_username))

                            For i As Integer = old_i To my_i + old_i - 1
                                Dim sXml As String
                                Dim filename2 As String
                                ' Zipped documents are fetched from the .zip form of the URL into
                                ' a random .zip name. Plain documents go into a random .tmp name.
                                ' For server type 2 the URL is rebuilt as doc_url, course ID, "/"
                                ' and the name from g_pdffiles, which replaces the .zip form.
                                If Not default_array_zip(i) Is Nothing And default_array_zip(i) = "true" Then
                                    sXml = doc_url + CType(g_pdffiles(i), String)
                                    sXml = sXml.Replace(".pdf", ".zip")
                                    If g_servertype = 2 Then
                                        sXml = doc_url + g_courseid + "/" + CType(g_pdffiles(i), String)
                                    End If
                                    filename2 = tmpPath + encodedUserName + "\" + System.IO.Path.GetRandomFileName + ".zip"
                                Else
                                    sXml = doc_url + CType(g_pdffiles(i), String)
                                    If g_servertype = 2 Then
                                        sXml = doc_url + g_courseid + "/" + CType(g_pdffiles(i), String)
                                    End If
                                    filename2 = tmpPath + encodedUserName + "\" + System.IO.Path.GetRandomFileName + ".tmp"
                                End If

                                Dim loadflg As Boolean = True
                                Dim cashPath As String = ""
                                ' A non-empty localcash turns on caching, with its value read as a
                                ' number of days. Zipped documents are cached as name.zcash and
                                ' plain ones as name.cash in the per-user folder.
                                If localcash <> "" Then
                                    'キャッシュ機能有り
                                    If Not default_array_zip(i) Is Nothing And default_array_zip(i) = "true" Then
                                        cashPath = tmpPath + encodedUserName + "\" + System.IO.Path.ChangeExtension(CType(g_pdffiles(i), String), ".zcash")
                                    Else
                                        cashPath = tmpPath + encodedUserName + "\" + System.IO.Path.ChangeExtension(CType(g_pdffiles(i), String), ".cash")
                                    End If

                                    If System.IO.File.Exists(cashPath) Then

                                        Dim fileDate As DateTime = System.IO.File.GetLastWriteTime(cashPath)

                                        ' A cache whose age, by DateDiff in days, is at most
                                        ' localcash is reused, and no download happens. CInt
                                        ' throws if localcash is not numeric.
                                        If DateDiff(DateInterval.Day, fileDate, Now) <= CInt(localcash) Then
                                            loadflg = False
                                            If System.IO.Path.GetExtension(cashPath) = ".cash" Then
                                                ' A plain cache file is copied to the temp name and
                                                ' marked hidden, system and not content-indexed.
                                                FileCopy(cashPath, filename2)
                                                Dim attr As System.IO.FileAttributes = System.IO.File.GetAttributes(filename2)
                                                System.IO.File.SetAttributes(filename2, attr Or IO.FileAttributes.Hidden Or IO.FileAttributes.NotContentIndexed Or IO.FileAttributes.System)
                                            End If
                                            If System.IO.Path.GetExtension(cashPath) = ".zcash" Then
                                                'zipキャッシュのコピー 
                                                Xceed.Zip.Licenser.LicenseKey = "YOUR-XCEED-LICENSE-KEY"

                                                Dim zipFile As Xceed.FileSystem.AbstractFile = New Xceed.FileSystem.DiskFile(cashPath)
                                                Dim cashArchive As Xceed.FileSystem.AbstractFolder = New ZipArchive(zipFile)
                                                ' A zip cache is opened with zippassword as its
                                                ' decryption password when one is set.
                                                If zippassword <> "" Then
                                                    CType(cashArchive, ZipArchive).DefaultDecryptionPassword = zippassword
                                                End If


                                                ' The entry list is taken before extraction, so each
                                                ' extracted file can be located by name and renamed
                                                ' afterwards.
                                                Dim tmpfiles As AbstractFile() = cashArchive.GetFiles(True, New NameFilter("*.*"))

                                                Dim destFolder2 As Xceed.FileSystem.AbstractFolder = New DiskFolder(System.IO.Path.GetDirectoryName(cashPath))

                                                cashArchive.CopyFilesTo(m_events, "Extracting", destFolder2, True, True, New NameFilter("*.*"))

                                                ' Each extracted file is renamed from its entry
                                                ' name, in the cache folder, to the .tmp form of
                                                ' filename2. That is the name g_filename is set to
                                                ' below. The file is then hidden like the plain
                                                ' cache copy.
                                                For Each shortFilePath As AbstractFile In tmpfiles
                                                    FileSystem.Rename(Path.GetDirectoryName(cashPath) + "\" + System.IO.Path.GetFileName(shortFilePath.FullName), System.IO.Path.ChangeExtension(filename2, ".tmp"))
                                                    Dim attr2 As System.IO.FileAttributes = System.IO.File.GetAttributes(System.IO.Path.ChangeExtension(filename2, ".tmp"))
                                                    System.IO.File.SetAttributes(System.IO.Path.ChangeExtension(filename2, ".tmp"), attr2 Or IO.FileAttributes.Hidden Or IO.FileAttributes.NotContentIndexed Or IO.FileAttributes.System)
                                                Next
                                            End If
                                        End If
                                    End If


                                End If

                                ' On a cache miss or with caching off, Download_PDF fetches the
                                ' file, receiving cashPath, which is empty when caching is off. A
                                ' False result closes the form and leaves the loop.
                                If loadflg = True Then
                                    System.Diagnostics.Trace.WriteLine(System.DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") + " 関連参照のPDFのダウンロード開始 " + filename2)
                                    If Download_PDF(sXml, filename2, cashPath) = False Then
                                        Me.Close()
                                        Exit For
                                    End If
                                    System.Diagnostics.Trace.WriteLine(System.DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") + " 関連参照のPDFのダウンロード終了 " + filename2)
                                Else
                                    ' On a cache hit, the .tmp path is added to g_tempfiles here.
                                    g_tempfiles.Add(System.IO.Path.ChangeExtension(filename2, ".tmp"))
                                    System.Diagnostics.Trace.WriteLine(System.DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") + " 関連参照のPDFがキャッシュから利用 " + filename2)
                                End If

                                ' In both the download and cache cases, the document is opened
                                ' from the .tmp form of filename2 with the title at the same
                                ' index.
                                g_pdf_filename = CType(g_pdffiles(i), String)
                                g_filename = System.IO.Path.ChangeExtension(filename2, ".tmp")
                                g_title = CType(g_titles(i), String)
                                preview_click = False
                                Call ButtonItem_New_Click(Nothing, Nothing)
                            Next


                        End If

                    End If
                End If
                ' The dialog is disposed on every path that reaches here, including when no row or
                ' several rows were selected.
                frmSL.Dispose()
            Else
                ' With no courses returned, only the first Message element from the response is
                ' shown.
                If array_Message.Count > 0 Then
                    Dim message As String = CType(array_Message(0), String)
                    MsgBox(message, vbOKOnly, oTitle)
                End If
            End If
        Catch ex As WebException
            ' Only WebException is caught here. Afterwards the cursor is reset to the default.
            MsgBox(ex.Message, vbOKOnly, oTitle)
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Toggles sync mode. It flips ButtonItem_Sync, swaps its icon for the DPI scale and sets
    ''' g_syncmode. For server type 2 at version 2 or above, it also posts syncoff or syncon with
    ''' this user, course and room. The handler returns at once while program_change is set.
    ''' </summary>
    Private Sub ButtonItem_Sync_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonItem_Sync.Click
        If program_change Then
            Return
        End If
        If ButtonItem_Sync.Checked = True Then

            ButtonItem_Sync.Checked = False
            ' The _15 icon variants are chosen only when dpiSaclae is exactly 1.5. Every other
            ' scale uses the base icon.
            If dpiSaclae = 1.5 Then
                ButtonItem_Sync.Image = My.Resources.sinchronize_26_15
            Else
                ButtonItem_Sync.Image = My.Resources.sinchronize_26
            End If
            g_syncmode = False
            ' The shell layout is recalculated after the button's image and state change.
            MetroShell1.RecalcLayout()
            If g_servertype = 2 And g_serverversion >= 2 Then
                Dim url As String = server_URL + "/RestViewer.php?mode=syncoff"
                Dim parameters As New System.Collections.Specialized.NameValueCollection
                Dim xmlParam As New System.Collections.Specialized.NameValueCollection
                xmlParam.Add("UserID", g_iesUserID)
                xmlParam.Add("CourseID", g_courseid)
                xmlParam.Add("RoomID", my_room)
                parameters.Add("xml", Me.MakeRestXML(xmlParam))
                ' The server's reply is not acted on. Only a trace line is written after the
                ' request.
                Dim responseData As String = HTTPSend_PostData(url, parameters, -1)
                Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") + " 会議参加 ")
                If responseData Is Nothing Then
                Else
                    If responseData <> "" Then
                    End If
                End If
            End If
        Else
            ButtonItem_Sync.Checked = True
            If dpiSaclae = 1.5 Then
                ButtonItem_Sync.Image = My.Resources.sinchronize_main_26_15
            Else
                ButtonItem_Sync.Image = My.Resources.sinchronize_main_26
            End If
            g_syncmode = True
            MetroShell1.RecalcLayout()
            If g_servertype = 2 And g_serverversion >= 2 Then
                ' The syncon request carries the same UserID, CourseID and RoomID fields as
                ' syncoff.
                Dim url As String = server_URL + "/RestViewer.php?mode=syncon"
                Dim parameters As New System.Collections.Specialized.NameValueCollection
                Dim xmlParam As New System.Collections.Specialized.NameValueCollection
                xmlParam.Add("UserID", g_iesUserID)
                xmlParam.Add("CourseID", g_courseid)
                xmlParam.Add("RoomID", my_room)
                parameters.Add("xml", Me.MakeRestXML(xmlParam))
                Dim responseData As String = HTTPSend_PostData(url, parameters, -1)
                Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") + " 会議参加 ")
                If responseData Is Nothing Then
                Else
                    If responseData <> "" Then
                    End If
                End If
            End If
            ' When g_synconly is set, turning sync on also broadcasts control-syncoff with no
            ' payload.
            If g_synconly = True Then
                sendBroadcastMessage("control-syncoff", Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts receiving messages. It requires a login and a Yes to the confirmation, then disables
    ''' the button. Servers below version 3 are polled by enabling Timer2. Newer servers have their
    ''' event stream restarted by calling sseStop before sseStart.
    ''' </summary>
    Private Sub ButtonItem_httpstatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_httpstatus.Click
        If g_iesSucess = False Then
            MsgBox(My.Resources.MSG_NOLOGIN_RECVMSG, MsgBoxStyle.OkOnly, oTitle)
            Exit Sub
        End If
        If MsgBox(My.Resources.MSG_RECV_CONFIRM, MsgBoxStyle.YesNo, oTitle) = MsgBoxResult.Yes Then
            ButtonItem_httpstatus.Enabled = False
            If g_serverversion < 3 Then
                Timer2.Enabled = True
            Else
                Me.sseStop()
                Me.sseStart()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Admin-only sync. It closes the menu popup, then, only for viewer_admin, broadcasts
    ''' control-syncoff and turns the Sync button on with its main icon, setting g_syncmode. Unlike
    ''' ButtonItem_Sync_Click, it posts no syncon request and does not recalculate the shell layout.
    ''' </summary>
    Private Sub ButtonItem_OnlySync_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_OnlySync.Click
        ButtonItem_Menu.ClosePopup()
        If viewer_admin Then
            sendBroadcastMessage("control-syncoff", Nothing)
            ButtonItem_Sync.Checked = True
            If dpiSaclae = 1.5 Then
                ButtonItem_Sync.Image = My.Resources.sinchronize_main_26_15
            Else
                ButtonItem_Sync.Image = My.Resources.sinchronize_main_26
            End If
            g_syncmode = True
        End If
    End Sub

End Class
