' Runs the form's startup sequence when it is first shown. After an optional module download it
' opens one of four things: a course from a drive, a course download, a course chosen from a list,
' or comment files chosen from a server list. Server lists are requested by posting an XML body
' holding the user ID, and the reply's tag lists are read side by side by index. The chosen
' course's PDF paths go into g_pdffiles and g_tempfiles, and each PDF is opened through
' ButtonItem_New_Click or ButtonItem_Open_Click. When message mode is on and login succeeded, the
' method then either starts Timer2 polling or posts a join and calls sseStart. IsPlainName and
' IsPathInFolder check IDs and paths from server replies and manifests before they become file
' paths.
#Region "Imports"
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports O2S.Components.PDFView4NET.Drawing
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDFView4NET.Interactive.Annotations
Imports DevComponents.DotNetBar
Imports Carp.WacomTablet
Imports O2S.Components.PDFRender4NET
Imports O2S.Components
Imports O2S.Components.PDF4NET
Imports System.Net
Imports System.Collections.Generic
Imports O2S.Components.PDF4NET.PDFFile
Imports System.Windows.Forms
Imports DevComponents.DotNetBar.Metro
Imports DevComponents.DotNetBar.Controls
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports IWshRuntimeLibrary
Imports System.Xml
Imports System.ComponentModel
Imports EventSource.EventSource4NET
Imports System.Net.Http
#End Region


