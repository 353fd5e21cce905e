' Opens PDF documents and saved annotation XML files into MDI child document windows, and gives
' each window a tab in TabStrip1 and an entry in a recent-file list kept in the registry.
' ButtonItem_New_Click gets a PDF path from the open dialog, from a recent-file menu item's Tag,
' or, when sender is Nothing, from g_filename, g_title and g_pdf_filename. It then creates and
' sizes a FormDocument, loads the PDF and sizes its per-page arrays. When server sync is enabled,
' it can download an annotation XML before restoring it. ButtonItem_Open_Click checks an XML
' file's element names and sends it either to the single minutes window or to a new FormDocument
' through restoreAnnotation. g_tempfiles and g_pdffiles are appended together, so that the same
' index refers to the same document in both.
Imports System.IO
Imports System.Net
Imports System.Xml
Imports O2S.Components.PDFView4NET

Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm


    ''' <summary>
    ''' The path comes from one of three sources: the dialog when sender is ButtonItem_New, a
    ''' recent-file menu item when sender is any other ButtonItem, or the globals when sender is
    ''' Nothing. preview_click is reset only when a sender is given, so a Nothing sender keeps the
    ''' caller's value, and the early exit at the end depends on that value.
    ''' </summary>
    Public Sub ButtonItem_New_Click(sender As Object, e As EventArgs) Handles ButtonItem_New.Click

        Dim filename As String
        Dim title As String
        Dim pdf_filename As String
        If Not sender Is Nothing Then
            preview_click = False
            If CType(sender, DevComponents.DotNetBar.ButtonItem).Name = "ButtonItem_New" Then
                ButtonItem_Menu.ClosePopup()
                Me.OpenFileDialog1.Title = My.Resources.OPENDIALOG2
                Me.OpenFileDialog1.Filter = My.Resources.OPENDIALOG2_FILLTER
                Me.OpenFileDialog1.InitialDirectory = g_ekitpath

                If Me.OpenFileDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                End If

                ' The file name (without its folder) must stay within 50 according to
                ' getStringByte. It must also give exactly its character count: for example, a
                ' 10-character name passes only if getStringByte returns 10.
                If getStringByte(Path.GetFileName(Me.OpenFileDialog1.FileName)) > 50 Then
                    MsgBox(My.Resources.MSG_WRN_MAC50BYTE, MsgBoxStyle.OkOnly, oTitle)
                    Exit Sub
                End If

                If getStringByte(Path.GetFileName(Me.OpenFileDialog1.FileName)) <> Path.GetFileName(Me.OpenFileDialog1.FileName).Length Then
                    MsgBox(My.Resources.MSG_ERROR_PDFNAME, MsgBoxStyle.OkOnly, oTitle)
                    Exit Sub
                End If
                filename = Me.OpenFileDialog1.FileName

                title = System.IO.Path.GetFileName(filename)
                pdf_filename = System.IO.Path.GetFileName(filename)
            Else

                filename = CType(sender, DevComponents.DotNetBar.ButtonItem).Tag
                ' Recent-file Tags carry the "&n " prefix that Add_FileList writes. Removing all
                ' four forms turns "&2 C:\doc\a.pdf" into "C:\doc\a.pdf". Replace also removes the
                ' same text if it appears later in the path.
                filename = filename.Replace("&1 ", "")
                filename = filename.Replace("&2 ", "")
                filename = filename.Replace("&3 ", "")
                filename = filename.Replace("&4 ", "")
                title = System.IO.Path.GetFileName(filename)
                pdf_filename = System.IO.Path.GetFileName(filename)

            End If
            ' If an open FormDocument already has this exact path (an ordinal, case-sensitive
            ' comparison), that window is brought forward and nothing else happens. This means no
            ' second tab is added and nothing new is appended to g_tempfiles.
            For Each activeMdi As Form In MyBase.MdiChildren
                If activeMdi.Name = "FormDocument" Then
                    Dim objF As FormDocument = activeMdi
                    If objF.FileName = filename Then
                        activeMdi.Activate()
                        Exit Sub
                    End If

                End If
            Next
            ' These two lists grow in step. The server-sync lookup further down finds a path in
            ' g_tempfiles and reads the file name at the same index in g_pdffiles. When sender is
            ' Nothing, nothing is appended here.
            g_tempfiles.Add(filename)
            g_pdffiles.Add(System.IO.Path.GetFileName(filename))

        Else
            filename = g_filename
            title = g_title
            pdf_filename = g_pdf_filename
        End If


        Dim f As New FormDocument
        f.MdiParent = Me
        f.frmForm1 = Me
        f.FormDocument_PreShown()
        f.Show()

        ' The window fills the MDI client area below the shell, tab strip and status bar. At a
        ' dpiSaclae of exactly 1.5 it subtracts 12 pixels instead of 2.
        f.Left = 0
        f.Top = 0
        f.Width = Me.ClientSize.Width - 6
        If dpiSaclae = 1.5 Then
            f.Height = Me.ClientSize.Height - MetroShell1.Height - MetroStatusBar1.Height - Me.TabStrip1.Height - 12
        Else
            f.Height = Me.ClientSize.Height - MetroShell1.Height - MetroStatusBar1.Height - Me.TabStrip1.Height - 2

        End If

        Application.DoEvents()
        Dim tabname As String
        tabname = title
        ' Suffixes start at 2 and go up until checkTabName returns False. For example, if "a.pdf"
        ' and "a.pdf(2)" are both taken, the new tab becomes "a.pdf(3)".
        Dim i As Integer = 2
        While checkTabName(tabname)
            tabname = title + "(" + CStr(i) + ")"
            i += 1
        End While
        title = tabname

        f.ViewMode = "viewtab"

        f.Text = tabname

        f.FileName = filename
        f.PdfFileName = pdf_filename


        ' Progress display and page caching are switched off before FilePath is assigned further
        ' down, which is the assignment that actually loads the document.
        f.PdfPageView1.RenderingProgressDisplay = O2S.Components.PDFView4NET.PDFRenderingProgressDisplayMode.Disabled
        f.PdfPageView1.CacheRenderedPages = False
        f.PdfDocument1.DelayedLoadForFileAttachments = True

        Cursor.Current = Cursors.WaitCursor

        Application.DoEvents()
        Toolbar_Items(True)
        Dim superTabItem1 As New DevComponents.DotNetBar.SuperTabItem()
        superTabItem1.Text = tabname
        superTabItem1.Tag = filename
        superTabItem1.PredefinedColor = DevComponents.DotNetBar.eTabItemColor.Green

        TabStrip1.Tabs.Add(superTabItem1)

        ' Only a file picked through the dialog selects its new tab right away. Recent-file and
        ' Nothing-sender opens add the tab without selecting it.
        If Not sender Is Nothing Then
            If CType(sender, DevComponents.DotNetBar.ButtonItem).Name = "ButtonItem_New" Then
                TabStrip1.SelectedTabIndex = TabStrip1.Tabs.Count - 1
            End If
        End If
        If TabStrip1.Tabs.Count > 0 Then
            ButtonX_TabList.Visible = True
        End If

        Add_FileList(filename)

        MyBase.Text = oTitle & " - [" & tabname & "]"

        Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " PDFオープン開始 " & filename)
        ' A wrong password produces a message. Any other exception is swallowed, and the method
        ' carries on with whatever PageCount the document then reports.
        Try
            f.doc_filename = filename
            f.PdfDocument1.DelayedLoadForFileAttachments = True
            f.PdfDocument1.PrerenderDocumentPages = False
            f.PdfDocument1.FilePath = filename
        Catch ex1 As O2S.Components.PDFView4NET.InvalidPasswordException
            MsgBox(My.Resources.MSG_PASSWORD, MsgBoxStyle.OkOnly, oTitle)

        Catch ex2 As Exception

        End Try
        Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " PDFオープン完了 " & filename)
        ' Each per-page array gets indices 0 to PageCount+1. For example, a 10-page PDF gives 12
        ' slots, 0 to 11. bookmark_info always gets 1001 slots, whatever the page count.
        ReDim f.notes_text(0 To f.PdfDocument1.PageCount + 1)
        ReDim f.notes_creationDate(0 To f.PdfDocument1.PageCount + 1)
        ReDim f.notes_modifiedDate(0 To f.PdfDocument1.PageCount + 1)
        ReDim f.page_Rotation(0 To f.PdfDocument1.PageCount + 1)
        ReDim f.all_annotation(0 To f.PdfDocument1.PageCount + 1, 0 To annotation_max_table)
        ReDim f.all_annotation_cnt(0 To f.PdfDocument1.PageCount + 1)
        ReDim f.bookmark_info(0 To 1000)
        ReDim f.page_Brush(0 To f.PdfDocument1.PageCount + 1)
        ReDim f.page_Brush_LineWidth(0 To f.PdfDocument1.PageCount + 1)
        ReDim f.page_Brush_Color(0 To f.PdfDocument1.PageCount + 1)
        f.PdfPageView1.PageDisplayLayout = PDFPageDisplayLayout.OneColumn

        f.PdfPageView1.Visible = True

        f.PdfPageView1.ShowAnnotations = g_ShowComment
        enableDocumentWindow(f)
        f.PdfPageView1.Visible = True
        If g_PageView Then
            f.PdfPageView1.ZoomMode = PDFZoomMode.FitPage
        Else
            f.PdfPageView1.ZoomMode = PDFZoomMode.FitWidth
        End If
        f.fitWidth_zoom = f.PdfPageView1.Zoom
        f.setThumbnailView()
        Application.DoEvents()
        f.BuildPDFPageTab()
        Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " BuildPDFPageTab " & filename)

        ' ReDim without Preserve clears all_annotation and all_annotation_cnt again after
        ' BuildPDFPageTab, so both start empty before any annotation XML is restored.
        ReDim f.all_annotation(0 To f.PdfDocument1.PageCount + 1, 0 To annotation_max_table)
        ReDim f.all_annotation_cnt(0 To f.PdfDocument1.PageCount + 1)

        f.ha_origianl_id.Clear()

        For pageno As Integer = 0 To f.PdfDocument1.PageCount - 1
            For annno As Integer = 0 To f.PdfDocument1.Pages(pageno).Annotations.Count - 1

                Dim ann As O2S.Components.PDFView4NET.Annotations.PDFAnnotation = f.PdfDocument1.Pages(pageno).Annotations(annno)

                f.ha_origianl_id.ContainsKey(ann.ID)

            Next
        Next


        Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " save_AnnotationInfo完了 " & filename)
        Dim cmtfile As String = ""
        Dim pcmtfile As String = ""

        ' In preview mode the method stops here. No XML name is set, there is no server sync, and
        ' the page-count label, bookmark buttons and status text are not updated.
        If preview_click Then
            Exit Sub
        End If


        ' The default annotation file sits next to the PDF with the extension swapped. For
        ' example, C:\doc\a.pdf becomes C:\doc\a.xml.
        f.xmlFileName = System.IO.Path.ChangeExtension(filename, ".xml")
        ' Recovery mode rebuilds bookmarks from what is already loaded and skips the server
        ' download entirely.
        If g_recovert_mode Then
            f.BuildBookmarkIcon()
            f.selectBookmark()
            enableDocumentWindow(f)
            Exit Sub
        End If


        ' If the login dialog is cancelled, or g_iesSucess is still False after it closes, the
        ' method returns. The document stays open, but nothing is downloaded and the final label
        ' and status updates are skipped.
        If g_Open_ServerSync And server_URL <> "" Then

            If g_iesSucess = False Then
                Dim objForm As DialogLogin = newLoginForm()
                If objForm.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                    f.BuildBookmarkIcon()
                    f.selectBookmark()
                    Application.DoEvents()

                    objForm.Dispose()

                    Exit Sub

                End If

                If g_iesSucess = False Then ' iES カーセッションオープン
                    Application.DoEvents()
                    objForm.Dispose()

                    Exit Sub
                End If

                objForm.Dispose()
            End If

            ' iES保存データあり
            Cursor.Current = Cursors.WaitCursor
            Application.DoEvents()

            ' Finds this document's entry so that the bare file name in cmtfile can be sent to the
            ' server. If no entry matches, cmtfile stays "" and filename keeps its value.
            For idx As Integer = 0 To g_tempfiles.Count - 1

                If g_tempfiles.Item(idx).Equals(f.FileName) Then
                    cmtfile = g_pdffiles.Item(idx)
                    filename = g_tempfiles.Item(idx)
                    Exit For
                End If

            Next

            pcmtfile = System.IO.Path.ChangeExtension(filename, ".xml")

            f.xmlFileName = pcmtfile

            ' The course list is requested only while g_courseid is empty. The URL is picked in
            ' order: server_URL with ?mode=list, then the relay when cashserver is set, then
            ' server_URL plus /RestViewer.php when g_servertype is 2, which wins over the relay.
            If g_courseid = "" Then
                Dim url As String = server_URL & "?mode=list"
                If cashserver Then
                    url = serverRelayURL & "/RestViewer.php?mode=list"
                End If
                If g_servertype = 2 Then
                    url = server_URL & "/RestViewer.php?mode=list"
                End If

                ' The request body is a small XML document, XMLData containing UserID, posted as
                ' the form field "xml".
                Dim nvc2 As New System.Collections.Specialized.NameValueCollection
                Dim writer As New StringWriter
                Dim xmlWriter As New XmlTextWriter(writer)
                ' Opens the document
                xmlWriter.WriteStartDocument()
                xmlWriter.WriteStartElement("XMLData")
                Common.writeElement(xmlWriter, "UserID", g_iesUserID)
                xmlWriter.WriteEndElement()
                xmlWriter.WriteEndDocument()
                xmlWriter.Flush()
                xmlWriter.Close()
                Try
                    nvc2.Add("xml", writer.ToString)
                    Dim buf As String = HTTPSend_PostData(url, nvc2, -1)
                    If Not buf Is Nothing Then
                        Dim Doc As XmlDocument = New XmlDocument
                        ' With XmlResolver set to Nothing, the XmlDocument does not fetch external
                        ' DTDs or entities named in the server's reply.
                        Doc.XmlResolver = Nothing
                        Doc.InnerXml = buf
                        Dim xnode As XmlElement = Doc.DocumentElement
                        Dim xlist0, xlist1, xlist2, xlist3, xlist4, xlist5, xlist6 As XmlNodeList
                        xlist0 = xnode.GetElementsByTagName("XMLData")
                        xlist1 = xnode.GetElementsByTagName("CourseID")    '指定したタグ名'のノードを取得する
                        xlist2 = xnode.GetElementsByTagName("CourseName")    '指定したタグ名'のノードを取得する
                        xlist3 = xnode.GetElementsByTagName("UpdateDate")    '指定したタグ名'のノードを取得する
                        xlist4 = xnode.GetElementsByTagName("Size")    '指定したタグ名'のノードを取得する
                        xlist5 = xnode.GetElementsByTagName("FileName")    '指定したタグ名'のノードを取得する
                        xlist6 = xnode.GetElementsByTagName("User")    '指定したタグ名'のノードを取得する

                        ' Rows are indexed by position in each tag list, so CourseName, UpdateDate
                        ' and User are expected to line up one-to-one with CourseID. Only a change
                        ' from the previous row's ID adds a row: the ID sequence A, A, B, A yields
                        ' the rows A, B, A.
                        If xlist1.Count > 0 Then
                            Dim objForm2 As New FormServerList
                            objForm2.frmForm1 = Me
                            objForm2.Text = My.Resources.TITLE_COMMENT_LIST
                            objForm2.frmForm1 = Me
                            objForm2.ListViewEx1.Items.Clear()
                            Dim pId As String = ""
                            For i0 As Integer = 0 To xlist1.Count - 1
                                If Not pId = xlist1.Item(i0).InnerText Then
                                    Dim item2() As String = {xlist1.Item(i0).InnerText, xlist2.Item(i0).InnerText, "", "", xlist3.Item(i0).InnerText, xlist6.Item(i0).InnerText}
                                    Dim lsvItem2 As ListViewItem = New ListViewItem(item2)
                                    objForm2.ListViewEx1.Items.Add(lsvItem2)
                                    ' Column 1 absorbs the widths of columns 2 and 3, which are
                                    ' then hidden. After the first row those two are 0, so
                                    ' repeating this for later rows leaves the widths unchanged.
                                    objForm2.ListViewEx1.Columns.Item(1).Width = objForm2.ListViewEx1.Columns.Item(1).Width + objForm2.ListViewEx1.Columns.Item(2).Width + objForm2.ListViewEx1.Columns.Item(3).Width
                                    objForm2.ListViewEx1.Columns.Item(2).Width = 0
                                    objForm2.ListViewEx1.Columns.Item(3).Width = 0
                                    pId = xlist1.Item(i0).InnerText
                                End If

                            Next
                            LabelItem_Status.Text = My.Resources.STATUS_COMMENT_LIST

                            ' Items(0) always exists here, because the first CourseID never equals
                            ' the starting empty pId and so always adds a row.
                            objForm2.ListViewEx1.Items(0).Selected = True


                            objForm2.ShowDialog(Me)
                            LabelItem_Status.Text = ""

                            Application.DoEvents()
                            ' g_courseid is global, so once a course is chosen, later opens skip
                            ' the list and go straight to the download.
                            g_courseid = objForm2.selected_CourseID

                        End If
                    End If
                Catch ex As WebException

                End Try

            End If


            ' The get request sends UserID, CourseID and the document's file name through
            ' MakeRestXML. URL selection follows the same order as for the list request.
            If g_courseid <> "" Then
                Dim url As String = server_URL & "?mode=get"
                If cashserver Then
                    url = serverRelayURL & "/RestViewer.php?mode=get"
                End If

                If g_servertype = 2 Then
                    url = server_URL & "/RestViewer.php?mode=get"
                End If
                Dim nvc As New System.Collections.Specialized.NameValueCollection
                Dim xNvc As New System.Collections.Specialized.NameValueCollection
                xNvc.Add("UserID", g_iesUserID)
                xNvc.Add("CourseID", g_courseid)
                xNvc.Add("FileName", cmtfile)

                Application.DoEvents()
                Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " コメントのダウンロード開始 " & cmtfile)
                Try
                    nvc.Add("xml", MakeRestXML(xNvc))
                    Dim buf As String = HTTPSend_PostData(url, nvc, -1)
                    Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " コメントのダウンロード終了 " & cmtfile)
                    ' コメントファイルの作成
                    If Not buf Is Nothing Then
                        ' A reply of five characters or fewer is treated as "no comments". A
                        ' longer reply overwrites pcmtfile as UTF-8 and is then restored. If
                        ' restoreAnnotation fails, the document window is closed.
                        If buf.Length > 5 Then
                            Using sw As New StreamWriter(pcmtfile, False, System.Text.Encoding.UTF8)
                                sw.Write(buf)
                                sw.Flush()
                                sw.Close()
                            End Using
                            Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " XMLのファイル書き込み " & cmtfile)
                            Application.DoEvents()
                            If restoreAnnotation(f, pcmtfile, filename) = False Then
                                f.Close()
                                Exit Sub

                            End If
                            f.xmlFileName = pcmtfile
                            Document_Change(False, f)
                        End If
                    End If

                Catch ex As WebException

                Catch ex As IOException

                Catch ex As UnauthorizedAccessException

                End Try

                Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " コメントの復元処理 " & cmtfile)
            End If
        End If
        ' PdfPageView1.PageNumber is zero-based, so the first page shows as 1 in the page box.
        LabelItem_TotalPage.Text = " / " & f.PdfDocument1.PageCount
        TextBoxItem_currpage.Text = f.PdfPageView1.PageNumber + 1
        ButtonItem_Bookmark.Enabled = True
        ButtonItem_CommentList.Enabled = True

        f.BuildBookmarkIcon()
        f.selectBookmark()
        enableDocumentWindow(f)
        f.PdfPageView1.Focus()
        Cursor.Current = Cursors.Default

        LabelItem_Status.Text = My.Resources.STATUS_DOCOPEN

    End Sub
    ''' <summary>
    ''' Centres the login dialog over Form1 and fills the login ID with g_Email. The caller shows
    ''' the dialog and disposes it.
    ''' </summary>
    Private Function newLoginForm() As DialogLogin
        Dim objF As New DialogLogin
        objF.frmForm1 = Me
        objF.Left = Me.Left + (Me.Width / 2) - objF.Width / 2
        objF.Top = Me.Top + (Me.Height / 2) - objF.Height / 2

        objF.TextBox_LoginID.Text = g_Email
        Return objF
    End Function

    ''' <summary>
    ''' Paths under the system temp folder are never recorded. Otherwise the new path moves to slot
    ''' 1, and the older entries follow in order without duplicates, capped at four. For example,
    ''' with A, B, C and D stored, opening C writes C, A, B, D.
    ''' </summary>
    Private Sub Add_FileList(filename As String)

        'アプリケーション専用の一時フォルダのパス(最後の"\"あり)
        If Mid(filename, 1, System.IO.Path.GetTempPath.Length) = System.IO.Path.GetTempPath Then
            Exit Sub

        End If
        Dim blCreate As Boolean = False
        ' The Recent list that Form1_Load reads back: FileList1 to FileList4 hold "&n path", newest first.
        Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\System Technology i\telnoNor Viewer")
        Dim files As New List(Of String) From {filename}
        For idx As Integer = 1 To 4
            ' Each slot has only its own "&n " prefix stripped before comparison, so a stored
            ' entry that equals the new path is dropped and not listed twice.
            Dim v As String = CStr(key.GetValue("FileList" & idx, "")).Replace("&" & idx & " ", "")
            If v <> "" AndAlso v <> filename Then files.Add(v)
        Next
        For idx As Integer = 1 To Math.Min(4, files.Count)
            key.SetValue("FileList" & idx, "&" & idx & " " & files(idx - 1))
        Next
        key.Close()

    End Sub

    ''' <summary>
    ''' Returns Nothing when GetFormDocument finds no document window. Otherwise it returns that
    ''' window's PDFDocument.
    ''' </summary>
    Public Function getPDFDocument() As O2S.Components.PDFView4NET.PDFDocument
        Dim f As FormDocument = GetFormDocument()
        If f Is Nothing Then
            Return Nothing
        End If
        Return f.PdfDocument1
    End Function
    ''' <summary>
    ''' The XML is checked only when it comes from the dialog. Recent-file and Nothing-sender paths
    ''' skip the check and leave xml_minutes False, so they always take the document route.
    ''' </summary>
    Private Sub ButtonItem_Open_Click(sender As Object, e As EventArgs) Handles ButtonItem_Open.Click

        Dim xml_minutes As Boolean = False
        Dim xml_filename As String
        If Not sender Is Nothing Then

            If CType(sender, DevComponents.DotNetBar.ButtonItem).Name = "ButtonItem_Open" Then
                ButtonItem_Menu.ClosePopup()
                Me.OpenFileDialog1.Title = My.Resources.OPENDIALOG1
                Me.OpenFileDialog1.Filter = My.Resources.OPENDIALOG1_FILLTER
                Me.OpenFileDialog1.InitialDirectory = g_ekitpath

                If Me.OpenFileDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                End If
                xml_filename = Me.OpenFileDialog1.FileName
                Dim flg As Boolean = False
                Try
                    Using xmlr As New XmlTextReader(xml_filename)
                    xmlr.XmlResolver = Nothing
                    ' A file is accepted once an telnoNorView_Page or telnoNorView_Minutes element is
                    ' found. A file holding only telnoNorView_View is rejected. Read errors are
                    ' swallowed, which leaves flg False and shows the invalid-file message.
                    Do While xmlr.Read
                        If xmlr.NodeType = XmlNodeType.Element Then

                            If xmlr.Name = "telnoNorView_View" Then
                            ElseIf xmlr.Name = "telnoNorView_Page" Then
                                flg = True
                                Exit Do


                            ElseIf xmlr.Name = "telnoNorView_Minutes" Then
                                flg = True
                                xml_minutes = True
                                Exit Do
                            End If
                        End If
                    Loop
                    xmlr.Close()
                    End Using
                Catch ex As Exception

                End Try
                If flg = False Then
                    MsgBox(String.Format(My.Resources.MSG_ERR_INVALID_XML, oTitle), MsgBoxStyle.OkOnly, oTitle)
                    Exit Sub
                End If

            Else
                xml_filename = CType(sender, DevComponents.DotNetBar.ButtonItem).Tag
                xml_filename = xml_filename.Replace("&1 ", "")
                xml_filename = xml_filename.Replace("&2 ", "")
                xml_filename = xml_filename.Replace("&3 ", "")
                xml_filename = xml_filename.Replace("&4 ", "")

            End If
        Else
            xml_filename = g_xml_filename
        End If

        If xml_minutes Then

            ' There is only ever one minutes window. It is created again only after it has been
            ' closed or disposed; otherwise it is reloaded with the new file.
            If formMinutes Is Nothing OrElse formMinutes.IsDisposed Then
                formMinutes = New FormMinutes
                formMinutes.MdiParent = Me
                formMinutes.frmForm1 = Me
                formMinutes.setData(xml_filename)
                formMinutes.Text = My.Resources.TEXT_MINUTS

                formMinutes.Show()
            Else
                formMinutes.setData(xml_filename)
                formMinutes.Show()

            End If


            Exit Sub
        End If

        Dim f As FormDocument = Nothing
        ' With g_opencourse set, an XML file is refused if its name with .pdf in place of its
        ' extension matches an open document's PdfFileName, ignoring case. For example,
        ' Lesson1.xml collides with lesson1.PDF.
        If g_opencourse Then
            For Each activeMdi As Form In MyBase.MdiChildren
                If activeMdi.Name = "FormDocument" Then
                    Dim objF As FormDocument = activeMdi
                    If System.IO.Path.GetFileName(objF.PdfFileName).ToLower = System.IO.Path.ChangeExtension(System.IO.Path.GetFileName(xml_filename), ".pdf").ToLower Then
                        MsgBox(My.Resources.MSG_XMLOPEN_ERROR, MsgBoxStyle.OkOnly, oTitle)
                        Exit Sub
                    End If

                End If
            Next

        End If
        ' filename stays empty here and is passed to restoreAnnotation as it is.
        Dim filename As String = ""


        ' f is always Nothing at this point, so each XML open creates a new, freshly sized
        ' FormDocument.
        If f Is Nothing Then
            f = New FormDocument
            f.MdiParent = Me
            f.frmForm1 = Me
            f.FormDocument_PreShown()
            f.Show()
            f.FormDocument_PreShown()

            f.ViewMode = "viewtab"

            f.Left = 0
            f.Top = 0
            f.Width = Me.ClientSize.Width - 6
            If dpiSaclae = 1.5 Then
                f.Height = Me.ClientSize.Height - MetroShell1.Height - MetroStatusBar1.Height - Me.TabStrip1.Height - 12
            Else
                f.Height = Me.ClientSize.Height - MetroShell1.Height - MetroStatusBar1.Height - Me.TabStrip1.Height - 2
            End If

            Application.DoEvents()
        End If
        ' Annotationをロード
        If File.Exists(xml_filename) Then
            ' Annotations are restored only if the XML still exists. A failed restore closes the
            ' window that was just created.
            If restoreAnnotation(f, xml_filename, filename) = False Then
                f.Close()
                Exit Sub
            End If

        End If
        Add_FileList(xml_filename)
        MyBase.Text = oTitle & " [" & f.Text & "]"
        ' The window's FileName is taken from g_filename, and PdfFileName is derived from it.
        ' Under g_opencourse, PdfFileName is taken from the XML file's name with a .pdf extension
        ' instead.
        If f.FileName <> g_filename Then
            f.FileName = g_filename
        End If
        f.PdfFileName = System.IO.Path.GetFileName(f.FileName)

        If g_opencourse Then
            f.PdfFileName = System.IO.Path.ChangeExtension(System.IO.Path.GetFileName(xml_filename), ".pdf")
        End If
        f.xmlFileName = xml_filename

        Document_Change(False, f)
        f.BuildBookmarkIcon()
        f.selectBookmark()
        f.PdfPageView1.Visible = True
        f.PdfPageView1.RenderingProgressDisplay = O2S.Components.PDFView4NET.PDFRenderingProgressDisplayMode.Disabled

        f.PdfPageView1.CacheRenderedPages = False
        f.PdfDocument1.DelayedLoadForFileAttachments = True
        enableDocumentWindow(f)
        ' Rendering settings and the page tab are set up only after the annotation restore and
        ' bookmark build, so BuildPDFPageTab runs on the document as restoreAnnotation left it.
        f.BuildPDFPageTab()

        f.PdfPageView1.Focus()
        LabelItem_Status.Text = My.Resources.STATUS_OPEN

    End Sub
End Class
