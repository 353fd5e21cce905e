#Region "Imports namespaces"

Imports System.Xml

Imports System.ComponentModel
Imports System.Net
Imports System.IO
Imports System.IO.Compression
Imports System.Text
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDF4NET
Imports O2S.Components.PDF4NET.Forms
Imports O2S.Components.PDF4NET.Annotations
Imports O2S.Components.PDFView4NET.PluginFramework
Imports System.Runtime.InteropServices
Imports System.Web
Imports System.Collections.Specialized
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Metro
Imports Xceed.Zip

#End Region

Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

#Region "download contents"

    ''' <summary>
    ''' Loads a course's documents into MDI windows and returns True once that load, or a recovery
    ''' of the previous session, has finished. It logs in, reads the course manifest and optionally
    ''' reopens the previous session from .sav copies. Otherwise it joins the meeting on REST
    ''' servers, applies server configuration and fetches each listed PDF from cache, a local mirror
    ''' or the server. It then opens the minutes and two whiteboards and finally selects the default
    ''' tab.
    ''' </summary>
    Private Function Download_Contents() As Boolean

        Dim temppath As String = System.IO.Path.GetTempPath()
        ' The flag is set for the whole run and cleared on the normal end and on the login,
        ' empty-manifest, recovery, declined-join and WebException exits.
        Download_Contents_Execute = True

        Dim fname() As String
        ' These arrays hold up to 101 manifest entries (indices 0 to 100). fdefault and fzip share
        ' index i with the manifest entry read at that position, and the download loop reads them
        ' by the same index j.
        ReDim fname(100)
        Dim fdefault() As String
        ReDim fdefault(100)
        Dim fzip() As String
        ReDim fzip(100)
        Dim i As Integer = 0
        ' A value of -1 means no tab has been chosen as default, so tab 0 is selected at the end.
        Dim default_page_i As Integer = -1
        ' The writer is declared outside the Try so the Finally block can close it on every exit,
        ' including early returns and exceptions.
        Dim writer As System.IO.StreamWriter = Nothing

        Try
            Dim userfolder As String
            Dim ekitdoc As String
            Dim web_response As HttpWebResponse
            Dim my_request As HttpWebRequest

            ' Login is a precondition. Without it nothing is requested, and the caller sees False.
            If Not Download_Login() Then
                Download_Contents_Execute = False
                Return False
            End If
            ButtonItem_Minutes.Enabled = True

            ' Pumping messages here lets the progress indicator appear before the blocking network
            ' calls below.
            Application.DoEvents()

            CircularProgress1.Visible = True
            CircularProgress1.Text = My.Resources.TEXT_COMM_SERVER

            CircularProgress1.Value = 0
            CircularProgress1.IsRunning = True


            Application.DoEvents()
            ' The manifest URL is doc_url followed directly by the course id and ".xml", so
            ' doc_url must already end with its separator; for course id C1 the file requested is
            ' C1.xml under doc_url.
            ekitdoc = doc_url + g_courseid + ".xml"



            my_request = CType(HttpWebRequest.Create(ekitdoc), HttpWebRequest)
            ' The manifest is fetched with the user's own credentials. An HTTP error status makes
            ' GetResponse throw a WebException, which the outer handler turns into a message box.
            my_request.Credentials = New NetworkCredential(userName, password)
            Dim my_stream As IO.Stream
            web_response = CType(my_request.GetResponse(), HttpWebResponse)
            my_stream = web_response.GetResponseStream()

            Dim reader As System.Xml.XmlReader
            reader = System.Xml.XmlReader.Create(my_stream)
            ' Each telnoNor_eKit element becomes one document entry and each telnoNor_vLab element
            ' one vLab slot. All other elements are ignored.
            While reader.Read
                If reader.NodeType = System.Xml.XmlNodeType.Element Then
                    If reader.Name = "telnoNor_eKit" Then

                        reader.ReadAttributeValue()

                        ' The file and name attributes are appended in step, so g_pdffiles and
                        ' g_titles stay parallel, and i tracks the same entry for fdefault and
                        ' fzip.
                        g_pdffiles.Add(reader.GetAttribute("file"))

                        g_titles.Add(reader.GetAttribute("name"))
                        ' When the attribute is absent the slot stays Nothing, and a later
                        ' comparison with "true" is simply False.
                        If reader.GetAttribute("default") IsNot Nothing Then
                            fdefault(i) = reader.GetAttribute("default")
                        End If

                        If reader.GetAttribute("zip") IsNot Nothing Then
                            fzip(i) = reader.GetAttribute("zip")
                            If fzip(i) = "true" Then
                                ' Zipped entries are stored under a .pdf name so everything
                                ' downstream treats them as PDFs. For example "lesson1.zip"
                                ' becomes "lesson1.pdf", and the download loop swaps the extension
                                ' back to build the URL. Replace changes every ".zip" occurrence
                                ' in the name, not only the extension.
                                g_pdffiles(g_pdffiles.Count - 1) = g_pdffiles(g_pdffiles.Count - 1).ToString.Replace(".zip", ".pdf")
                            End If
                        End If

                        i = i + 1
                    End If

                    If reader.Name = "telnoNor_vLab" Then
                        reader.ReadAttributeValue()
                        ' The count is incremented before use, so each vLab goes into the slot
                        ' after the previous count.
                        g_vlabcount = g_vlabcount + 1
                        g_vlabname(g_vlabcount) = reader.GetAttribute("name")
                        g_vlabprefix(g_vlabcount) = reader.GetAttribute("prefix")


                    End If

                End If

            End While
            my_stream.Close()

            ' An empty manifest ends the load. Meeting modes keep the main window open and just
            ' hide the progress indicator, while every other mode closes the main form.
            If g_pdffiles.Count = 0 Then
                If g_viewertype = ViewerType.Meeting Or g_viewertype = ViewerType.Meeting_Easy Or g_viewertype = ViewerType.Meeting_SuperEasy Then
                    MsgBox(My.Resources.MSG_NODOCUMENT, MsgBoxStyle.OkOnly, oTitle)
                    CircularProgress1.Visible = False
                    CircularProgress1.IsRunning = False
                Else
                    MsgBox(My.Resources.MSG_NOEKIT, MsgBoxStyle.OkOnly, oTitle)
                    Me.Close()
                End If

                Download_Contents_Execute = False
                Return False
            End If

            'create temp directory of user
            userfolder = System.Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(g_username))

            ' The per-user working folder is the temp path plus the Base64 of the UTF-8 user name,
            ' so "ab" gives folder "YWI=". GetTempPath returns a path ending in a separator, which
            ' makes the plain concatenation valid.
            If Not Directory.Exists(temppath & userfolder) Then
                MkDir(temppath & userfolder)
            End If

            ' When a start page exists it becomes tab 0. That is why default_page_i starts at 0
            ' here and manifest defaults are shifted by one further down.
            If startpage_url <> "" Then
                Dim web As New FormWebBrowser
                web.MdiParent = Me
                web.frmForm1 = Me
                web.WebBrowser1.Navigate(startpage_url)
                web.Text = My.Resources.TITLE_STARTPAGE
                TabStrip1.Tabs.Add(New DevComponents.DotNetBar.SuperTabItem With {.Text = web.Text})
                web.Show()
                ' The browser window is sized to the client area minus a fixed 82 pixels and the
                ' status bar.
                web.Height = Me.ClientSize.Height - 82 - MetroStatusBar1.Height
                web.Width = Me.ClientSize.Width - 4
                Application.DoEvents()
                default_page_i = 0
            End If

            'Chk file
            Dim sf() As String = System.IO.Directory.GetFiles(temppath & userfolder, "*.sav")
            ' Recovery is offered only when at least one .sav copy and the course.tmp list both
            ' exist. course.tmp is the list the normal path below writes, one line per opened
            ' document.
            If sf.Length > 0 And System.IO.File.Exists(temppath & userfolder & "\" & "course.tmp") Then
                ' Answering No falls through to a fresh load, which overwrites course.tmp; the
                ' .sav files are left as they are.
                If MsgBox(My.Resources.MSG_CONF_RECOV, MsgBoxStyle.YesNo, oTitle) = vbYes Then

                    g_recovert_mode = True
                    Dim f As FileAttributes
                    For ii As Integer = 0 To sf.Length - 1
                        ' Stripping ".sav" gives the working file the copy was taken from, so
                        ' "x.tmp.sav" restores "x.tmp". Replace removes every ".sav" in the path.
                        Dim srcfile As String = sf(ii).Replace(".sav", "")
                        ' The delete must come first because File.Copy without overwrite throws
                        ' when the target exists. File.Delete does not throw for a missing file.
                        File.Delete(srcfile)
                        File.Copy(sf(ii), srcfile)
                        f = File.GetAttributes(srcfile)
                        ' Restored working files get the same Hidden, System and NotContentIndexed
                        ' attributes that freshly prepared temp files receive.
                        File.SetAttributes(srcfile, f Or FileAttributes.NotContentIndexed Or FileAttributes.Hidden Or FileAttributes.System)
                    Next

                    ' Each line has the form "tempfile,pdfname,title". The split limit of 3 keeps
                    ' commas inside the title, so "C:\t\a.tmp,doc.pdf,Intro, part 1" yields the
                    ' title "Intro, part 1". Every line needs at least two commas, or ss(2) is out
                    ' of range.
                    Dim fread As New System.IO.StreamReader(temppath & userfolder & "\" & "course.tmp", System.Text.Encoding.UTF8)
                    Dim strline As String
                    Dim ss() As String
                    ' In recovery, g_pdffiles is rebuilt from course.tmp instead of from the
                    ' manifest just read.
                    g_pdffiles.Clear()

                    Do While fread.Peek() > -1
                        strline = fread.ReadLine()
                        ss = strline.Split(New Char() {","c}, 3)
                        g_tempfiles.Add(ss(0))
                        g_pdffiles.Add(ss(1))
                        ' These globals are set right before ButtonItem_New_Click, the same
                        ' hand-off the download loop uses to open a document window.
                        g_filename = ss(0)
                        g_pdf_filename = ss(1)
                        g_title = ss(2)
                        preview_click = False
                        ButtonItem_New_Click(Nothing, Nothing)
                        Dim doc As FormDocument
                        ' The active MDI child is taken to be the window ButtonItem_New_Click just
                        ' opened, and it is cast to FormDocument.
                        doc = Me.ActiveMdiChild
                        doc.ha_origianl_id.Clear()
                        ' Page notes and original-annotation IDs live in a sidecar file named
                        ' after the temp file with ".note" appended.
                        If System.IO.File.Exists(ss(0) & ".note") Then
                            Dim c As Integer
                            Dim notereader As System.Xml.XmlTextReader

                            notereader = New System.Xml.XmlTextReader(ss(0) & ".note")
                            notereader.XmlResolver = Nothing
                            While notereader.Read
                                If notereader.NodeType = System.Xml.XmlNodeType.Element Then

                                    If notereader.Name = "telnoNorView_Page" Then
                                        notereader.ReadAttributeValue()
                                        ' c holds the 1-based number of the most recent
                                        ' telnoNorView_Page element, and the notes that follow are
                                        ' stored at c - 1. A Notes element before any Page element
                                        ' would index -1, because c starts at 0.
                                        c = CInt(notereader.GetAttribute("page"))

                                    End If
                                    '----------------------------------------------
                                    If notereader.Name = "telnoNorView_OriginalAnnotation" Then
                                        notereader.ReadAttributeValue()
                                        Dim annotationid As String
                                        annotationid = notereader.GetAttribute("ID")
                                        ' The IDs listed as original annotations are collected so
                                        ' the document window can tell them apart from annotations
                                        ' added later.
                                        doc.ha_origianl_id.Add(annotationid, "1")

                                    End If
                                    '----------------------------------------------
                                    If notereader.Name = "telnoNorView_Notes" Then

                                        notereader.ReadAttributeValue()
                                        If notereader.GetAttribute("CreationDate") <> "" Then
                                            doc.notes_creationDate(c - 1) = notereader.GetAttribute("CreationDate")
                                        End If
                                        If notereader.GetAttribute("ModifiedDate") <> "" Then
                                            doc.notes_modifiedDate(c - 1) = notereader.GetAttribute("ModifiedDate")
                                        End If
                                        ' ReadString takes the element's text content as that
                                        ' page's note text.
                                        doc.notes_text(c - 1) = notereader.ReadString
                                    End If
                                End If
                            End While
                            notereader.Close()
                        End If

                        ' The free-text, font name and font size tables are rebuilt from the
                        ' stamps actually present in the restored PDF, keyed by stamp ID.
                        doc.ha_annotation.Clear()
                        doc.ha_fontname.Clear()
                        doc.ha_fontsize.Clear()
                        Dim pagenumber As Integer = 0
                        For Each page As O2S.Components.PDFView4NET.PDFPage In doc.PdfDocument1.Pages

                            pagenumber = pagenumber + 1
                            If page.Annotations.Count <> 0 Then
                                For Each annotation As O2S.Components.PDFView4NET.Annotations.PDFAnnotation In page.Annotations

                                    ' Only stamp annotations are examined. A "FreeText" icon is
                                    ' rebuilt as an iViewerPDFFreeTextAnnotation, "Picture" and
                                    ' "VideoFile" are recorded with an empty value, and any other
                                    ' icon is ignored.
                                    If annotation.Type = O2S.Components.PDFView4NET.Annotations.PDFAnnotationType.Stamp Then
                                        Dim stamp As O2S.Components.PDFView4NET.Annotations.PDFStampAnnotation = CType(annotation, O2S.Components.PDFView4NET.Annotations.PDFStampAnnotation)
                                        If stamp.IconName = "FreeText" Then

                                            Dim dstFreetext As iViewerPDFFreeTextAnnotation = New iViewerPDFFreeTextAnnotation
                                            dstFreetext.Author = stamp.Author
                                            dstFreetext.Contents = stamp.Contents
                                            dstFreetext.Subject = stamp.Subject
                                            dstFreetext.BorderWidth = 0
                                            dstFreetext.Color = stamp.Color
                                            ' Rebuilt free text always gets black text, an empty
                                            ' border colour and zero border width, whatever the
                                            ' stamp had.
                                            dstFreetext.TextColor = convertColorToPDFRgbColor(Drawing.Color.Black)
                                            dstFreetext.BorderColor = convertColorToPDFRgbColor(Drawing.Color.Empty)
                                            dstFreetext.ModifiedDate = stamp.ModifiedDate
                                            dstFreetext.Rotation = stamp.Rotation
                                            dstFreetext.PDFRectangle = stamp.PDFRectangle

                                            doc.ha_annotation.Add(stamp.ID, dstFreetext)
                                            doc.ha_fontname.Add(stamp.ID, "")
                                            doc.ha_fontsize.Add(stamp.ID, "")
                                        ElseIf stamp.IconName = "Picture" Then
                                            doc.ha_annotation.Add(stamp.ID, "")
                                        ElseIf stamp.IconName = "VideoFile" Then
                                            doc.ha_annotation.Add(stamp.ID, "")
                                        End If

                                    End If
                                Next

                                ' Annotation info is saved with the 0-based page index, and only
                                ' for pages that have annotations.
                                save_AnnotationInfo(pagenumber - 1, doc)


                            End If

                        Next

                        ' Once all pages are processed, the bookmark icons are rebuilt and the
                        ' notes box shows the first page's note.
                        doc.BuildBookmarkIcon()
                        doc.RichTextBox1.Text = doc.notes_text(0)
                        enableDocumentWindow(doc)

                    Loop

                    fread.Close()
                    ' Deleting course.tmp and every .sav file after a recovery stops the same
                    ' session from being offered again.
                    System.IO.File.Delete(temppath & userfolder & "\" & "course.tmp")

                    For ii As Integer = 0 To sf.Length - 1
                        File.Delete(sf(ii))
                    Next

                    CircularProgress1.Visible = False
                    CircularProgress1.IsRunning = False
                    LabelItem_Status.Text = My.Resources.STATUS_RECOV
                    Download_Contents_Execute = False
                    ' A successful recovery returns here. It skips the server join, configuration,
                    ' minutes and whiteboards, and the default-tab selection at the end. The
                    ' writer was never created, so Finally has nothing to close.
                    Return True
                End If

            End If
            '
            Dim syncbaseurl As String
            ' The REST join sequence runs only for server type 2 at server version 2 or later.
            ' Each call packs its values into XML with MakeRestXML and posts it as the single form
            ' field "xml".
            If g_servertype = 2 And g_serverversion >= 2 Then
                syncbaseurl = server_URL & "/RestViewer.php?mode=isjoin"
                Dim data As New Specialized.NameValueCollection
                Dim value As New Specialized.NameValueCollection

                value.Add("UserID", g_iesUserID)
                value.Add("CourseID", g_courseid)
                value.Add("RoomID", my_room)

                data.Add("xml", MakeRestXML(value))
                Dim wrest_joinreponse = HTTPSend_PostData(syncbaseurl, data, -1)
                ' Only an exact "true" reply to isjoin prompts the user; a null, empty or other
                ' reply continues silently.
                If Not wrest_joinreponse Is Nothing AndAlso wrest_joinreponse <> "" Then
                    If wrest_joinreponse = "true" Then
                        ' Declining sets abort_exit and asks the application to exit before any
                        ' document is loaded.
                        If MsgBox(My.Resources.MSG_LOGIN_CONFIRM, MsgBoxStyle.YesNo, oTitle) = MsgBoxResult.No Then
                            abort_exit = True
                            Download_Contents_Execute = False
                            Application.Exit()
                            Return False
                        End If
                    End If
                End If
                ' The join call is made whenever the user did not decline, whatever isjoin
                ' returned.
                syncbaseurl = server_URL & "/RestViewer.php?mode=join"
                Dim data2 As New Specialized.NameValueCollection
                Dim value2 As New Specialized.NameValueCollection
                value2.Add("UserID", g_iesUserID)
                value2.Add("CourseID", g_courseid)
                value2.Add("RoomID", my_room)
                data2.Add("xml", MakeRestXML(value2))
                Dim wrest_joinreponse2 As String = HTTPSend_PostData(syncbaseurl, data2, -1)
                Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " 会議参加 ")

                If Not wrest_joinreponse2 Is Nothing AndAlso wrest_joinreponse2 <> "" Then
                End If

                ' Lesson modes skip the meeting cost request.
                If g_viewertype = ViewerType.Lesson Or g_viewertype = ViewerType.Lesson_Easy Then
                    'doing nothing
                Else
                    syncbaseurl = server_URL & "/RestViewer.php?mode=cost"
                    Dim data5 As New Specialized.NameValueCollection
                    Dim value5 As New Specialized.NameValueCollection
                    Dim strCost As String

                    value5.Add("UserID", g_iesUserID)
                    value5.Add("CourseID", g_courseid)
                    value5.Add("RoomID", my_room)
                    data5.Add("xml", MakeRestXML(value5))
                    strCost = HTTPSend_PostData(syncbaseurl, data5, -1)
                    Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " 会議コスト ")
                    If Not strCost Is Nothing AndAlso strCost <> "" Then
                        Dim strsplit() As String
                        ' The cost reply must contain at least two "|"-separated fields. For
                        ' example "00:12|300" shows elapsed time 00:12 and cost 300 in the red
                        ' status label, and Timer3 is then started.
                        strsplit = strCost.Split("|")
                        LabelItem_MeetingStatus.Text = My.Resources.TEXT_HAED_ELAPSE & strsplit(0) & " " & My.Resources.TEXT_HEAD_COST & My.Resources.TEXT_CURENCY & strsplit(1)
                        LabelItem_MeetingStatus.ForeColor = Color.White
                        LabelItem_MeetingStatus.BackColor = Color.Red
                        Timer3.Enabled = True
                    End If
                End If

                ' clientconfig answers with "key=value" pairs joined by "|". For example
                ' "viewer_type=2|sync=0|quiz=1" sets the viewer type, turns sync off and turns
                ' quiz on.
                syncbaseurl = server_URL & "/clientconfig.php"
                Dim data3 As New Specialized.NameValueCollection
                Dim value3 As New Specialized.NameValueCollection
                Dim config_reponse As String

                value3.Add("UserID", g_iesUserID)
                value3.Add("EventID", g_courseid)
                data3.Add("xml", MakeRestXML(value3))
                config_reponse = HTTPSend_PostData(syncbaseurl, data3, -1)
                Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " clientconfig ")
                If Not config_reponse Is Nothing AndAlso config_reponse <> "" Then
                    Dim server_setting As Boolean = False
                    Dim strsplit() As String
                    Dim strsplit2() As String
                    Dim intloop As Integer
                    strsplit = config_reponse.Split("|")
                    ' Unknown keys are ignored. For the flag keys, any value other than "1" or "0"
                    ' leaves the current setting unchanged, and a recognised key without "=" has
                    ' no index 1 to read.
                    For intloop = 0 To strsplit.Length - 1
                        strsplit2 = strsplit(intloop).Split("=")
                        If strsplit2(0) = "viewer_type" Then
                            ' Only viewer_type marks the configuration as server-driven, which
                            ' triggers the meeting UI rearrangement below.
                            g_viewertype = CInt(strsplit2(1))
                            server_setting = True
                        ElseIf strsplit2(0) = "localcashe" Then
                            If strsplit2(1) = "1" Then g_cashe = True
                            If strsplit2(1) = "0" Then g_cashe = False
                        ElseIf strsplit2(0) = "sync" Then
                            If strsplit2(1) = "1" Then g_syncfunc = True
                            If strsplit2(1) = "0" Then g_syncfunc = False
                        ElseIf strsplit2(0) = "synconly" Then
                            If strsplit2(1) = "1" Then g_synconly = True
                            If strsplit2(1) = "0" Then g_synconly = False
                        ElseIf strsplit2(0) = "quiz" Then
                            If strsplit2(1) = "1" Then g_quizefunc = True
                            If strsplit2(1) = "0" Then g_quizefunc = False
                        End If

                    Next

                    ' With sync off, all three sync buttons are hidden. With sync on, only Sync
                    ' and NewSharePage are shown and OnlySync keeps its current visibility.
                    If g_syncfunc = False Then
                        ButtonItem_Sync.Visible = False
                        ButtonItem_NewSharePage.Visible = False
                        ButtonItem_OnlySync.Visible = False
                    Else
                        ButtonItem_Sync.Visible = True
                        ButtonItem_NewSharePage.Visible = True
                    End If

                    If g_quizefunc = False Then
                        ButtonItem_QuizeWiz.Visible = False
                        ButtonItem_QuizeWiz2.Visible = False
                        ButtonItem_QuizeGraph.Visible = False
                    Else
                        ButtonItem_QuizeWiz.Visible = True
                        ButtonItem_QuizeWiz2.Visible = True
                        ButtonItem_QuizeGraph.Visible = True
                    End If

                    ' Meeting and Meeting_Easy share the same UI layout routine; SuperEasy has its
                    ' own.
                    If server_setting Then
                        If g_viewertype = ViewerType.Meeting Then
                            UIMeetingMeetingEasy()
                        End If
                        If g_viewertype = ViewerType.Meeting_Easy Then
                            UIMeetingMeetingEasy()
                        End If
                        If g_viewertype = ViewerType.Meeting_SuperEasy Then
                            UIMeetingMeetingSuperEasy()
                        End If
                    End If

                End If

            End If
            ' This runs after the server configuration, so course modes hide QuizeWiz2 even when
            ' quizzes are enabled.
            If g_viewertype = ViewerType.Course Or g_viewertype = ViewerType.Course_Easy Then
                ButtonItem_QuizeWiz2.Visible = False
            End If
            ' course.tmp is recreated (append is False) and receives one recovery line per
            ' document opened in the loop.
            writer = New System.IO.StreamWriter(temppath & userfolder & "\" & "course.tmp", False, System.Text.Encoding.UTF8)
            ' The loop index j reads fzip and fdefault, which were filled in manifest order.
            For j As Integer = 0 To g_pdffiles.Count - 1
                Dim strfilename As String
                Dim strfilename2 As String
                Dim localfilename As String

                ' For zipped entries the URL gets its .zip extension back and the download target
                ' is a random name ending in .zip. Server type 2 inserts the course id as a
                ' folder, for example doc_url & "C1/" & "a.zip".
                If Not fzip(j) Is Nothing And fzip(j) = "true" Then
                    strfilename = (doc_url & g_pdffiles(j))
                    If g_servertype = 2 Then strfilename = (doc_url & g_courseid & "/" & g_pdffiles(j))
                    strfilename = strfilename.Replace(".pdf", ".zip")
                    strfilename2 = temppath & userfolder & "\" & System.IO.Path.GetRandomFileName & ".zip"

                Else

                    strfilename = (doc_url & g_pdffiles(j))
                    If g_servertype = 2 Then strfilename = (doc_url & g_courseid & "/" & g_pdffiles(j))
                    ' Plain entries download straight to a random name ending in .tmp.
                    strfilename2 = temppath & userfolder & "\" & System.IO.Path.GetRandomFileName & ".tmp"
                End If
                '-------------------------------------------------------------------------------
                Dim chache_data As Boolean
                ' chache_data True means the file must still be fetched, from the local mirror or
                ' the server; False means a fresh cache copy was used.
                chache_data = True
                localfilename = ""
                ' localcash is the maximum cache age in days. The cache file sits in the user
                ' folder and is named after the PDF with .cash or .zcash, so "a.pdf" maps to
                ' "a.cash" or "a.zcash".
                If localcash <> "" Then
                    If Not fzip(j) Is Nothing And fzip(j) = "true" Then
                        localfilename = temppath & userfolder & "\" & Path.ChangeExtension(g_pdffiles(j), ".zcash")
                    Else
                        localfilename = temppath & userfolder & "\" & Path.ChangeExtension(g_pdffiles(j), ".cash")
                    End If

                    If System.IO.File.Exists(localfilename) Then
                        Dim fileCreate As DateTime = File.GetLastWriteTime(localfilename)

                        ' The cache is used when the file's last write is at most localcash days
                        ' old. With localcash "3", a file written 2 days ago qualifies and one
                        ' written 4 days ago does not.
                        If DateDiff(DateInterval.Day, fileCreate, Now) <= CInt(localcash) Then
                            chache_data = False
                            If System.IO.Path.GetExtension(localfilename) = ".cash" Then

                                ' A .cash file is a plain PDF copy, so it is copied straight to
                                ' the temp name.
                                FileCopy(localfilename, strfilename2)
                                Dim f As FileAttributes
                                f = File.GetAttributes(strfilename2)
                                File.SetAttributes(strfilename2, f Or FileAttributes.NotContentIndexed Or FileAttributes.Hidden Or FileAttributes.System)
                            End If

                            If System.IO.Path.GetExtension(localfilename) = ".zcash" Then
                                ' The Xceed license key has to be set before the archive classes
                                ' below are used.
                                Licenser.LicenseKey = "YOUR-XCEED-ZIP-LICENSE-KEY"
                                Dim zfile As New Xceed.FileSystem.DiskFile(localfilename)

                                Dim archive As New Xceed.Zip.ZipArchive(zfile)
                                ' A configured zip password is used as the default decryption
                                ' password for every entry.
                                If zippassword <> "" Then
                                    archive.DefaultDecryptionPassword = zippassword
                                End If
                                Dim zfiles As Xceed.FileSystem.AbstractFile() = archive.GetFiles(True, New Xceed.FileSystem.NameFilter("*.*"))
                                Dim myFolder As New Xceed.FileSystem.DiskFolder(System.IO.Path.GetDirectoryName(localfilename))

                                ' All entries are extracted into the cache file's own folder,
                                ' overwriting existing files. Each extracted file is then renamed
                                ' to the .tmp form of the temporary name and hidden.
                                archive.CopyFilesTo(m_events, "Extracting", myFolder, True, True, New Xceed.FileSystem.NameFilter("*.*"))
                                For Each zfile1 As Xceed.FileSystem.AbstractFile In zfiles
                                    Rename(Path.GetDirectoryName(localfilename) & "\" & Path.GetFileName(zfile1.FullName), Path.ChangeExtension(strfilename2, ".tmp"))
                                    Dim f As FileAttributes
                                    f = File.GetAttributes(Path.ChangeExtension(strfilename2, ".tmp"))
                                    File.SetAttributes(Path.ChangeExtension(strfilename2, ".tmp"), f Or FileAttributes.NotContentIndexed Or FileAttributes.Hidden Or FileAttributes.System)
                                Next
                            End If


                        End If
                    End If
                Else
                    ' Without a cache setting, the bare PDF name is what Download_PDF receives as
                    ' its local file argument.
                    localfilename = g_pdffiles(j)
                End If

                If chache_data = True Then
                    Dim server_Last As String
                    Dim check_update As Boolean
                    server_Last = ""
                    ' g_localpdf is a local mirror folder. A HEAD request checks whether the
                    ' server copy is newer than the mirrored file before anything is downloaded.
                    If g_localpdf <> "" Then

                        Dim wLocal As DateTime

                        ' For a file not yet in the mirror, GetLastWriteTime returns the earliest
                        ' possible file time, so any server date counts as newer.
                        wLocal = System.IO.File.GetLastWriteTime(g_localpdf & "\" & g_pdffiles(j))
                        check_update = False
                        Dim myRequest As HttpWebRequest = Nothing
                        Dim myResponse As HttpWebResponse = Nothing
                        Try
                            myRequest = CType(WebRequest.Create(strfilename), HttpWebRequest)
                            myRequest.Method = "HEAD"
                            myResponse = CType(myRequest.GetResponse(), HttpWebResponse)
                            Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " PDFのサーバチェック " & strfilename & " StatusCode:" & myResponse.StatusCode & " LastModified:" & myResponse.LastModified)
                            If myResponse.StatusCode = HttpStatusCode.OK Then
                                server_Last = myResponse.LastModified.ToString("yyyy/MM/dd HH:mm:ss")


                                Dim strUpdate As String = wLocal.ToString("yyyy/MM/dd HH:mm:ss")
                                Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " PDFの比較結果  strUpdate:" & strUpdate & " strLastModified:" & server_Last)
                                ' Both times are formatted as zero-padded fields ordered from year
                                ' to second, so plain string ordering matches chronological order.
                                If strUpdate < server_Last Then
                                    check_update = True
                                End If

                            End If
                        Catch ex As Exception
                            Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " PDFのサーバチェック失敗 " & strfilename & " " & ex.Message)
                            ' A failed check is only fatal when the mirror has no copy. In that
                            ' case the exception is rethrown, and a WebException reaches the outer
                            ' handler; otherwise check_update stays False and the mirrored copy is
                            ' used.
                            If Not System.IO.File.Exists(g_localpdf & "\" & g_pdffiles(j)) Then Throw
                        Finally
                            If (Not myResponse Is Nothing) Then
                                myResponse.Close()
                            End If
                        End Try

                        If check_update = True Then

                            Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " PDFのダウンロード開始 " & strfilename2)
                            ' A failed download closes the main form and returns False.
                            If Not Download_PDF(strfilename, strfilename2, localfilename) Then
                                Me.Close()
                                Return False
                            End If
                            Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " PDFのダウンロード終了 " & strfilename2)
                            ' The fresh download is copied into the mirror and stamped with the
                            ' server's Last-Modified time, so the next comparison finds them equal
                            ' and skips the download.
                            FileCopy(strfilename2, g_localpdf & "\" & g_pdffiles(j))
                            IO.File.SetLastWriteTime(g_localpdf & "\" & g_pdffiles(j), Date.Parse(server_Last))

                        Else

                            FileCopy(g_localpdf & "\" & g_pdffiles(j), strfilename2)
                            Dim f As FileAttributes
                            f = File.GetAttributes(strfilename2)
                            File.SetAttributes(strfilename2, f Or FileAttributes.NotContentIndexed Or FileAttributes.Hidden Or FileAttributes.System)
                            ' The temp copy keeps the mirror's write time instead of the copy
                            ' time.
                            IO.File.SetLastWriteTime(strfilename2, wLocal)
                            Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " PDFのローカル使用 " & strfilename2)
                            g_tempfiles.Add(strfilename2)
                        End If

                    Else
                        Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " PDFのダウンロード開始 " & strfilename2)
                        If Not Download_PDF(strfilename, strfilename2, localfilename) Then
                            Me.Close()
                            Return False
                        End If
                        Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " PDFのダウンロード終了 " & strfilename2)
                    End If
                Else
                    ' On a cache hit the extracted or copied .tmp file is registered as a temp
                    ' file of this session.
                    g_tempfiles.Add(Path.ChangeExtension(strfilename2, ".tmp"))
                    Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " PDFがキャッシュから利用 " & strfilename2)
                End If
                g_pdf_filename = g_pdffiles(j)
                ' The window always opens the .tmp form of the temporary name, which for zipped
                ' entries differs from the .zip download target.
                g_filename = Path.ChangeExtension(strfilename2, ".tmp")
                g_title = g_titles(j)
                preview_click = False

                Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " ButtonItem_New_Click start ")
                ButtonItem_New_Click(Nothing, Nothing)
                Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " ButtonItem_New_Click ended")

                '--------------------------------------------------------------------------------
                If fdefault(j) = "true" Then
                    '----------------------
                    If startpage_url <> "" Then
                        ' With a start page occupying tab 0, manifest entry j is tab j + 1. If
                        ' several entries are marked default, the last one wins.
                        default_page_i = j + 1
                    Else
                        default_page_i = j
                    End If
                    '-----------------------
                End If
                ' The recovery line is written only after the window has opened, in the same
                ' "tempfile,pdfname,title" form the recovery branch parses.
                writer.WriteLine(g_filename & "," & g_pdffiles(j) & "," & g_title)


            Next

            ' Minutes are fetched only in meeting modes. Later assignments override earlier ones,
            ' so server type 2 takes precedence over the relay, which takes precedence over the
            ' base URL.
            If g_viewertype = ViewerType.Meeting Or g_viewertype = ViewerType.Meeting_Easy Or g_viewertype = ViewerType.Meeting_SuperEasy Then
                Dim strminutesUrl As String
                strminutesUrl = server_URL & "?mode=get"
                If cashserver = True Then strminutesUrl = serverRelayURL & "/RestViewer.php?mode=get"
                If g_servertype = 2 Then strminutesUrl = server_URL & "/RestViewer.php?mode=get"
                Dim data_minutes As New Specialized.NameValueCollection
                Dim value_minutes As New Specialized.NameValueCollection
                Dim data_minutes2 As String
                Dim minutesurl As String
                minutesurl = g_ekitpath & g_courseid & "_Minutes.xml"

                value_minutes.Add("UserID", g_iesUserID)
                value_minutes.Add("CourseID", g_courseid)
                value_minutes.Add("FileName", g_courseid & "_Minutes.xml")
                data_minutes.Add("xml", MakeRestXML(value_minutes))
                data_minutes2 = HTTPSend_PostData(strminutesUrl, data_minutes, -1)
                Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " 議事録のダウンロード終了 " & g_courseid & "_Minutes.xml")

                ' Replies of 5 characters or fewer, including empty ones, are treated as "no
                ' minutes" and skipped.
                If Not data_minutes2 Is Nothing AndAlso data_minutes2.Length > 5 Then
                    Dim writemi As New System.IO.StreamWriter(minutesurl, False, System.Text.Encoding.UTF8)
                    writemi.Write(data_minutes2)
                    writemi.Flush()
                    writemi.Close()

                    ' An existing minutes window is reused unless it was never created or has been
                    ' disposed.
                    If formMinutes Is Nothing OrElse formMinutes.IsDisposed Then

                        formMinutes = New FormMinutes
                        ' A failure to attach the minutes window as an MDI child is ignored, and
                        ' the window is shown regardless.
                        Try
                            formMinutes.MdiParent = Me
                        Catch ex As Exception
                        End Try

                        formMinutes.frmForm1 = Me
                        formMinutes.setData(minutesurl)
                        formMinutes.Show()

                    Else

                        formMinutes.setData(minutesurl)
                        formMinutes.Show()
                    End If

                    ButtonItem_Minutes.Checked = True
                    formMinutes.Text = My.Resources.TEXT_MINUTS
                    formMinutes.Left = 0
                    formMinutes.Top = 0
                    formMinutes.Width = Me.ClientSize.Width - 6
                    ' At a DPI scale of 1.5 the height loses an extra 10 pixels (12 instead of 2)
                    ' beyond the shell, status bar and tab strip.
                    If (Me.dpiSaclae = 1.5) Then
                        formMinutes.Height = Me.ClientSize.Height - MetroShell1.Height - MetroStatusBar1.Height - TabStrip1.Height - 12
                    Else
                        formMinutes.Height = Me.ClientSize.Height - MetroShell1.Height - MetroStatusBar1.Height - TabStrip1.Height - 2
                    End If

                    Application.DoEvents()

                    '-----------------------------------------
                    Dim superTabItemMinutes As New SuperTabItem()
                    superTabItemMinutes.Text = My.Resources.TEXT_MINUTS
                    ' The "Minutes" tag identifies this tab, since it has no document file behind
                    ' it.
                    superTabItemMinutes.Tag = "Minutes"
                    superTabItemMinutes.PredefinedColor = eTabItemColor.Green
                    TabStrip1.Tabs.Add(superTabItemMinutes)


                End If
            End If
            '------------------------------------------------------------------------------------
            Dim strwhitepageUrl As String
            ' The whiteboard request uses the same URL precedence as the minutes.
            strwhitepageUrl = server_URL & "?mode=get"
            If cashserver = True Then strwhitepageUrl = serverRelayURL & "/RestViewer.php?mode=get"
            If g_servertype = 2 Then strwhitepageUrl = server_URL & "/RestViewer.php?mode=get"
            Dim data_whitepage As New Specialized.NameValueCollection
            Dim value_whitepage As New Specialized.NameValueCollection
            Dim data_whitepage2 As String
            Dim whitepageurl As String
            whitepageurl = g_ekitpath & g_courseid & "_whitepage.xml"

            value_whitepage.Add("UserID", g_iesUserID)
            value_whitepage.Add("CourseID", g_courseid)
            ' The server is asked for the whiteboard PDF name, but its reply is the XML
            ' description saved as _whitepage.xml.
            value_whitepage.Add("FileName", g_courseid & "_whitepage.pdf")
            data_whitepage.Add("xml", MakeRestXML(value_whitepage))
            data_whitepage2 = HTTPSend_PostData(strwhitepageUrl, data_whitepage, -1)
            Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " ホワイトボードのダウンロード終了 " & g_courseid & "_whitepage.xml")

            ' As with the minutes, a reply of 5 characters or fewer means there is no whiteboard.
            If Not data_whitepage2 Is Nothing AndAlso data_whitepage2.Length > 5 Then
                Dim writewhite As New System.IO.StreamWriter(whitepageurl, False, System.Text.Encoding.UTF8)
                writewhite.Write(data_whitepage2)
                writewhite.Close()


                Dim page_count As Integer
                page_count = 0
                Dim whitereader As System.Xml.XmlTextReader
                whitereader = New System.Xml.XmlTextReader(whitepageurl)
                ' Clearing the resolver means no external DTDs or entities are fetched while
                ' reading.
                whitereader.XmlResolver = Nothing
                While whitereader.Read
                    If whitereader.NodeType = System.Xml.XmlNodeType.Element AndAlso whitereader.Name = "telnoNorView_View" Then
                        whitereader.ReadAttributeValue()
                        ' Only the first telnoNorView_View element's PageCount is used. Without
                        ' one, page_count stays 0 and the generated PDF has no pages.
                        page_count = CInt(whitereader.GetAttribute("PageCount"))
                        Exit While
                    End If
                End While
                whitereader.Close()

                ' The whiteboard is a locally generated blank PDF. Its drawings come from the
                ' saved XML through restoreAnnotation, not from the server's PDF.
                g_pdf_filename = g_ekitpath & g_courseid & "_whitepage.pdf"
                Dim pdfDoc As New O2S.Components.PDF4NET.PDFDocument
                pdfDoc.SerialNumber = "YOUR-PDF4NET-SERIAL-NUMBER"
                ' Each blank A4 page gets a bold black bookmark labelled with its 1-based number
                ' through LABEL_PAGE. Pages(j1 - 1) is the page just added.
                For j1 As Integer = 1 To page_count

                    Dim newPage As O2S.Components.PDF4NET.PDFPage = pdfDoc.AddPage()

                    newPage.Size = O2S.Components.PDF4NET.PDFPageSize.A4
                    Dim bookmark As O2S.Components.PDF4NET.PDFBookmark = CreateBookmark(String.Format(My.Resources.LABEL_PAGE, j1), New O2S.Components.PDF4NET.Graphics.PDFRgbColor(Color.Black), O2S.Components.PDFView4NET.PDFBookmarkDisplayStyle.Bold, pdfDoc.Pages(j1 - 1))
                    pdfDoc.Bookmarks.Add(bookmark)
                Next

                pdfDoc.Save(g_pdf_filename)

                pdfDoc = Nothing
                Dim doc1 As FormDocument = New FormDocument()
                doc1.MdiParent() = Me
                doc1.frmForm1 = Me
                ' FormDocument_PreShown is called before Show.
                doc1.FormDocument_PreShown()

                doc1.Show()
                doc1.Left = 0
                doc1.Top = 0
                doc1.Width = Me.ClientSize.Width - 6
                If (Me.dpiSaclae = 1.5) Then
                    doc1.Height = Me.ClientSize.Height - MetroShell1.Height - MetroStatusBar1.Height - TabStrip1.Height - 12
                Else
                    doc1.Height = Me.ClientSize.Height - MetroShell1.Height - MetroStatusBar1.Height - TabStrip1.Height - 2
                End If

                Application.DoEvents()
                doc1.ViewMode = "viewtab"
                doc1.Text = My.Resources.TEXT_WHITEBOARD
                doc1.FileName = g_pdf_filename
                doc1.PdfFileName = g_courseid & "_whitepage.pdf"
                doc1.xmlFileName = g_ekitpath & g_courseid & "_whitepage.xml"
                doc1.docuemnt_open = True

                Cursor.Current = Cursors.WaitCursor

                Application.DoEvents()
                Dim whiteTabItem As New SuperTabItem()

                whiteTabItem.Text = My.Resources.TEXT_WHITEBOARD
                whiteTabItem.Tag = g_pdf_filename
                whiteTabItem.PredefinedColor = eTabItemColor.Green
                TabStrip1.Tabs.Add(whiteTabItem)

                ' g_tabmax tracks the tab count after each whiteboard tab is added.
                g_tabmax = TabStrip1.Tabs.Count

                ' The whiteboard is appended to the global lists after the download loop, so
                ' course document indices are unchanged, and no course.tmp line is written for it.
                g_pdffiles.Add(g_courseid & "_whitepage.pdf")
                g_tempfiles.Add(g_pdf_filename)
                g_titles.Add(My.Resources.TEXT_WHITEBOARD)


                doc1.PdfDocument1.FilePath = g_pdf_filename
                doc1.PdfPageView1.PageDisplayLayout = O2S.Components.PDFView4NET.PDFPageDisplayLayout.OneColumn


                ' The per-page tables hold up to 101 pages and must exist before restoreAnnotation
                ' fills them. all_annotation is 101 by annotation_max_table + 1.
                doc1.notes_text = New String(100) {}
                doc1.notes_creationDate = New String(100) {}
                doc1.notes_modifiedDate = New String(100) {}
                doc1.page_Rotation = New Integer(100) {}
                doc1.all_annotation = New FormDocument.annotation_item_info(100, annotation_max_table) {}
                doc1.all_annotation_cnt = New Integer(100) {}
                doc1.bookmark_info = New FormDocument.bookmark_item_info(100) {}
                doc1.page_Brush = New System.Collections.ArrayList(100) {}
                doc1.page_Brush_LineWidth = New System.Collections.ArrayList(100) {}
                doc1.page_Brush_Color = New System.Collections.ArrayList(100) {}


                ' If the saved annotations cannot be restored, the whiteboard window is closed and
                ' the whole load returns False; Finally still closes course.tmp.
                If Not restoreAnnotation(doc1, doc1.xmlFileName, doc1.PdfFileName) Then
                    doc1.Close()
                    Return False
                End If


                Document_Change(False, doc1)

                doc1.PdfPageView1.Visible = True
                doc1.PdfPageView1.ShowAnnotations = g_ShowComment


                enableDocumentWindow(doc1)

                doc1.PdfPageView1.Visible = True
                doc1.PdfPageView1.ZoomMode = O2S.Components.PDFView4NET.PDFZoomMode.FitWidth
                ' The zoom that FitWidth produced is recorded in fitWidth_zoom.
                doc1.fitWidth_zoom = doc1.PdfPageView1.Zoom

                Application.DoEvents()
                doc1.BuildPDFPageTab()

                ' Unlike the recovery path, annotation info is saved for every page, including
                ' pages without annotations.
                For pagenum As Integer = 0 To doc1.PdfDocument1.PageCount - 1
                    save_AnnotationInfo(pagenum, doc1)
                Next
            End If

            ' The shared whiteboard repeats the whiteboard sequence under the _whiteshare names
            ' and the shared-whiteboard title.
            Dim strwhitepageUrl_shere As String
            strwhitepageUrl_shere = server_URL & "?mode=get"
            If cashserver = True Then strwhitepageUrl_shere = serverRelayURL & "/RestViewer.php?mode=get"
            If g_servertype = 2 Then strwhitepageUrl_shere = server_URL & "/RestViewer.php?mode=get"
            Dim data_whitepage_shere As New Specialized.NameValueCollection
            Dim value_whitepage_shere As New Specialized.NameValueCollection
            Dim data_whitepage2_shere As String
            Dim whitepageurl_shere As String
            whitepageurl_shere = g_ekitpath & g_courseid & "_whiteshare.xml"

            value_whitepage_shere.Add("UserID", g_iesUserID)
            value_whitepage_shere.Add("CourseID", g_courseid)
            value_whitepage_shere.Add("FileName", g_courseid & "_whiteshare.pdf")
            data_whitepage_shere.Add("xml", MakeRestXML(value_whitepage_shere))
            data_whitepage2_shere = HTTPSend_PostData(strwhitepageUrl_shere, data_whitepage_shere, -1)
            Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " ホワイトボードのダウンロード終了 " & g_courseid & "_whiteshare.xml")

            ' A reply of 5 characters or fewer means there is no shared whiteboard.
            If Not data_whitepage2_shere Is Nothing AndAlso data_whitepage2_shere.Length > 5 Then
                Dim writewhite_shere As New System.IO.StreamWriter(whitepageurl_shere, False, System.Text.Encoding.UTF8)
                writewhite_shere.Write(data_whitepage2_shere)
                writewhite_shere.Close()


                Dim page_count As Integer
                page_count = 0
                Dim sharereader As System.Xml.XmlTextReader
                sharereader = New System.Xml.XmlTextReader(whitepageurl_shere)
                sharereader.XmlResolver = Nothing
                While sharereader.Read
                    If sharereader.NodeType = System.Xml.XmlNodeType.Element AndAlso sharereader.Name = "telnoNorView_View" Then
                        sharereader.ReadAttributeValue()
                        ' As above, a missing PageCount gives a PDF with no pages.
                        page_count = CInt(sharereader.GetAttribute("PageCount"))
                        Exit While
                    End If
                End While
                sharereader.Close()

                g_pdf_filename = g_ekitpath & g_courseid & "_whiteshare.pdf"
                Dim pdfDoc As New O2S.Components.PDF4NET.PDFDocument
                pdfDoc.SerialNumber = "YOUR-PDF4NET-SERIAL-NUMBER"
                For j1 As Integer = 1 To page_count

                    Dim newPage As O2S.Components.PDF4NET.PDFPage = pdfDoc.AddPage()

                    newPage.Size = O2S.Components.PDF4NET.PDFPageSize.A4
                    Dim bookmark As O2S.Components.PDF4NET.PDFBookmark = CreateBookmark(String.Format(My.Resources.LABEL_PAGE, j1), New O2S.Components.PDF4NET.Graphics.PDFRgbColor(Color.Black), O2S.Components.PDFView4NET.PDFBookmarkDisplayStyle.Bold, pdfDoc.Pages(j1 - 1))
                    pdfDoc.Bookmarks.Add(bookmark)
                Next

                ' Like the personal whiteboard, this blank PDF only carries pages and bookmarks,
                ' and the drawings are restored from _whiteshare.xml.
                pdfDoc.Save(g_pdf_filename)

                pdfDoc = Nothing
                Dim doc2 As FormDocument = New FormDocument()
                doc2.MdiParent() = Me
                doc2.frmForm1 = Me
                doc2.FormDocument_PreShown()

                doc2.Show()
                doc2.Left = 0
                doc2.Top = 0
                doc2.Width = Me.ClientSize.Width - 6
                If (Me.dpiSaclae = 1.5) Then
                    doc2.Height = Me.ClientSize.Height - MetroShell1.Height - MetroStatusBar1.Height - TabStrip1.Height - 12
                Else
                    doc2.Height = Me.ClientSize.Height - MetroShell1.Height - MetroStatusBar1.Height - TabStrip1.Height - 2
                End If

                Application.DoEvents()
                doc2.ViewMode = "viewtab"
                doc2.Text = My.Resources.TEXT_SHAREDWHITEBOARD
                doc2.FileName = g_pdf_filename
                doc2.PdfFileName = g_courseid & "_whiteshare.pdf"
                doc2.xmlFileName = g_ekitpath & g_courseid & "_whiteshare.xml"
                doc2.docuemnt_open = True

                Cursor.Current = Cursors.WaitCursor

                Application.DoEvents()
                Dim shareTabItem As New SuperTabItem()

                shareTabItem.Text = My.Resources.TEXT_SHAREDWHITEBOARD
                shareTabItem.Tag = g_pdf_filename
                shareTabItem.PredefinedColor = eTabItemColor.Green
                TabStrip1.Tabs.Add(shareTabItem)

                g_tabmax = TabStrip1.Tabs.Count

                ' The shared whiteboard is appended to the global lists after the course documents
                ' and the personal whiteboard.
                g_pdffiles.Add(g_courseid & "_whiteshare.pdf")
                g_tempfiles.Add(g_pdf_filename)
                g_titles.Add(My.Resources.TEXT_SHAREDWHITEBOARD)

                doc2.PdfDocument1.FilePath = g_pdf_filename
                doc2.PdfPageView1.PageDisplayLayout = O2S.Components.PDFView4NET.PDFPageDisplayLayout.OneColumn


                doc2.notes_text = New String(100) {}
                doc2.notes_creationDate = New String(100) {}
                doc2.notes_modifiedDate = New String(100) {}
                doc2.page_Rotation = New Integer(100) {}
                doc2.all_annotation = New FormDocument.annotation_item_info(100, annotation_max_table) {}
                doc2.all_annotation_cnt = New Integer(100) {}
                doc2.bookmark_info = New FormDocument.bookmark_item_info(100) {}
                doc2.page_Brush = New System.Collections.ArrayList(100) {}
                doc2.page_Brush_LineWidth = New System.Collections.ArrayList(100) {}
                doc2.page_Brush_Color = New System.Collections.ArrayList(100) {}


                ' A failed restore closes the shared whiteboard window and returns False.
                If Not restoreAnnotation(doc2, doc2.xmlFileName, doc2.PdfFileName) Then
                    doc2.Close()
                    Return False
                End If


                Document_Change(False, doc2)

                doc2.PdfPageView1.Visible = True
                doc2.PdfPageView1.ShowAnnotations = g_ShowComment


                enableDocumentWindow(doc2)

                doc2.PdfPageView1.Visible = True
                doc2.PdfPageView1.ZoomMode = O2S.Components.PDFView4NET.PDFZoomMode.FitWidth
                doc2.fitWidth_zoom = doc2.PdfPageView1.Zoom

                Application.DoEvents()
                doc2.BuildPDFPageTab()

                ' Annotation info is saved for every page of the shared whiteboard.
                For pagenum As Integer = 0 To doc2.PdfDocument1.PageCount - 1
                    save_AnnotationInfo(pagenum, doc2)
                Next
            End If

            CircularProgress1.Visible = False
            CircularProgress1.IsRunning = False


            ' The writer is also closed in Finally, which covers early returns and exceptions;
            ' closing it twice is harmless.
            writer.Close()
        Catch ex As WebException


            ' ProtocolError means the server sent an HTTP error status, so its code and
            ' description are shown. Other statuses, such as name resolution failures or timeouts,
            ' show the status and message instead. Only WebException is caught here; other
            ' exceptions propagate after Finally runs.
            If ex.Status = WebExceptionStatus.ProtocolError Then
                Dim response2 As HttpWebResponse
                response2 = CType(ex.Response, HttpWebResponse)
                MsgBox(String.Format(My.Resources.MSG_ERR_EKITSERVER1, response2.StatusCode, response2.StatusDescription), MsgBoxStyle.OkOnly, oTitle)
            Else
                MsgBox(My.Resources.MSG_ERR_EKITSERVER1 & " err:" & ex.Status & " msg:" & ex.Message, MsgBoxStyle.OkOnly, oTitle)
            End If
            Download_Contents_Execute = False
            Return False
        Finally
            If writer IsNot Nothing Then
                writer.Close()
            End If
        End Try

        ' The default tab comes from the manifest (shifted by a start page); otherwise the first
        ' tab is selected.
        If default_page_i = -1 Then
            TabStrip1.SelectedTabIndex = 0
        Else
            TabStrip1.SelectedTabIndex = default_page_i
        End If

        ' Windows are matched to the selected tab by text. The first child with the same title is
        ' activated, and the tab-changed handler is called directly so the rest of the UI follows
        ' that selection.
        For Each item As System.Windows.Forms.Form In Me.MdiChildren
            If item.Text = TabStrip1.Tabs(TabStrip1.SelectedTabIndex).Text Then
                item.Activate()
                TabStrip1_SelectedTabChanged1(TabStrip1, Nothing)
                Exit For
            End If
        Next
        ' The wait cursor set while the whiteboards load is reset here.
        Cursor.Current = Cursors.Default
        Download_Contents_Execute = False
        Return True
    End Function

#End Region

End Class
