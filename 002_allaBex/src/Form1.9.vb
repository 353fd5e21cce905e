Imports System.ComponentModel
Imports System.Collections.Specialized
Imports System.Net
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Web

Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDFRender4NET
Imports O2S.Components.PDF4NET
Imports O2S.Components.PDF4NET.Annotations
Imports O2S.Components.PDF4NET.Forms
Imports System.IO
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports System.Security.AccessControl
Imports Xceed.Zip
Imports Xceed.Zip.Library
Imports Xceed.FileSystem
Imports Xceed.Compression
Imports Xceed.Compression.Formats
Imports EventSource4Net
Imports System.Xml

Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

#Region "PDFの操作"

#End Region

    ' temp file name

    ' PDF filename

    ' temp file titles (pages)

    ' file lists for cleanup

    ' PDF lists

    ' courseid

    ' course name

    ' username

    ' proxy net

    ' Timeout for Web access

#Region "インストール型モード"
#End Region

#Region "オンラインモード"
#End Region

#Region "仮想研究室"
#End Region

    '多国語対応　ロケール情報

#Region "Preload Add Tab"

    ''' <summary>
    ''' Adds one more document from the server to the open course. It fetches the course XML, keeps
    ''' each listed file that passes the path checks, and then loads only the last entry of
    ''' g_pdffiles. The file comes from the local cache, the local PDF folder or a download, in that
    ''' order. It opens as a new tab and is appended to course.tmp so that a later recovery can
    ''' reopen it.
    ''' </summary>
    Private Sub AddtionalDocument_Load()
        Dim doc_filename As String
        Dim course_url As String
        Dim course_data As System.IO.StreamWriter
        Dim temp_pdffile As String
        Dim pdfCashFile As String
        Dim nocash_flag As Boolean

        ' The course index is "<courseid>.xml" under doc_url and is requested with the stored user
        ' credentials.
        course_url = doc_url + g_courseid + ".xml"
        Dim httpWReq As System.Net.HttpWebRequest = CType(WebRequest.Create(course_url), HttpWebRequest)

        httpWReq.Credentials = New NetworkCredential(userName, password)

        Dim httpWRes As HttpWebResponse = CType(httpWReq.GetResponse(), HttpWebResponse)

        Dim responseStream As System.IO.Stream = httpWRes.GetResponseStream()

        Dim r As XmlReader = XmlReader.Create(responseStream)
        Dim pdfname As String
        Dim pdftitle As String
        Dim pdfzip As String = ""
        Dim pdf_index As Integer = 0
        Dim zip_defaults_array(100) As String

        ' Only telnoNor_eKit elements are used. Their file, name and optional zip attributes
        ' describe one document each.
        While r.Read
            If (r.NodeType = XmlNodeType.Element) Then
                If (r.Name = "telnoNor_eKit") Then
                    r.ReadAttributeValue()

                    pdfname = r.GetAttribute("file")
                    pdftitle = r.GetAttribute("name")
                    pdfzip = ""
                    If r.GetAttribute("zip") IsNot Nothing Then
                        pdfzip = r.GetAttribute("zip")
                        ' A zipped entry is listed under its .pdf name. The .zip name is rebuilt
                        ' later, when the download URL is formed.
                        If (pdfzip = "true") Then
                            pdfname = pdfname.ToString().Replace(".zip", ".pdf")
                        End If
                    End If
                    ' A file name is accepted only if it resolves inside the user's temp folder.
                    ' When a local PDF folder is configured, it must also resolve inside that
                    ' folder. A name such as "..\x.pdf" therefore fails both checks.
                    Dim pdfname_inside As Boolean = IsPathInsideFolder(Path.Combine(Path.GetTempPath, Convert.ToBase64String(Encoding.UTF8.GetBytes(g_username))), pdfname)
                    If pdfname_inside AndAlso g_localpdf <> "" Then
                        pdfname_inside = IsPathInsideFolder(g_localpdf, pdfname)
                    End If
                    ' Names already in g_pdffiles are skipped, so a document already open in the
                    ' course is not listed twice.
                    If pdfname_inside AndAlso Not g_pdffiles.Contains(pdfname) Then
                        g_pdffiles.Add(pdfname)
                        g_titles.Add(pdftitle)
                        ' The zip flag is stored at the same position as the new g_pdffiles entry,
                        ' so both can be read later with one index. The array has 101 slots (0 to
                        ' 100).
                        zip_defaults_array(g_pdffiles.Count - 1) = pdfzip
                    End If
                    pdf_index += 1
                End If
            End If

        End While
        responseStream.Close()
        Dim index As Integer
        ' The document to load is the last one in g_pdffiles.
        index = g_pdffiles.Count - 1

        Dim tmp = System.IO.Path.GetTempPath
        Dim user_folder As String
        user_folder = Convert.ToBase64String(Encoding.UTF8.GetBytes(g_username))

        ' The true argument makes this writer append. Lines for documents already open stay in the
        ' file, and this document is added after them.
        course_data = New System.IO.StreamWriter(tmp + user_folder + "\course.tmp", True, System.Text.Encoding.UTF8)

        If (zip_defaults_array(index) IsNot Nothing And zip_defaults_array(index) = "true") Then
            doc_filename = doc_url + CStr(g_pdffiles(index))
            ' For server type 2, documents sit in a folder named after the course id under
            ' doc_url. Otherwise they sit directly under doc_url.
            If g_servertype = 2 Then
                doc_filename = doc_url + g_courseid + "/" + CStr(g_pdffiles(index))
            Else
            End If
            ' Zipped documents are downloaded under their .zip name to a random .zip temp file.
            ' Plain documents go to a random .tmp file.
            doc_filename = doc_filename.Replace(".pdf", ".zip")
            temp_pdffile = Path.GetTempPath + Convert.ToBase64String(Encoding.UTF8.GetBytes(g_username)) + "\" + System.IO.Path.GetRandomFileName + ".zip"
        Else
            doc_filename = doc_url + CStr(g_pdffiles(index))
            If g_servertype = 2 Then
                doc_filename = doc_url + g_courseid + "/" + CStr(g_pdffiles(index))
            Else
            End If
            temp_pdffile = Path.GetTempPath + Convert.ToBase64String(Encoding.UTF8.GetBytes(g_username)) + "\" + System.IO.Path.GetRandomFileName + ".tmp"
        End If

        ' nocash_flag stays True unless a cached copy young enough to reuse is found below.
        nocash_flag = True
        pdfCashFile = ""

        ' localcash holds the maximum cache age in days. An empty value turns the cache off.
        If Not localcash = "" Then
            If (zip_defaults_array(index) IsNot Nothing And zip_defaults_array(index) = "true") Then
                ' The cache file sits in the user's temp folder under the document's name with a
                ' .zcash extension for zipped documents or .cash for plain ones.
                pdfCashFile = Path.GetTempPath + Convert.ToBase64String(Encoding.UTF8.GetBytes(g_username)) & "\" + Path.ChangeExtension(CStr(g_pdffiles(index)), ".zcash")
            Else
                pdfCashFile = Path.GetTempPath + Convert.ToBase64String(Encoding.UTF8.GetBytes(g_username)) + "\" + Path.ChangeExtension(CStr(g_pdffiles(index)), ".cash")
            End If
            If (IO.File.Exists(pdfCashFile)) Then
                Dim diff As Integer
                Dim CashCreationTime As DateTime = IO.File.GetLastWriteTime(pdfCashFile)
                ' DateDiff by Day counts calendar-day boundaries. For example, a cache written
                ' three days ago with localcash "5" gives diff 3, and 3 <= 5, so the cache is
                ' used.
                diff = DateDiff(DateInterval.Day, CashCreationTime, Now())
                If diff <= CInt(localcash) Then
                    nocash_flag = False
                    ' A plain cache is copied straight to the .tmp temp file. It is marked hidden,
                    ' system and not indexed, like the other temp copies.
                    If Path.GetExtension(pdfCashFile) = ".cash" Then
                        FileCopy(pdfCashFile, temp_pdffile)
                        Dim attribute As FileAttributes = IO.File.GetAttributes(temp_pdffile)
                        IO.File.SetAttributes(temp_pdffile, attribute Or FileAttributes.Hidden Or FileAttributes.NotContentIndexed Or FileAttributes.System)
                    End If
                    ' A zipped cache is extracted next to itself, decrypted with zippassword when
                    ' one is set.
                    If Path.GetExtension(pdfCashFile) = ".zcash" Then
                        Dim zipread As ZipArchive
                        Xceed.Zip.Licenser.LicenseKey = "YOUR-XCEED-ZIP-LICENSE-KEY"
                        Dim pdfZipDisk As DiskFile = New DiskFile(pdfCashFile)
                        zipread = New ZipArchive(pdfZipDisk)

                        If zippassword <> "" Then
                            zipread.DefaultDecryptionPassword = zippassword
                        End If

                        Dim localFiles As AbstractFile() = zipread.GetFiles(True, New NameFilter("*.*"))
                        Dim localfolder As New DiskFolder(Path.GetDirectoryName(pdfCashFile))
                        zipread.CopyFilesTo(m_events, "Extracting", localfolder, True, True, New NameFilter("*.*"))
                        For Each file As AbstractFile In localFiles
                            ' Each extracted entry is renamed to the temp file name with a .tmp
                            ' extension. That is the name assigned to g_filename below.
                            Rename(Path.GetDirectoryName(pdfCashFile) & "\" & Path.GetFileName(file.FullName), Path.ChangeExtension(temp_pdffile, ".tmp"))
                            Dim attribute As FileAttributes = IO.File.GetAttributes(Path.ChangeExtension(temp_pdffile, ".tmp"))
                            IO.File.SetAttributes(Path.ChangeExtension(temp_pdffile, ".tmp"), attribute Or FileAttributes.Hidden Or FileAttributes.NotContentIndexed Or FileAttributes.System)
                        Next
                    End If
                End If
            End If
        End If

        ' With no usable cache, the document comes from the local PDF folder or the server.
        If nocash_flag Then
            Dim szUpdate As String = ""
            If g_localpdf <> "" Then
                ' The local copy's write time is the reference that the server's Last-Modified is
                ' compared against.
                Dim LastModified As DateTime = IO.File.GetLastWriteTime(g_localpdf + "\" + CStr(g_pdffiles(index)))
                Dim update_check As Boolean = False

                Dim objUpReq As HttpWebRequest = Nothing
                Dim objUpRes As HttpWebResponse = Nothing
                Try

                    objUpReq = CType(WebRequest.Create(doc_filename), System.Net.HttpWebRequest)
                    ' A HEAD request fetches only the headers, so Last-Modified can be checked
                    ' without downloading the file.
                    objUpReq.Method = "HEAD"

                    objUpRes = CType(objUpReq.GetResponse(), System.Net.HttpWebResponse)

                    Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") + " PDFのサーバチェック " + doc_filename + " StatusCode:" + CStr(objUpRes.StatusCode) + " LastModified:" + CStr(objUpRes.LastModified))

                    If objUpRes.StatusCode = HttpStatusCode.OK Then
                        ' Both times are formatted as "yyyy/MM/dd HH:mm:ss". In that form,
                        ' comparing the strings gives the same order as comparing the dates, so
                        ' the string "<" below means "the server copy is newer".
                        szUpdate = objUpRes.LastModified.ToString("yyyy/MM/dd HH:mm:ss")
                        Dim szLastModified As String
                        szLastModified = LastModified.ToString("yyyy/MM/dd HH:mm:ss")
                        Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") + " PDFの比較結果  strUpdate:" + szLastModified + " strLastModified:" + szUpdate)
                        If szLastModified < szUpdate Then
                            update_check = True
                        End If
                    End If

                Catch
                Finally

                    If objUpRes IsNot Nothing Then
                        objUpRes.Close()
                    End If

                End Try

                ' A newer server copy is downloaded. If the download fails, the form closes and
                ' nothing is added.
                If update_check Then

                    Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") + " PDFのダウンロード開始 " + temp_pdffile)

                    If Not Download_PDF(doc_filename, temp_pdffile, pdfCashFile) Then
                        Me.Close()
                        Exit Sub
                    End If

                    Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") + " PDFのダウンロード終了 " + temp_pdffile)

                    ' The download also replaces the local copy. Its write time is set to the
                    ' server's Last-Modified, so the next check compares equal times and does not
                    ' download again.
                    FileCopy(temp_pdffile, g_localpdf + "\" + CStr(g_pdffiles(index)))
                    IO.File.SetLastWriteTime(g_localpdf + "\" + CStr(g_pdffiles(index)), DateTime.Parse(szUpdate))

                Else

                    ' The local copy is used. The temp copy keeps the original write time and is
                    ' recorded in g_tempfiles for cleanup.
                    FileCopy(g_localpdf + "\" + CStr(g_pdffiles(index)), temp_pdffile)
                    Dim attribute As FileAttributes = IO.File.GetAttributes(temp_pdffile)
                    IO.File.SetAttributes(temp_pdffile, attribute Or FileAttributes.Hidden Or FileAttributes.NotContentIndexed Or FileAttributes.System)
                    IO.File.SetLastWriteTime(temp_pdffile, LastModified)
                    Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") + " PDFのローカル使用 " + temp_pdffile)
                    g_tempfiles.Add(temp_pdffile)
                End If
            Else
                ' With no local PDF folder, the document is always downloaded.
                Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") + " PDFのダウンロード開始 " + temp_pdffile)
                If Not Download_PDF(doc_filename, temp_pdffile, pdfCashFile) Then
                    Me.Close()
                    Exit Sub
                End If
                Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") + " PDFのダウンロード終了 " + temp_pdffile)
            End If
        Else
            ' For a cache hit, the extracted or copied .tmp file is the one recorded for cleanup.
            g_tempfiles.Add(Path.ChangeExtension(temp_pdffile, ".tmp"))
            Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") + " PDFがキャッシュから利用 " + temp_pdffile)

        End If

        ' These globals are set just before ButtonItem_New_Click is invoked. Load_Contents uses
        ' the same order for each document.
        g_pdf_filename = g_pdffiles(index)
        g_filename = Path.ChangeExtension(temp_pdffile, ".tmp")
        g_title = g_titles(index)
        preview_click = False
        Me.ButtonItem_New_Click(Nothing, Nothing)
        ' The new document's tab is the last one, so it becomes the selected tab.
        TabStrip1.SelectedTabIndex = TabStrip1.Tabs.Count - 1
        ' Each line of course.tmp has the form "tempfile,pdfname,title". Recovery splits it into
        ' at most three fields, so only the title may contain commas.
        course_data.WriteLine(g_filename + "," + CStr(g_pdffiles(index)) + "," + g_title)

        course_data.Close()

    End Sub

    ''' <summary>
    ''' Returns True only when relativeName, combined with baseFolder and fully resolved, stays
    ''' under baseFolder. An empty name, or a path that cannot be resolved, gives False.
    ''' </summary>
    Private Function IsPathInsideFolder(ByVal baseFolder As String, ByVal relativeName As String) As Boolean
        If String.IsNullOrEmpty(relativeName) Then
            Return False
        End If
        Try
            ' A single trailing separator is forced onto the base path. Without it, a base of
            ' "C:\T\ab" would also accept "C:\T\abc\x.pdf".
            Dim basePath As String = Path.GetFullPath(baseFolder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) + Path.DirectorySeparatorChar
            ' GetFullPath collapses ".." segments. With base "C:\T\ab\", the name "x.pdf" resolves
            ' to "C:\T\ab\x.pdf" (True), while "..\x.pdf" resolves to "C:\T\x.pdf" (False). A
            ' rooted name replaces the base in Combine and is checked the same way.
            Dim fullPath As String = Path.GetFullPath(Path.Combine(basePath, relativeName))
            ' The comparison ignores case, matching how paths are compared on Windows.
            Return fullPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Loads a course from a CD or a folder. It decrypts and extracts the first .iekit file, reads
    ''' its XML index, and asks the user to confirm in Dialog1. It then offers recovery from saved
    ''' files, or loads every listed document as a tab and rewrites course.tmp. It returns False,
    ''' usually after closing the form, when there is no course, no documents, a cancel or an error.
    ''' </summary>
    Private Function Load_Contents() As Boolean

        Dim tmp = System.IO.Path.GetTempPath

        ' ドライブ一覧の取得
        Dim drives As String() = System.IO.Directory.GetLogicalDrives()
        Dim findCD As Boolean = False

        ' When no path is preset, the first CD-ROM drive becomes the source. findCD is set only in
        ' that case, and it decides the progress text later.
        If (g_cdPath = "") Then
            For Each drive As String In drives
                Dim drive_info As New System.IO.DriveInfo(drive)

                If (drive_info.DriveType = IO.DriveType.CDRom) Then

                    g_cdPath = drive
                    findCD = True

                    Exit For
                End If
            Next
        End If
        Dim dlg As Dialog1 = New Dialog1

        dlg.frmForm1 = Me
        If viewerlogo IsNot Nothing Then
            dlg.PictureBox1.Image = viewerlogo
        End If
        Dim zip_defaults As String
        zip_defaults = ""

        ' These three arrays are indexed by document position in the XML and have 101 slots each.
        ' A course with more entries raises an exception, which the Catch below reports as an eKit
        ' error.
        Dim iekit(100) As String
        Dim zip_defaults_array(100) As String
        Dim zip_array(100) As String

        Dim pdf_index As Integer = 0
        g_courseid = ""
        g_coursename = ""

        Dim eKitFiles As String

        ' GetTempFileName creates an empty temp file. It receives the decrypted archive, and its
        ' name plus "unzip" names the extraction folder.
        eKitFiles = System.IO.Path.GetTempFileName()


        Windows.Forms.Application.DoEvents()
        Cursor.Current = Cursors.WaitCursor
        Try
            ' 研究室ファイル(*.iekit)一覧を取得する
            Dim fsInfos As String() = IO.Directory.GetFiles(g_cdPath, "*.iekit")

            If (fsInfos.Length > 0) Then
                ' Only the first .iekit file is used. Its file name, without extension, becomes
                ' the course id and names the XML index inside the archive.
                g_courseid = Path.GetFileNameWithoutExtension(fsInfos(0))

                ' The .iekit file is decrypted into a zip archive, which is then extracted with
                ' zippassword when one is set.
                DecryptFile(fsInfos(0), eKitFiles, "YOUR-EKIT-KEY")

                If (Not System.IO.Directory.Exists(eKitFiles + "unzip")) Then
                    System.IO.Directory.CreateDirectory(eKitFiles + "unzip")
                End If

                Dim zipread As ZipArchive

                Xceed.Zip.Licenser.LicenseKey = "YOUR-XCEED-ZIP-LICENSE-KEY"

                Dim zipEkitDisk As DiskFile = New DiskFile(eKitFiles)
                zipread = New ZipArchive(zipEkitDisk)

                If zippassword <> "" Then
                    zipread.DefaultDecryptionPassword = zippassword
                End If

                Dim localfolder As New DiskFolder(eKitFiles + "unzip")
                zipread.CopyFilesTo(m_events, "Extracting", localfolder, True, True, New NameFilter("*.*"))
            Else
                MsgBox(My.Resources.MSG_NOCOURSE, MsgBoxStyle.OkOnly, oTitle)
                Me.Close()
                Windows.Forms.Cursor.Current = Cursors.Default
                Return False
            End If

            ' The index "<courseid>.xml" must be in the extracted folder. If it is missing, the
            ' reader throws and the Catch reports an eKit error.
            Dim reader As New System.IO.StreamReader(eKitFiles + "unzip\" + g_courseid + ".xml", System.Text.Encoding.UTF8)

            Dim r As XmlReader = XmlReader.Create(reader)
            While r.Read
                If (r.NodeType = XmlNodeType.Element) Then
                    ' telnoNor_Course gives the course name. telnoNor_eKit adds a document with
                    ' its default and zip flags. telnoNor_vLab adds a virtual-lab name and prefix.
                    If (r.Name = "telnoNor_Course") Then
                        r.ReadAttributeValue()
                        g_coursename = r.GetAttribute("name")
                    End If
                    If (r.Name = "telnoNor_eKit") Then
                        r.ReadAttributeValue()
                        g_pdffiles.Add(r.GetAttribute("file"))
                        g_titles.Add(r.GetAttribute("name"))
                        If (r.GetAttribute("default")) IsNot Nothing Then
                            iekit(pdf_index) = r.GetAttribute("default")
                        End If
                        If (r.GetAttribute("zip")) IsNot Nothing Then
                            zip_array(pdf_index) = r.GetAttribute("zip")
                        End If
                        pdf_index += 1
                    End If
                    If (r.Name = "telnoNor_vLab") Then
                        r.ReadAttributeValue()
                        ' The counter is incremented before storing, so the first lab goes into
                        ' slot 1.
                        g_vlabcount += 1
                        g_vlabname(g_vlabcount) = r.GetAttribute("name")
                        g_vlabprefix(g_vlabcount) = r.GetAttribute("prefix")
                    End If
                End If
            End While
            reader.Close()
            ' A course with no documents is rejected before the dialog is shown.
            If g_pdffiles.Count = 0 Then

                MsgBox(My.Resources.MSG_NOEKIT, MsgBoxStyle.OkOnly, oTitle)
                Me.Close()
                Windows.Forms.Cursor.Current = Cursors.Default
                Return False
            End If

            dlg.TextBox_Cource.Text = g_coursename

            dlg.TextBox_Room.Visible = False
            dlg.LabelX5.Visible = False
            ' Centres the dialog over this form.
            dlg.Left = Me.Left + Me.Width / 2 - dlg.Width / 2
            dlg.Top = Me.Top + Me.Height / 2 - dlg.Height / 2
            ' Cancel returns False without closing the form.
            If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                Windows.Forms.Cursor.Current = Cursors.Default
                Return False
            Else
                ' Dialog OK
            End If
            dlg.Dispose()

            Windows.Forms.Application.DoEvents()
            Cursor.Current = Cursors.WaitCursor
            Me.CircularProgress1.Visible = True
            Me.CircularProgress1.IsRunning = True
            Me.CircularProgress1.Value = 0
            If findCD Then
                Me.CircularProgress1.Text = My.Resources.TEXT_READ_CD

            Else
                Me.CircularProgress1.Text = My.Resources.TEXT_READ_FILE

            End If
            Windows.Forms.Application.DoEvents()
            Dim user_folder As String
            user_folder = Convert.ToBase64String(Encoding.UTF8.GetBytes(g_username))
            ' All temp copies, course.tmp and the .sav files live in a per-user folder named after
            ' the Base64 of the UTF-8 user name.
            If Not System.IO.Directory.Exists(tmp + user_folder) Then
                MkDir(tmp + user_folder)
            End If

            ' An optional start page opens first, as a maximized child browser window.
            If startpage_url <> "" Then
                Dim frmStartPage As FormWebBrowser
                frmStartPage = New FormWebBrowser
                frmStartPage.MdiParent = Me
                frmStartPage.frmForm1 = Me
                frmStartPage.WebBrowser1.Navigate(startpage_url)
                frmStartPage.Text = My.Resources.TITLE_STARTPAGE
                frmStartPage.WindowState = FormWindowState.Maximized
                frmStartPage.Show()
                Windows.Forms.Application.DoEvents()

            End If

            Dim recoverys As String()
            Dim i As Integer

            ' .sav files left in the user folder mean an earlier session can be restored. The user
            ' is asked whether to restore it.
            recoverys = System.IO.Directory.GetFiles(tmp + user_folder, "*.sav")

            If recoverys.Length > 0 Then
                If MsgBox(My.Resources.MSG_CONF_RECOV, MsgBoxStyle.YesNo, oTitle) = MsgBoxResult.Yes Then
                    g_recovert_mode = True

                    For i = 0 To recoverys.Length - 1
                        ' Each .sav file overwrites the file whose name it carries without ".sav",
                        ' and the restored file is marked hidden and system.
                        Dim targetFile As String = recoverys(i).Replace(".sav", "")
                        IO.File.Delete(targetFile)
                        IO.File.Copy(recoverys(i), targetFile)
                        Dim attribute As FileAttributes = IO.File.GetAttributes(targetFile)
                        IO.File.SetAttributes(targetFile, attribute Or FileAttributes.Hidden Or FileAttributes.NotContentIndexed Or FileAttributes.System)
                    Next

                    ' course.tmp lists the documents of the earlier session. Each line reopens one
                    ' tab from its temp file, so the temp files themselves are not read from the
                    ' course again.
                    Dim course_reader As New System.IO.StreamReader(tmp + user_folder + "\course.tmp", System.Text.Encoding.UTF8)
                    g_pdffiles.Clear()

                    Dim eachLine As String
                    Dim colData() As String
                    While course_reader.Peek > -1
                        eachLine = course_reader.ReadLine
                        ' The split limit of 3 keeps any commas in the title inside colData(2).
                        colData = eachLine.Split(New Char() {","c}, 3)

                        g_tempfiles.Add(colData(0))
                        g_pdffiles.Add(colData(1))

                        g_filename = colData(0)
                        g_title = colData(2)
                        preview_click = False
                        Me.ButtonItem_New_Click(Nothing, Nothing)
                        Dim currentChildForm As FormDocument
                        currentChildForm = Me.ActiveMdiChild


                        'メモファイルの読み込み
                        If (IO.File.Exists(colData(0) & ".note")) Then
                            ' Notes for a document are kept in "<tempfile>.note". The resolver is
                            ' cleared so that no external resources are fetched while it is read.
                            Dim reader_note As System.Xml.XmlTextReader = New System.Xml.XmlTextReader(colData(0) & ".note")
                            reader_note.XmlResolver = Nothing
                            Dim page As Integer
                            While reader_note.Read       '要素ごとに読みこんでいく
                                If reader_note.NodeType = Xml.XmlNodeType.Element Then
                                    If reader_note.Name = "telnoNorView_Page" Then
                                        reader_note.ReadAttributeValue()

                                        ' The page attribute is 1-based. The note arrays are
                                        ' 0-based, hence page - 1 below. A Notes element takes the
                                        ' page number from the last Page element read before it.
                                        page = reader_note.GetAttribute("page")
                                    End If
                                    If reader_note.Name = "telnoNorView_Notes" Then
                                        reader_note.ReadAttributeValue()

                                        If reader_note.GetAttribute("CreationDate") <> "" Then
                                            currentChildForm.notes_creationDate(page - 1) = reader_note.GetAttribute("CreationDate")
                                        End If
                                        If reader_note.GetAttribute("ModifiedDate") <> "" Then
                                            currentChildForm.notes_modifiedDate(page - 1) = reader_note.GetAttribute("ModifiedDate")
                                        End If

                                        ' ReadString takes the element's text content as the note
                                        ' body.
                                        currentChildForm.notes_text(page - 1) = reader_note.ReadString
                                    End If
                                End If
                            End While
                            reader_note.Close()
                        End If

                        currentChildForm.BuildBookmarkIcon()

                        ' The first page's note is shown at once.
                        currentChildForm.RichTextBox1.Text = currentChildForm.notes_text(0)

                        Me.enableDocumentWindow(currentChildForm)
                    End While

                    Dim frm As FormDocument
                    ' Restored document windows are made visible only after all of them are
                    ' loaded.
                    For Each frm In Me.MdiChildren.OfType(Of FormDocument)()
                        frm.Visible = True
                    Next

                    Me.CircularProgress1.Visible = False
                    Me.CircularProgress1.IsRunning = False
                    Me.LabelItem_Status.Text = My.Resources.STATUS_RECOV
                    g_recovert_mode = False

                    ' A successful recovery returns here and skips normal loading from the course
                    ' archive.
                    Return True
                End If
            End If

            Dim default_active_tab_index As Integer
            default_active_tab_index = -1

            ' The false argument makes this writer overwrite course.tmp, so it starts fresh with
            ' this course's documents.
            Dim course_data As System.IO.StreamWriter = New System.IO.StreamWriter(tmp + user_folder + "\course.tmp", False, System.Text.Encoding.UTF8)
            Dim temp_pdffile As String
            Dim index As Integer
            Dim doc_filename As String

            For index = 0 To g_pdffiles.Count - 1

                ' A zip flag of "true" means the archive holds the document under its .zip name.
                ' It is copied to a .zip temp file, and plain documents go to a .tmp file.
                If (zip_array(index) IsNot Nothing And zip_array(index) = "true") Then
                    doc_filename = eKitFiles + "unzip\" + CStr(g_pdffiles(index))
                    doc_filename = doc_filename.Replace(".pdf", ".zip")
                    temp_pdffile = Path.GetTempPath + Convert.ToBase64String(Encoding.UTF8.GetBytes(g_username)) + "\" + System.IO.Path.GetRandomFileName + ".zip"
                Else
                    doc_filename = eKitFiles + "unzip\" + CStr(g_pdffiles(index))
                    temp_pdffile = Path.GetTempPath + Convert.ToBase64String(Encoding.UTF8.GetBytes(g_username)) + "\" + System.IO.Path.GetRandomFileName + ".tmp"
                End If

                ' If any document fails to load, the form closes and the load stops.
                If Not Load_PDF(doc_filename, temp_pdffile) Then
                    Me.Close()
                    Return False
                End If

                ' The tab opens from the .tmp name, whether or not the source was zipped.
                g_filename = Path.ChangeExtension(temp_pdffile, ".tmp")
                g_title = g_titles(index)
                g_pdf_filename = g_pdffiles(index)

                preview_click = False
                Me.ButtonItem_New_Click(Nothing, Nothing)

                ' If several documents are marked default, the last one wins. For example,
                ' defaults at positions 1 and 3 select tab 3.
                If (iekit(index) = "true") Then
                    default_active_tab_index = index
                End If
                course_data.WriteLine(g_filename + "," + CStr(g_pdffiles(index)) + "," + g_title)

            Next

            ' Without any default, the tab selection is left as ButtonItem_New_Click set it.
            If default_active_tab_index >= 0 Then
                Me.TabStrip1.SelectedTabIndex = default_active_tab_index

            End If

            Me.CircularProgress1.Visible = False

            course_data.Close()

        Catch ex As Exception
            ' Any failure after the course file is found, such as a missing index, a broken
            ' archive or more than 101 entries, is reported as an eKit error and closes the form.
            MsgBox(My.Resources.MSG_ERR_EKIT, MsgBoxStyle.OkOnly, oTitle)
            Me.Close()
            Return False

        End Try

        Return True

    End Function

#Region "Additinal PDFs"

#End Region


#Region "HTTPS Access"


    ''' <summary>
    ''' Posts param as a UTF-8 form body to url and returns the response text. It returns Nothing on
    ''' a WebException, and the error details are left in the HTTPSend_* fields. Exceptions of other
    ''' types are not caught and reach the caller.
    ''' </summary>
    Public Function HTTPSend_PostData(ByVal url As String, ByVal param As NameValueCollection, Optional ByVal timeout As Integer = -1) As String
        ' パラメータ用オブジェクトを生成
        Dim mySendData As NameValueCollection = param

        ' 送信文字列　パラメータ用オブジェクトを連結文字列に変換
        Dim enc As Encoding = Encoding.GetEncoding("utf-8")

        Dim buf As String = Nothing
        Dim request As HttpWebRequest
        Dim response As HttpWebResponse
        Dim reqStrm As Stream
        Dim resStrm As Stream
        Dim sr As StreamReader

        ' The error flags are cleared on every call, so the caller reads them after each call.
        HTTPSend_ProtcolError = False
        HTTPSend_StausError = False

        GC.Collect()
        Try
            ' The body has the form "key=value&" for each key. Only the values are URL-encoded,
            ' and a trailing "&" remains. For example, a=1 and b=x y gives "a=1&b=x+y&".
            Dim postData As StringBuilder = New StringBuilder
            Dim sendDataKey As String
            For Each sendDataKey In mySendData.Keys
                postData.Append(sendDataKey)
                postData.Append("=")
                postData.Append(HttpUtility.UrlEncode(mySendData(sendDataKey), enc))
                postData.Append("&")
            Next
            GC.Collect()
            ' 送信文字列をmysenddataのエンコードによってbyte配列に変換してから取得
            Dim PostDataBytes As Byte() = enc.GetBytes(postData.ToString)
            GC.Collect()
            ' POST送信する文字列をバイト配列に変換
            ' 送信先と送信先サーバでの処理方法を指定して、WebRequestオブジェクトを作成
            request = CType(WebRequest.Create(url), HttpWebRequest)
            ' When g_ProxySetting is False, the configured g_Proxy is used. Otherwise the system
            ' default proxy is used.
            If (g_ProxySetting = False) Then
                request.Proxy = CType(g_Proxy, IWebProxy)
            Else
                request.Proxy = WebRequest.DefaultWebProxy
            End If

            ' Without a locale setting, the server is asked for Japanese responses.
            If (g_Locale = "") Then
                request.Headers.Add("Accept-Language", "ja")
            Else
                request.Headers.Add("Accept-Language", g_Locale)
            End If

            ' HTTPメソッドとして、POSTを指定
            request.Method = "POST"
            ' POST送信する文字列の長さを指定
            If (timeout = -1) Then
                ' timeout -1 selects g_request_timeout. Either value is multiplied by
                ' max_bookmark_count, so 30000 with a count of 2 gives 60000 milliseconds.
                request.Timeout = g_request_timeout * max_bookmark_count
            Else
                request.Timeout = timeout * max_bookmark_count
            End If

            request.ContentType = "application/x-www-form-urlencoded"
            request.ContentLength = PostDataBytes.Length
            ' データをPOST送信するためのストリームを取得
            reqStrm = request.GetRequestStream()

            ' 送信するデータを書き込む
            reqStrm.Write(PostDataBytes, 0, PostDataBytes.Length)
            ' 閉じる
            reqStrm.Close()
            ' サーバーからの応答を受信するためのWebResponseオブジェクトを取得
            response = CType(request.GetResponse(), HttpWebResponse)
            ' 応答データを受信するためのストリームを取得
            resStrm = response.GetResponseStream()
            ' 受信して表示 エンコーディングはmysenddataのものに合わせる
            sr = New StreamReader(resStrm, enc)
            buf = sr.ReadToEnd()
            ' 閉じる
            sr.Close()
            resStrm.Close()
            resStrm = Nothing
            sr = Nothing
            ' リクエスト、レスポンスの破棄
            request = Nothing
            response = Nothing

        Catch ex As WebException
            HTTPSend_StausError = True
            If (ex.Status = WebExceptionStatus.ProtocolError) Then
                HTTPSend_ProtcolError = True
                HTTPSend_Status = CType(ex.Response, HttpWebResponse).StatusCode
                Me.HTTPSend_error = CType(ex.Response, HttpWebResponse)
            End If
        End Try
        ' メモリを強制開放
        GC.Collect()
        ' buf is still Nothing when the request failed.
        Return (buf)

    End Function
#End Region

#Region "ADmin"

#End Region

End Class