Partial Public Class Form1
    Inherits MetroAppForm

    ''' <summary>
    ''' Startup dispatcher. Its branches are chosen by g_opencourse, g_greenoption, g_iesSucess and
    ''' g_servertype, and several of them exit early through a dialog. The message-mode setup and
    ''' the hiding of page controls at the end run only when no early exit happened.
    ''' </summary>
    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' When autoconfiguration failed, nothing else runs, not even the page-control hiding at
        ' the end of this method.
        If autoconfig_fail Then
            Return
        End If

        ' A pending module download is done before any course or list handling, and whether or not
        ' it succeeds.
        If download_url <> "" Then
            Download_Module(download_url)
        End If

        Dim readdir As Boolean

        If g_opencourse Then
            ' In course mode, the special doc_url value "cddrive" loads contents locally and any
            ' other value downloads them.
            If doc_url = "cddrive" Then
                ' Without a kit path there is nowhere to read courses from, so the option dialog
                ' is shown and the method ends. The message-mode and tab-label steps below are
                ' skipped.
                If g_ekitpath = "" Then
                    Dim sdlg As New FormOption
                    sdlg.frmForm1 = Me
                    sdlg.ShowDialog(Me)
                    Exit Sub
                End If
                ' Load_Contents is called only once a kit path is set.
                readdir = Load_Contents()
            Else
                readdir = Download_Contents()
            End If

        Else
            ' Outside course mode the kit path is needed by every branch below, so the option
            ' dialog is shown and the method ends.
            If g_ekitpath = "" Then
                Dim sdlg As New FormOption
                sdlg.frmForm1 = Me
                sdlg.ShowDialog(Me)
                Exit Sub

            End If
            ' g_iesSucess is read again after this dialog closes, so the branches below follow
            ' whatever state the login dialog leaves.
            If g_iesSucess = False Then
                Dim dlgLogin As New DialogLogin
                dlgLogin.frmForm1 = Me
                dlgLogin.ShowDialog(Me)
                dlgLogin.Dispose()
            End If



            ' With the green option, a logged-in user gets the server's course list and an offline
            ' user gets the local kit folders; otherwise the else branch lists comment files from
            ' the server.
            If g_greenoption Then
                If g_iesSucess Then
                    ' Server type 2 uses the RestViewer.php endpoint under server_URL, and other
                    ' types append "?mode=listpdf" straight to server_URL.
                    Dim getlist_URL As String = server_URL & "?mode=listpdf"
                    If g_servertype = 2 Then
                        getlist_URL = server_URL & "/RestViewer.php?mode=listpdf"
                    End If
                    Dim pdfList As String
                    Dim nv As New System.Collections.Specialized.NameValueCollection
                    Dim w As New System.IO.StringWriter()
                    ' The request body is an XMLData element holding one UserID element, sent as
                    ' the form field "xml".
                    Dim xtw As New XmlTextWriter(w)
                    xtw.WriteStartDocument()
                    xtw.WriteStartElement("XMLData")
                    Call writeElement(xtw, "UserID", g_iesUserID)
                    xtw.WriteEndElement()
                    xtw.WriteEndDocument()
                    xtw.Flush()
                    xtw.Close()

                    Try
                        nv.Add("xml", w.ToString)
                        pdfList = HTTPSend_PostData(getlist_URL, nv, -1)
                        ' A Nothing reply skips all list handling silently.
                        If Not pdfList Is Nothing Then
                            Dim xmlDoc As New XmlDocument
                            ' With no resolver, external entities and DTDs in the reply are not
                            ' fetched.
                            xmlDoc.XmlResolver = Nothing
                            xmlDoc.InnerXml = pdfList
                            Dim element As XmlElement = xmlDoc.DocumentElement
                            ' GetElementsByTagName searches the whole reply, so item i of each
                            ' list is taken to belong to course i. The reply must give every
                            ' course each tag, in the same order.
                            Dim XmlData As XmlNodeList = element.GetElementsByTagName("XMLData")
                            Dim CourseID As XmlNodeList = element.GetElementsByTagName("CourseID")
                            Dim course_Name As XmlNodeList = element.GetElementsByTagName("CourseName")

                            Dim startdates As XmlNodeList = element.GetElementsByTagName("StartDate")
                            Dim starttime As XmlNodeList = element.GetElementsByTagName("StartTime")
                            Dim endtime As XmlNodeList = element.GetElementsByTagName("EndTime")
                            Dim courseschid As XmlNodeList = element.GetElementsByTagName("CourseSchID")
                            Dim roomname As XmlNodeList = element.GetElementsByTagName("RoomName")
                            Dim rommid_list As XmlNodeList = element.GetElementsByTagName("RoomID")
                            ' These arrays have 1001 slots (0 to 1000) and are indexed by the Tag
                            ' given to each list row, so the row count must stay within that
                            ' range.
                            Dim init_text(1000) As String
                            Dim roomid(1000) As String
                            Dim courseids(1000) As String
                            Dim courseschids(1000) As String
                            If CourseID.Count > 0 Then

                                Dim fsl As New FormServerList
                                fsl.frmForm1 = Me
                                fsl.Text = My.Resources.TITLE_DOWN_SELECT
                                fsl.ListViewEx1.Items.Clear()

                                Dim index As Integer = 0
                                For i As Integer = 0 To CourseID.Count - 1
                                    ' For server type 2, a course's StartDate, StartTime, EndTime,
                                    ' RoomName and RoomID hold comma-separated parallel lists, and
                                    ' each start date becomes its own row. For example, StartDate
                                    ' "d1,d2" with StartTime "9:00,13:00" gives two rows with the
                                    ' same course ID. The other four lists need at least as many
                                    ' items as StartDate.
                                    If g_servertype = 2 Then
                                        Dim sttdates() As String = startdates.Item(i).InnerText.Split(",")
                                        Dim stttimes() As String = starttime.Item(i).InnerText.Split(",")
                                        Dim endtimes() As String = endtime.Item(i).InnerText.Split(",")
                                        Dim roomnames() As String = roomname.Item(i).InnerText.Split(",")
                                        Dim roomids() As String = rommid_list.Item(i).InnerText.Split(",")
                                        For sti As Integer = 0 To sttdates.Length - 1
                                            ' A row is marked when the course folder already
                                            ' exists locally. The kit path and ID are joined with
                                            ' no separator, so g_ekitpath is expected to end with
                                            ' one. An empty mark later means the course must be
                                            ' downloaded.
                                            If System.IO.Directory.Exists(g_ekitpath & CourseID.Item(i).InnerText) Then
                                                init_text(index) = "○"
                                            Else
                                                init_text(index) = ""
                                            End If
                                            roomid(index) = roomids(sti)
                                            courseids(index) = course_Name.Item(i).InnerText
                                            courseschids(index) = courseschid.Item(i).InnerText

                                            ' Columns are ID, name, date with start–end time, a
                                            ' hidden blank, room, and local mark.
                                            Dim itm() As String = {CourseID.Item(i).InnerText, course_Name.Item(i).InnerText, sttdates(sti) & " " & stttimes(sti) & "～" & endtimes(sti), "", roomnames(sti), init_text(index)}
                                            Dim lvi As New ListViewItem(itm)

                                            ' Tag holds the array slot, so the arrays can still be
                                            ' reached after the list is re-sorted by date.
                                            lvi.Tag = index
                                            index += 1
                                            fsl.ListViewEx1.Items.Add(lvi)

                                            ' Widths are set again for every row. Column 1 takes
                                            ' whatever the list width leaves after the other five
                                            ' columns.
                                            fsl.ListViewEx1.Columns(2).Width = 150
                                            fsl.ListViewEx1.Columns(3).Width = 0
                                            fsl.ListViewEx1.Columns(4).Width = 100
                                            fsl.ListViewEx1.Columns(5).Width = 80
                                            fsl.ListViewEx1.Columns(1).Width = fsl.ListViewEx1.Width - fsl.ListViewEx1.Columns(0).Width - fsl.ListViewEx1.Columns(2).Width - fsl.ListViewEx1.Columns(3).Width - fsl.ListViewEx1.Columns(4).Width - fsl.ListViewEx1.Columns(5).Width
                                        Next
                                    Else
                                        ' For other server types there is one row per course and i
                                        ' equals index, so init_text(i) and the Tag refer to the
                                        ' same slot.
                                        If System.IO.Directory.Exists(g_ekitpath & CourseID.Item(i).InnerText) Then
                                            init_text(i) = My.Resources.TEXT_MARK
                                        Else
                                            init_text(i) = ""
                                        End If
                                        Dim itm() As String = {CourseID.Item(i).InnerText, course_Name.Item(i).InnerText, "", "", startdates.Item(i).InnerText, init_text(i)}
                                        Dim lvi As New ListViewItem(itm)
                                        lvi.Tag = index
                                        index += 1
                                        fsl.ListViewEx1.Items.Add(lvi)
                                        ' Column 1 absorbs columns 2 and 3. After the first row
                                        ' those two are already 0, so the later iterations add
                                        ' nothing.
                                        fsl.ListViewEx1.Columns(1).Width = fsl.ListViewEx1.Columns(1).Width + fsl.ListViewEx1.Columns(2).Width + fsl.ListViewEx1.Columns(3).Width
                                        fsl.ListViewEx1.Columns(2).Width = 0
                                        fsl.ListViewEx1.Columns(3).Width = 0
                                        fsl.ListViewEx1.Columns(5).Width = 80
                                    End If
                                Next
                                LabelItem_Status.Text = My.Resources.STATUS_OPEN_EKIT
                                ' The column headers are renamed to match which fields each server
                                ' type placed in them.
                                If g_servertype = 2 Then
                                    fsl.ColumnHeader3.Text = My.Resources.TEXT_STARTDATE
                                    fsl.ColumnHeader5.Text = My.Resources.LABEL_ROOM
                                    fsl.ColumnHeader6.Text = My.Resources.TEXT_LOCAL
                                    ' Type 2 rows are sorted by column 2, the date and time text.
                                    fsl.ListViewEx1.ListViewItemSorter = New ListViewItemComparer(2, 0)
                                Else
                                    fsl.ColumnHeader5.Text = My.Resources.TEXT_STARTDATE
                                    fsl.ColumnHeader6.Text = My.Resources.TEXT_LOCAL
                                End If

                                ' The modal dialog leaves the chosen course in selected_CourseID
                                ' and selected_index.
                                fsl.ShowDialog(Me)
                                LabelItem_Status.Text = ""
                                Windows.Forms.Application.DoEvents()

                                ' The ID is used below as a folder name and a file name, so it
                                ' must be a single plain name with no separators or dot segments.
                                If fsl.selected_CourseID Is Nothing = False AndAlso IsPlainName(fsl.selected_CourseID) Then

                                    Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
                                    g_courseid = fsl.selected_CourseID
                                    ' Type 2 reads the saved arrays through the selected row's
                                    ' Tag, and only type 2 sets my_room here. Other types read the
                                    ' reply lists directly at selected_index.
                                    If g_servertype = 2 Then
                                        g_coursename = courseids(fsl.ListViewEx1.Items(fsl.selected_index).Tag)
                                        g_courseschid = courseschids(fsl.ListViewEx1.Items(fsl.selected_index).Tag)
                                        my_room = roomid(fsl.ListViewEx1.Items(fsl.selected_index).Tag)
                                    Else
                                        g_coursename = course_Name.Item(fsl.selected_index).InnerText
                                        g_courseschid = courseschid.Item(fsl.selected_index).InnerText
                                    End If

                                    ' An empty mark means no local folder existed when the list
                                    ' was built, so the course ZIP is fetched.
                                    If init_text(fsl.ListViewEx1.Items(fsl.selected_index).Tag) = "" Then

                                        Dim pdf_URL As String = server_URL & "?mode=getpdf"
                                        If g_servertype = 2 Then
                                            pdf_URL = server_URL & "/RestViewer.php?mode=getpdf"
                                        End If
                                        Dim rnv As New System.Collections.Specialized.NameValueCollection
                                        Dim myClient As New WebClient

                                        ' When g_ProxySetting is False the configured g_Proxy is
                                        ' used; otherwise the system default proxy is used.
                                        If g_ProxySetting = False Then
                                            myClient.Proxy = g_Proxy
                                        Else
                                            myClient.Proxy = System.Net.WebRequest.DefaultWebProxy()
                                        End If
                                        ' An empty locale falls back to Japanese for the
                                        ' Accept-Language header.
                                        If g_Locale = "" Then
                                            myClient.Headers.Add("Accept-Language", "ja")
                                        Else
                                            myClient.Headers.Add("Accept-Language", g_Locale)
                                        End If


                                        ' The download request names the user, the course and the
                                        ' course schedule ID.
                                        Dim rw As New System.IO.StringWriter()
                                        Dim rxtw As New XmlTextWriter(rw)
                                        rxtw.WriteStartDocument()
                                        rxtw.WriteStartElement("XMLData")
                                        Call writeElement(rxtw, "UserID", g_iesUserID)
                                        Call writeElement(rxtw, "CourseID", g_courseid)
                                        Call writeElement(rxtw, "CourseSchID", g_courseschid)
                                        rxtw.WriteEndElement()
                                        rxtw.WriteEndDocument()
                                        rxtw.Flush()
                                        rxtw.Close()

                                        ' The course folder is created before the request, so it
                                        ' is the extraction target and also exists for the failure
                                        ' handler to remove.
                                        If System.IO.Directory.Exists(g_ekitpath & g_courseid) = False Then
                                            System.IO.Directory.CreateDirectory(g_ekitpath & g_courseid)
                                        End If
                                        Try
                                            rnv.Add("xml", rw.ToString)
                                            ' UploadValues posts the form and returns the response
                                            ' body, which is treated as a ZIP archive.
                                            Dim bytRet As [Byte]() = myClient.UploadValues(pdf_URL, rnv)
                                            myClient.Dispose()
                                            If bytRet Is Nothing = False Then
                                                If bytRet.Length > 0 Then
                                                    ' An empty or Nothing response writes no ZIP and
                                                    ' extracts nothing, but the manifest is still read
                                                    ' below. The archive is written next to the course
                                                    ' folder as <kit path><id>.zip.
                                                    Dim fs As New FileStream(g_ekitpath & g_courseid & ".zip", FileMode.Create, FileAccess.Write)
                                                    For intCounter As Integer = 0 To bytRet.Length - 1
                                                        fs.WriteByte(bytRet(intCounter))
                                                    Next
                                                    fs.Close()

                                                    ' The ZIP library licence key is assigned before any
                                                    ' of its archive objects are created.
                                                    Xceed.Zip.Licenser.LicenseKey = "YOUR-XCEED-ZIP-LICENSE-KEY"
                                                    Dim zipfile As Xceed.FileSystem.DiskFile = New Xceed.FileSystem.DiskFile(g_ekitpath & g_courseid & ".zip")
                                                    Dim ziparch As Xceed.Zip.ZipArchive = New Xceed.Zip.ZipArchive(zipfile)
                                                    Dim folder As Xceed.FileSystem.DiskFolder = New Xceed.FileSystem.DiskFolder(g_ekitpath & "\" & g_courseid)
                                                    Dim entriesInside As Boolean = True
                                                    ' Every entry name is resolved under the course
                                                    ' folder before extraction starts. A single entry
                                                    ' that resolves outside it, such as one beginning
                                                    ' with "..\", cancels extraction of the whole
                                                    ' archive.
                                                    For Each entry As Xceed.FileSystem.AbstractFile In ziparch.GetFiles(True)
                                                        If Not IsPathInFolder(g_ekitpath & "\" & g_courseid, g_ekitpath & "\" & g_courseid & "\" & entry.FullName.TrimStart("\"c, "/"c)) Then
                                                            entriesInside = False
                                                            Exit For
                                                        End If
                                                    Next
                                                    If entriesInside Then
                                                        ' m_events receives the library's progress events
                                                        ' during the copy, and the filter "*.*" selects
                                                        ' every file.
                                                        ziparch.CopyFilesTo(m_events, "Extracting", folder, True, True, New Xceed.FileSystem.NameFilter("*.*"))
                                                    End If
                                                    ' The downloaded ZIP is deleted whether or not it
                                                    ' was extracted.
                                                    System.IO.File.Delete(g_ekitpath & g_courseid & ".zip")
                                                End If
                                            End If
                                        Catch ex As WebException
                                            ' A failed download is reported, its empty course folder
                                            ' removed, and the course is not opened (the handler below
                                            ' takes the rethrown exception).
                                            MsgBox(My.Resources.MSG_ERR_SERVER1, MsgBoxStyle.OkOnly, oTitle)
                                            ' The course folder is removed recursively, so files
                                            ' already present in it are lost too. The Throw then
                                            ' ends this branch before the manifest is opened.
                                            System.IO.Directory.Delete(g_ekitpath & g_courseid, True)
                                            Throw
                                        End Try
                                    End If

                                    Windows.Forms.Application.DoEvents()
                                    ' The manifest is read from <kit path><id>\<id>.xml, after a
                                    ' download that succeeded or none.
                                    Dim xmlrd As New XmlTextReader(g_ekitpath & g_courseid & "\" & g_courseid & ".xml")
                                    xmlrd.XmlResolver = Nothing
                                    Dim filecount As Integer = 0
                                    Dim defaultpage As Integer = 0
                                    g_pdffiles.Clear()
                                    g_tempfiles.Clear()

                                    ' Each telnoNor_eKit element whose file attribute resolves
                                    ' inside the course folder opens one document tab. Elements
                                    ' naming paths outside the folder are skipped.
                                    While xmlrd.Read
                                        If xmlrd.NodeType = XmlNodeType.Element Then
                                            If xmlrd.Name = "telnoNor_eKit" AndAlso IsPathInFolder(g_ekitpath & g_courseid, g_ekitpath & g_courseid & "\" & xmlrd.GetAttribute("file")) Then
                                                xmlrd.ReadAttributeValue()
                                                ' With caching, the tab opens the file in the course
                                                ' folder. Without it, the file is first copied to a
                                                ' new temp file, because the course folder is
                                                ' deleted once the manifest has been read.
                                                If g_cashe Then
                                                    g_pdf_filename = xmlrd.GetAttribute("file")
                                                    g_filename = g_ekitpath & g_courseid & "\" & xmlrd.GetAttribute("file")
                                                    g_pdffiles.Add(xmlrd.GetAttribute("file"))
                                                    g_tempfiles.Add(g_filename)
                                                Else
                                                    g_pdf_filename = xmlrd.GetAttribute("file")
                                                    g_filename = System.IO.Path.GetTempFileName()
                                                    System.IO.File.Copy(g_ekitpath & g_courseid & "\" & xmlrd.GetAttribute("file"), g_filename, True)
                                                    g_pdffiles.Add(xmlrd.GetAttribute("file"))
                                                    g_tempfiles.Add(g_filename)
                                                End If
                                                ' g_pdf_filename, g_filename and g_title are
                                                ' overwritten for every entry, so they hold this
                                                ' entry's values when ButtonItem_New_Click runs.
                                                g_title = xmlrd.GetAttribute("name")
                                                ' defaultpage becomes the zero-based position of the
                                                ' entry marked default="true", and the last such
                                                ' entry wins. For example, a marked third entry
                                                ' gives tab 2.
                                                If xmlrd.GetAttribute("default") Is Nothing = False Then
                                                    If xmlrd.GetAttribute("default") = "true" Then
                                                        defaultpage = filecount
                                                    End If
                                                End If
                                                filecount += 1
                                                preview_click = False
                                                ButtonItem_New_Click(Nothing, Nothing)
                                            End If
                                        End If

                                    End While


                                    xmlrd.Close()
                                    ' The default tab is selected only after every entry has been
                                    ' opened.
                                    TabStrip1.SelectedTabIndex = defaultpage
                                    ' When caching is off the downloaded folder is removed; the
                                    ' open tabs use the temp copies made above.
                                    If g_cashe = False Then
                                        Common.DeleteDirectory(g_ekitpath & "\" & g_courseid)
                                    End If
                                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                                End If
                            Else
                                ' An empty course list may carry a server Message, which is shown
                                ' to the user.
                                Dim msg As XmlNodeList = element.GetElementsByTagName("Message")
                                If msg.Count > 0 Then
                                    Dim message As String = msg.Item(0).InnerText
                                    MsgBox(message, MsgBoxStyle.OkOnly, oTitle)
                                End If
                            End If

                        End If
                    Catch ex As WebException
                    End Try
                Else
                    ' When the user is offline, the course list is built from local kit folders
                    ' instead of the server.
                    Dim lsdlg As New FormServerList
                    lsdlg.frmForm1 = Me
                    lsdlg.Text = My.Resources.TITLE_EKIT_SELECT
                    lsdlg.ListViewEx1.Items.Clear()
                    Dim dirs() As String
                    dirs = System.IO.Directory.GetDirectories(g_ekitpath)
                    If dirs.Length > 0 Then
                        Dim coursenames(1000) As String
                        Dim courseids(1000) As String
                        Dim courseschids(1000) As String
                        Dim course_name As String = ""
                        Dim course_id As String = ""
                        Dim course_schid As String = ""
                        ' fileindex advances once per telnoNor_Course element, not per listed
                        ' row. The arrays line up with the list rows only when each listed
                        ' manifest has exactly one such element.
                        Dim fileindex As Integer = 0
                        For i As Integer = 0 To dirs.Length - 1
                            ' Only folders that contain a manifest named after the folder, <kit
                            ' path><name>\<name>.xml, are considered.
                            If System.IO.File.Exists(g_ekitpath & System.IO.Path.GetFileName(dirs(i)) & "\" & System.IO.Path.GetFileName(dirs(i)) & ".xml") = False Then
                                Continue For
                            End If
                            Dim xmlrd As New XmlTextReader(g_ekitpath & System.IO.Path.GetFileName(dirs(i)) & "\" & System.IO.Path.GetFileName(dirs(i)) & ".xml")
                            xmlrd.XmlResolver = Nothing
                            course_id = ""
                            While xmlrd.Read
                                If xmlrd.NodeType = XmlNodeType.Element Then
                                    If xmlrd.Name = "telnoNor_Course" Then
                                        ' coursenames receives the id attribute and courseids the
                                        ' name attribute. course_id and course_name keep the last
                                        ' telnoNor_Course element in the manifest.
                                        xmlrd.ReadAttributeValue()
                                        coursenames(fileindex) = xmlrd.GetAttribute("id")
                                        courseids(fileindex) = xmlrd.GetAttribute("name")
                                        courseschids(fileindex) = xmlrd.GetAttribute("CourseSchID")
                                        course_id = xmlrd.GetAttribute("id")
                                        course_name = xmlrd.GetAttribute("name")
                                        course_schid = xmlrd.GetAttribute("CourseSchID")
                                        fileindex += 1
                                    End If
                                End If
                            End While
                            xmlrd.Close()
                            ' A folder whose manifest has no telnoNor_Course id is left out of
                            ' the list, and no array slot is used for it.
                            If course_id = "" Then
                                Continue For
                            End If
                            ' Only the ID and name columns are filled, and columns 2 to 5 are
                            ' collapsed so the name column takes their width.
                            Dim itm() As String = {course_id, course_name, "", "", ""}
                            Dim lvi As New ListViewItem(itm)
                            lsdlg.ListViewEx1.Items.Add(lvi)
                            lsdlg.ListViewEx1.Columns(1).Width = lsdlg.ListViewEx1.Columns(1).Width + lsdlg.ListViewEx1.Columns(2).Width + lsdlg.ListViewEx1.Columns(3).Width
                            lsdlg.ListViewEx1.Columns(2).Width = 0
                            lsdlg.ListViewEx1.Columns(3).Width = 0
                            lsdlg.ListViewEx1.Columns(4).Width = 0
                            lsdlg.ListViewEx1.Columns(5).Width = 0

                        Next

                        LabelItem_Status.Text = My.Resources.STATUS_OPEN_EKIT2
                        lsdlg.ShowDialog(Me)
                        ' selected_index picks the entry in coursenames and courseschids, and the
                        ' selected ID names both the folder and its manifest.
                        If lsdlg.selected_CourseID Is Nothing = False Then
                            g_courseid = lsdlg.selected_CourseID
                            g_coursename = coursenames(lsdlg.selected_index)
                            g_courseschid = courseschids(lsdlg.selected_index)
                            Dim xmlrd As New XmlTextReader(g_ekitpath & g_courseid & "\" & g_courseid & ".xml")
                            xmlrd.XmlResolver = Nothing
                            Dim filecount As Integer = 0
                            Dim defaultpage As Integer = 0
                            g_pdffiles.Clear()
                            g_tempfiles.Clear()

                            While xmlrd.Read
                                If xmlrd.NodeType = XmlNodeType.Element Then
                                    ' Offline, every valid entry opens straight from the course
                                    ' folder with no temp copy. g_pdf_filename is not set on this
                                    ' path.
                                    If xmlrd.Name = "telnoNor_eKit" AndAlso IsPathInFolder(g_ekitpath & g_courseid, g_ekitpath & g_courseid & "\" & xmlrd.GetAttribute("file")) Then
                                        xmlrd.ReadAttributeValue()

                                        g_filename = g_ekitpath & g_courseid & "\" & xmlrd.GetAttribute("file")
                                        g_pdffiles.Add(xmlrd.GetAttribute("file"))
                                        g_tempfiles.Add(g_filename)
                                        g_title = xmlrd.GetAttribute("name")
                                        If xmlrd.GetAttribute("default") Is Nothing = False Then
                                            If xmlrd.GetAttribute("default") = "true" Then
                                                defaultpage = filecount
                                            End If
                                        End If
                                        filecount += 1

                                        preview_click = False
                                        ButtonItem_New_Click(Nothing, Nothing)
                                        ' Offline, when a file with the PDF's base name and an
                                        ' .xml extension sits beside it (a.pdf gives a.xml), the
                                        ' tab just opened is closed. The document is then reopened
                                        ' through ButtonItem_Open_Click, which uses
                                        ' g_xml_filename.
                                        If g_iesSucess = False Then
                                            g_xml_filename = g_ekitpath & g_courseid & "\" & xmlrd.GetAttribute("file")
                                            g_xml_filename = IO.Path.ChangeExtension(g_xml_filename, ".xml")
                                            If IO.File.Exists(g_xml_filename) Then
                                                Dim doc As FormDocument = CType(Me.ActiveMdiChild, FormDocument)
                                                doc.Close()
                                                ButtonItem_Open_Click(Nothing, Nothing)
                                            End If

                                        End If
                                    End If
                                End If

                            End While
                            xmlrd.Close()
                            TabStrip1.SelectedTabIndex = defaultpage
                        End If
                    End If
                End If
            Else
                ' Without the green option, the server's comment file list for this user is
                ' requested with mode=list.
                Dim getlist_URL As String = server_URL & "?mode=list"
                If g_servertype = 2 Then
                    getlist_URL = server_URL & "/RestViewer.php?mode=list"
                End If
                Dim return_xml As String
                Dim nv As New System.Collections.Specialized.NameValueCollection
                Dim w As New System.IO.StringWriter()
                Dim xtw As New XmlTextWriter(w)
                xtw.WriteStartDocument()
                xtw.WriteStartElement("XMLData")
                Call writeElement(xtw, "UserID", g_iesUserID)
                xtw.WriteEndElement()
                xtw.WriteEndDocument()
                xtw.Flush()
                xtw.Close()

                Try
                    nv.Add("xml", w.ToString)
                    return_xml = HTTPSend_PostData(getlist_URL, nv, -1)
                    If Not return_xml Is Nothing Then
                        Dim xmlDoc As New XmlDocument
                        xmlDoc.XmlResolver = Nothing
                        xmlDoc.InnerXml = return_xml
                        Dim element As XmlElement = xmlDoc.DocumentElement
                        Dim XmlData As XmlNodeList = element.GetElementsByTagName("XMLData")
                        Dim CourseID As XmlNodeList = element.GetElementsByTagName("CourseID")
                        Dim course_Name As XmlNodeList = element.GetElementsByTagName("CourseName")
                        Dim updatedate As XmlNodeList = element.GetElementsByTagName("UpdateDate")
                        Dim filesize As XmlNodeList = element.GetElementsByTagName("Size")
                        Dim filename As XmlNodeList = element.GetElementsByTagName("FileName")
                        Dim username As XmlNodeList = element.GetElementsByTagName("User")
                        Dim user_id As XmlNodeList = element.GetElementsByTagName("UserID")

                        If CourseID.Count > 0 Then
                            Dim fsdlg As New FormServerList
                            fsdlg.Text = My.Resources.TITLE_COMMENT_LIST
                            fsdlg.frmForm1 = Me
                            fsdlg.ListViewEx1.Items.Clear()
                            Dim c_course_id As String = ""
                            For i As Integer = 0 To CourseID.Count - 1
                                ' Only rows belonging to the logged-in user are listed, and a row
                                ' is dropped when its course ID equals the one just listed. Only
                                ' adjacent repeats collapse, so IDs A, A, B, A give rows A, B, A.
                                If user_id.Item(i).InnerText = g_iesUserID Then
                                    If c_course_id <> CourseID.Item(i).InnerText Then
                                        Dim itm() As String = {CourseID.Item(i).InnerText, course_Name.Item(i).InnerText, "", "", updatedate.Item(i).InnerText, username.Item(i).InnerText}
                                        Dim lvi As New ListViewItem(itm)
                                        fsdlg.ListViewEx1.Items.Add(lvi)
                                        fsdlg.ListViewEx1.Columns(1).Width = fsdlg.ListViewEx1.Columns(1).Width + fsdlg.ListViewEx1.Columns(2).Width + fsdlg.ListViewEx1.Columns(3).Width
                                        fsdlg.ListViewEx1.Columns(2).Width = 0
                                        fsdlg.ListViewEx1.Columns(3).Width = 0
                                        c_course_id = CourseID.Item(i).InnerText
                                    End If
                                End If
                            Next

                            If fsdlg.ListViewEx1.Items.Count > 0 Then
                                LabelItem_Status.Text = My.Resources.STATUS_COMMENT_LIST
                                ' The first row is preselected before the dialog opens.
                                fsdlg.ListViewEx1.Items.Item(0).Selected = True
                                fsdlg.ShowDialog(Me)
                                LabelItem_Status.Text = ""
                                Windows.Forms.Application.DoEvents()
                                g_courseid = fsdlg.selected_CourseID
                                ' A cancelled dialog leaves Nothing, which compares equal to "" in
                                ' Visual Basic, so nothing is opened.
                                If g_courseid <> "" Then
                                    For i As Integer = 0 To CourseID.Count - 1
                                        ' Every reply row with the chosen course ID is opened, not
                                        ' just the first. Its file name must resolve inside the
                                        ' kit path both on its own and under the course folder.
                                        If g_courseid = CourseID.Item(i).InnerText AndAlso IsPathInFolder(g_ekitpath, g_ekitpath & filename.Item(i).InnerText) AndAlso IsPathInFolder(g_ekitpath, g_ekitpath & g_courseid & "\" & filename.Item(i).InnerText) Then
                                            ' The .xml path is always placed directly under the
                                            ' kit path, even when the PDF is taken from the course
                                            ' folder.
                                            g_xml_filename = IO.Path.ChangeExtension(g_ekitpath & filename.Item(i).InnerText, ".xml")
                                            ' The PDF is taken from the course folder if that
                                            ' folder exists, otherwise from the kit path itself.
                                            If System.IO.Directory.Exists(g_ekitpath & g_courseid) Then
                                                g_tempfiles.Add(g_ekitpath & g_courseid & "\" & filename.Item(i).InnerText)
                                                g_pdffiles.Add(IO.Path.GetFileName(g_ekitpath & g_courseid & "\" & filename.Item(i).InnerText))
                                            Else
                                                g_tempfiles.Add(g_ekitpath & filename.Item(i).InnerText)
                                                g_pdffiles.Add(IO.Path.GetFileName(g_ekitpath & filename.Item(i).InnerText))
                                            End If
                                            ' getServerXML is given the server file name and the
                                            ' local .xml path, and the document is opened only if
                                            ' that path exists afterwards.
                                            getServerXML(filename.Item(i).InnerText, g_xml_filename)
                                            If IO.File.Exists(g_xml_filename) Then
                                                ButtonItem_Open_Click(Nothing, Nothing)
                                            End If
                                        End If

                                    Next

                                End If
                            End If

                        End If

                    End If
                Catch ex As WebException
                    ' Network failures in the comment list are only traced with a timestamp; no
                    ' message is shown.
                    Dim nowdate As DateTime = DateTime.Now
                    Trace.WriteLine(nowdate.ToString("yyyy/MM/dd HH:mm:ss.fff") & "err:" & ex.Message)
                End Try
            End If

        End If
        ' Message handling starts only when login succeeded and message mode is on, for course
        ' mode here and for server type 2 below.
        If g_opencourse Then
            If g_iesSucess And g_messagemode = True Then
                If g_serverversion < 3 Then
                    ' Older servers are polled by Timer2. The interval is the product of the two
                    ' settings, for example 1000 ms × 5 = 5000 ms.
                    Timer2.Interval = serverMessgae_Interval * max_bookmark_count
                    Timer2.Enabled = True
                Else
                    ' Servers at version 3 or later are sent a join for this user, course and room
                    ' before the event stream starts. Within this method, my_room is assigned only
                    ' in the type 2 course list.
                    Dim post_URL As String = server_URL & "/RestViewer.php?mode=join"
                    Dim postData As String
                    Dim nv As New System.Collections.Specialized.NameValueCollection
                    Dim d As New System.Collections.Specialized.NameValueCollection
                    d.Add("UserID", g_iesUserID)
                    d.Add("CourseID", g_courseid)
                    d.Add("RoomID", my_room)
                    nv.Add("xml", MakeRestXML(d))

                    ' The join reply is received and checked for Nothing, and a timestamped trace
                    ' line is written.
                    postData = HTTPSend_PostData(post_URL, nv, -1)
                    Dim nowdate2 As DateTime = DateTime.Now
                    Trace.WriteLine(nowdate2.ToString("yyyy/MM/dd HH:mm:ss.fff") & " 研修参加 ")
                    If Not postData Is Nothing Then
                        If postData <> "" Then
                        End If
                    End If
                    ' sseStart runs after the join post, whatever that post returned.
                    sseStart()
                End If
                ' The status button is shown disabled, and the shell layout is recalculated so the
                ' newly visible item is placed.
                ButtonItem_httpstatus.Visible = True
                ButtonItem_httpstatus.Enabled = False
                MetroShell1.RecalcLayout()
            End If

        ElseIf g_servertype = 2 Then
            ' This is the same message start-up as in course mode, for server type 2 outside
            ' course mode.
            If g_iesSucess And g_messagemode = True Then
                If g_serverversion < 3 Then
                    Timer2.Interval = serverMessgae_Interval * max_bookmark_count
                    Timer2.Enabled = True
                Else
                    Dim post_URL As String = server_URL & "/RestViewer.php?mode=join"
                    Dim postData As String
                    Dim nv As New System.Collections.Specialized.NameValueCollection
                    Dim d As New System.Collections.Specialized.NameValueCollection
                    d.Add("UserID", g_iesUserID)
                    d.Add("CourseID", g_courseid)
                    d.Add("RoomID", my_room)
                    nv.Add("xml", MakeRestXML(d))
                    postData = HTTPSend_PostData(post_URL, nv, -1)
                    Dim nowdate2 As DateTime = DateTime.Now
                    Trace.WriteLine(nowdate2.ToString("yyyy/MM/dd HH:mm:ss.fff") & " 研修参加 ")
                    If Not postData Is Nothing Then
                        If postData <> "" Then
                        End If
                    End If
                    sseStart()
                End If
                ButtonItem_httpstatus.Visible = True
                ButtonItem_httpstatus.Enabled = False
                MetroShell1.RecalcLayout()
            End If
        End If


        ' With no tabs open, the page label, page count, page box and tab list button are hidden.
        If TabStrip1.Tabs.Count = 0 Then
            LabelItem_pagelabel.Visible = False
            LabelItem_TotalPage.Visible = False
            TextBoxItem_currpage.Visible = False
            ButtonX_TabList.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Accepts only a single file-name segment. It rejects Nothing, "", ".", ".." and any character
    ''' invalid in a file name, which includes the path separators. For example "A01" passes and
    ''' "..\x" fails.
    ''' </summary>
    Private Shared Function IsPlainName(name As String) As Boolean
        If String.IsNullOrEmpty(name) OrElse name = "." OrElse name = ".." Then
            Return False
        End If
        Return name.IndexOfAny(IO.Path.GetInvalidFileNameChars()) < 0
    End Function

    ''' <summary>
    ''' Resolves both paths to full form and checks that the path starts with the base folder plus a
    ''' trailing separator, ignoring case. An empty base means the current directory. For example,
    ''' "C:\kit\42\a.pdf" is inside "C:\kit\42" but "C:\kit\420\a.pdf" is not, because of the added
    ''' separator.
    ''' </summary>
    Private Shared Function IsPathInFolder(baseFolder As String, path As String) As Boolean
        Try
            Dim root As String = IO.Path.GetFullPath(If(String.IsNullOrEmpty(baseFolder), ".", baseFolder))
            If Not root.EndsWith(IO.Path.DirectorySeparatorChar.ToString()) Then
                root &= IO.Path.DirectorySeparatorChar
            End If
            Return IO.Path.GetFullPath(path).StartsWith(root, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
