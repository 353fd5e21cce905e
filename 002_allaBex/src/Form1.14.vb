' Saves the active MDI window's work, either meeting minutes or a PDF's annotations and page
' notes, as an indented UTF-8 XML file, and then posts that XML to the server. Both paths follow
' the same sequence: write the file with XmlTextWriter, close it, read it back, wrap the user,
' course and file identifiers with MakeRestXML, send everything through HTTPSend_PostData, then
' check the reply for a Message element. Shared globals such as g_courseid, g_courseschid,
' g_iesUserID and g_ekitpath decide where the file goes and what identifies it on the server. The
' document path may also ask the user to log in or choose a course before writing, and may save a
' PDF copy with a freshly generated owner password before uploading.
Imports System.IO
Imports System.Text
Imports System.Net
Imports Xceed.Zip
Imports Xceed.FileSystem
Imports Xceed.Compression
Imports Xceed.Compression.Formats
Imports Microsoft.Win32
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDFView4NET.Annotations
Imports O2S.Components.PDFView4NET.Actions
Imports O2S.Components.PDFView4NET.Graphics

Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm


#Region "保存"

    ''' <summary>
    ''' Both the Save and QuickSave buttons are handled here. Both paths end by resetting the cursor
    ''' and setting a viewer-type-specific "saved" status, unless an early Exit Sub ends the handler
    ''' first. Every early exit leaves the form's changed flag set, because Document_Change(False)
    ''' is only reached at the end of each branch.
    ''' </summary>
    Public Sub ButtonItem_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Save.Click, ButtonItem_QuickSave.Click

        ' Only the Name of the active MDI child is checked. "FormMinutes" takes the minutes path.
        ' Any other name takes the document path, where GetFormDocument supplies the form to save.
        If Me.ActiveMdiChild.Name = "FormMinutes" Then

            ' Every early exit in this branch resets the cursor to Default first. The normal path
            ' resets it after the If block, at the end of the handler.
            Cursor.Current = Cursors.WaitCursor

            Dim f As FormMinutes
            f = CType(Me.ActiveMdiChild, FormMinutes)

            Dim file1 As String
            ' The path is built by plain concatenation with no separator added, so g_ekitpath has
            ' to end with one. For example, a course id of C01 gives g_ekitpath &
            ' "C01_Minutes.xml". Saving twice for the same course overwrites the same file.
            file1 = g_ekitpath & g_courseid & "_Minutes.xml"

            Dim fname As String
            ' The bare file name, not the full path, is what identifies the minutes. It is written
            ' into the FileName attribute, checked with queryServerXML and sent as the FileName
            ' post field.
            fname = System.IO.Path.GetFileName(file1)

            ' The XmlTextWriter creates or overwrites file1. The UTF-8 encoding here matches the
            ' StreamReader that later reads the file back, so the posted text decodes the same way
            ' it was written.
            Dim writer As New System.Xml.XmlTextWriter(file1, System.Text.Encoding.UTF8)
            writer.Formatting = Xml.Formatting.Indented
            writer.WriteStartDocument()
            ' The root telnoNorView_View carries the header attributes. By comes from the
            ' logged-in g_iesUserName, while WrittenBy is whatever the user typed in the form. The
            ' date and time inputs are stored as their displayed Text, not as parsed dates.
            writer.WriteStartElement("telnoNorView_View")
            Common.writeAttribute(writer, "FileName", fname, "")
            Common.writeAttribute(writer, "EventID", g_courseid, "")
            Common.writeAttribute(writer, "Title", f.TextBoxX_Title.Text, "")
            Common.writeAttribute(writer, "EventDate", f.DateTimeInput_Date.Text, "")
            Common.writeAttribute(writer, "EventStart", f.DateTimeInput_Start.Text, "")
            Common.writeAttribute(writer, "EventEnd", f.DateTimeInput_End.Text, "")
            Common.writeAttribute(writer, "By", g_iesUserName, "")
            Common.writeAttribute(writer, "WrittenBy", f.TextBoxX_Name.Text, "")
            Common.writeAttribute(writer, "Room", f.TextBoxX_Room.Text, "")

            ' The timestamp uses a 24-hour clock with a four-digit year, so a save at 9:05:03 PM
            ' writes 21:05:03 after the date part.
            Common.writeAttribute(writer, "Update", Now.ToString("yyyy/MM/dd HH:mm:ss"), "")


            Dim i As Integer
            ' useritem and useritem_email are parallel arrays covering indexes 0 to useritem_cnt -
            ' 1. Each checked entry becomes one telnoNorView_Member element, with its Email
            ' attribute and its Text as content. Unchecked entries leave no trace in the file.
            For i = 0 To f.useritem_cnt - 1
                If f.useritem(i).Checked Then
                    writer.WriteStartElement("telnoNorView_Member")
                    Common.writeAttribute(writer, "Email", f.useritem_email(i), "")
                    writer.WriteString(f.useritem(i).Text)
                    writer.WriteEndElement()
                End If
            Next

            ' Extra attendees typed as free text are split on single spaces. "A B" gives two
            ' members, while "A  B" with two spaces also yields an empty string between them,
            ' which is written as an empty member element. These entries are marked Type="other"
            ' and carry no Email. An empty box skips the whole block.
            If f.TextBoxX_member.Text <> "" Then
                Dim members() As String
                members = f.TextBoxX_member.Text.Split(" ")
                Dim j As Integer
                For j = 0 To members.Length - 1
                    writer.WriteStartElement("telnoNorView_Member")
                    Common.writeAttribute(writer, "Type", "other", "")
                    writer.WriteString(members(j))
                    writer.WriteEndElement()
                Next
            End If


            ' telnoNorView_Minutes wraps every topic entry. It is closed at the first of the two
            ' final WriteEndElement calls, and the root is closed at the second, so those two
            ' calls must stay in that order.
            writer.WriteStartElement("telnoNorView_Minutes")

            Dim n As DevComponents.AdvTree.Node
            ' Each node's Tag is an index into the parallel mdata_* arrays. Three tree levels are
            ' written, each telnoNorView_Text nested inside its parent's. Deeper nodes are not
            ' saved.
            For Each n In f.AdvTree1.Nodes
                Dim idx As Integer
                ' The node's Tag is converted implicitly to Integer. It must be a valid index into
                ' every mdata_* array, or the lookups below fail.
                idx = n.Tag

                writer.WriteStartElement("telnoNorView_Text")
                ' Type and Title are always written. Date, Author, Reference and Page are only
                ' written when their value is neither Nothing nor empty, so a missing value
                ' produces no attribute rather than an empty one.
                Common.writeAttribute(writer, "Type", f.mdata_type(idx), "")
                Common.writeAttribute(writer, "Title", f.mdata_title(idx), "")
                If Not f.mdata_date(idx) Is Nothing AndAlso f.mdata_date(idx) <> "" Then
                    Common.writeAttribute(writer, "Date", f.mdata_date(idx), "")
                End If
                If Not f.mdata_auth(idx) Is Nothing AndAlso f.mdata_auth(idx) <> "" Then
                    Common.writeAttribute(writer, "Author", f.mdata_auth(idx), "")
                End If
                If Not f.mdata_doc(idx) Is Nothing AndAlso f.mdata_doc(idx) <> "" Then
                    Common.writeAttribute(writer, "Reference", f.mdata_doc(idx), "")
                End If
                If Not f.mdata_page(idx) Is Nothing AndAlso f.mdata_page(idx) <> "" Then
                    Common.writeAttribute(writer, "Page", f.mdata_page(idx), "")
                End If
                ' The entry's body goes into a telnoNorView_TextBody child. Its Text element is
                ' still open at this point, so the children of the next level end up nested inside
                ' it, after the body.
                writer.WriteStartElement("telnoNorView_TextBody")
                writer.WriteString(f.mdata_text(idx))
                writer.WriteEndElement()
                ' Second-level nodes repeat exactly the same attribute and body logic, reading the
                ' mdata_* arrays through idx2.
                For Each n2 As DevComponents.AdvTree.Node In n.Nodes
                    Dim idx2 As Integer
                    idx2 = n2.Tag
                    writer.WriteStartElement("telnoNorView_Text")
                    Common.writeAttribute(writer, "Type", f.mdata_type(idx2), "")
                    Common.writeAttribute(writer, "Title", f.mdata_title(idx2), "")
                    If Not f.mdata_date(idx2) Is Nothing AndAlso f.mdata_date(idx2) <> "" Then
                        Common.writeAttribute(writer, "Date", f.mdata_date(idx2), "")
                    End If
                    If Not f.mdata_auth(idx2) Is Nothing AndAlso f.mdata_auth(idx2) <> "" Then
                        Common.writeAttribute(writer, "Author", f.mdata_auth(idx2), "")
                    End If
                    If Not f.mdata_doc(idx2) Is Nothing AndAlso f.mdata_doc(idx2) <> "" Then
                        Common.writeAttribute(writer, "Reference", f.mdata_doc(idx2), "")
                    End If
                    If Not f.mdata_page(idx2) Is Nothing AndAlso f.mdata_page(idx2) <> "" Then
                        Common.writeAttribute(writer, "Page", f.mdata_page(idx2), "")
                    End If
                    writer.WriteStartElement("telnoNorView_TextBody")
                    writer.WriteString(f.mdata_text(idx2))
                    writer.WriteEndElement()
                    ' Third-level nodes are written the same way, but their children are never
                    ' visited. Each third-level element is therefore closed straight after its
                    ' body.
                    For Each n3 As DevComponents.AdvTree.Node In n2.Nodes
                        Dim idx3 As Integer
                        idx3 = n3.Tag
                        writer.WriteStartElement("telnoNorView_Text")
                        Common.writeAttribute(writer, "Type", f.mdata_type(idx3), "")
                        Common.writeAttribute(writer, "Title", f.mdata_title(idx3), "")
                        If Not f.mdata_date(idx3) Is Nothing AndAlso f.mdata_date(idx3) <> "" Then
                            Common.writeAttribute(writer, "Date", f.mdata_date(idx3), "")
                        End If
                        If Not f.mdata_auth(idx3) Is Nothing AndAlso f.mdata_auth(idx3) <> "" Then
                            Common.writeAttribute(writer, "Author", f.mdata_auth(idx3), "")
                        End If
                        If Not f.mdata_doc(idx3) Is Nothing AndAlso f.mdata_doc(idx3) <> "" Then
                            Common.writeAttribute(writer, "Reference", f.mdata_doc(idx3), "")
                        End If
                        If Not f.mdata_page(idx3) Is Nothing AndAlso f.mdata_page(idx3) <> "" Then
                            Common.writeAttribute(writer, "Page", f.mdata_page(idx3), "")
                        End If
                        writer.WriteStartElement("telnoNorView_TextBody")
                        writer.WriteString(f.mdata_text(idx3))
                        writer.WriteEndElement()
                        writer.WriteEndElement()
                    Next
                    ' This closes the second-level Text element. The WriteEndElement after the
                    ' loop closes the first-level one, so every Start has a matching End at its
                    ' own depth.
                    writer.WriteEndElement()
                Next
                writer.WriteEndElement()
            Next
            writer.WriteEndElement()
            writer.WriteEndElement()
            writer.WriteEndDocument()
            ' The file must be flushed and closed here, because it is reopened for reading further
            ' down. An open writer would leave the file incomplete or locked.
            writer.Flush()
            writer.Close()

            ' The user is only asked to confirm when queryServerXML(fname) returns False and
            ' g_saveConfirm is set. The message text depends on whether the viewer type is
            ' Course/Course_Easy or anything else. Answering No exits with the local file already
            ' written and the form still marked changed. With g_saveConfirm off, the upload goes
            ' ahead without asking.
            If Not queryServerXML(fname) Then
                If g_saveConfirm Then

                    If g_viewertype = ViewerType.Course Or g_viewertype = ViewerType.Course_Easy Then
                        If MsgBox(My.Resources.MSG_SYNC, MsgBoxStyle.YesNo, oTitle) = MsgBoxResult.No Then
                            Cursor.Current = Cursors.Default
                            Exit Sub
                        End If
                    Else
                        If MsgBox(My.Resources.MSG_SYNC_MEETING, MsgBoxStyle.YesNo, oTitle) = MsgBoxResult.No Then
                            Cursor.Current = Cursors.Default
                            Exit Sub
                        End If
                    End If
                End If
            End If
            Dim geturl As String
            ' The URL is chosen in order, and each later assignment overrides the earlier one.
            ' With neither flag set the URL is server_URL & "?mode=save". With only cashserver set
            ' it is the relay's /RestViewer.php. When g_servertype is 2, server_URL &
            ' "/RestViewer.php?mode=save" is used even if cashserver is also True.
            geturl = server_URL + "?mode=save"
            If cashserver Then
                geturl = serverRelayURL + "/RestViewer.php?mode=save"
            End If
            If g_servertype = 2 Then
                geturl = server_URL + "/RestViewer.php?mode=save"
            End If
            ' Two collections are built. post_collection holds the four identifying fields, which
            ' MakeRestXML turns into the "xml" value. post carries that value together with the
            ' raw minutes file as "xmldata".
            Dim post As New Collections.Specialized.NameValueCollection
            Dim post_collection As New Collections.Specialized.NameValueCollection

            post_collection.Add("UserID", g_iesUserID)
            post_collection.Add("CourseID", g_courseid)
            post_collection.Add("FileName", fname)
            post_collection.Add("CourseSchID", g_courseschid)

            Dim res As String

            ' The XML is read back from disk rather than rebuilt in memory, so the posted text is
            ' exactly what was saved locally.
            Dim sr As New StreamReader(file1, System.Text.Encoding.UTF8)
            Dim xmldata As String
            xmldata = sr.ReadToEnd()
            sr.Close()

            Try
                post.Add("xml", MakeRestXML(post_collection))
                post.Add("xmldata", xmldata)

                ' Every server call in this handler passes -1 as the third argument of
                ' HTTPSend_PostData.
                res = HTTPSend_PostData(geturl, post, -1)

                Dim xmlDoc As New System.Xml.XmlDocument

                ' No response or an empty one shows an error and exits, and the form stays marked changed.
                If res Is Nothing OrElse res.Length = 0 Then
                    MsgBox(My.Resources.MSG_ERR_SERVER1, MsgBoxStyle.OkOnly, oTitle)
                    Cursor.Current = Cursors.Default
                    Exit Sub
                End If

                ' The reply is parsed as XML. The code then searches the root element for Message
                ' elements at any depth by tag name.
                xmlDoc.InnerXml = res

                Dim mainElement As System.Xml.XmlElement

                mainElement = xmlDoc.DocumentElement

                ' A dialog appears only when there is exactly one Message element and its text is
                ' non-empty, with that text formatted into MSG_ERR_SERVERSAVE. Zero Messages, or
                ' two or more, show nothing. In every one of these cases the form is still marked
                ' unchanged below.
                If mainElement.GetElementsByTagName("Message").Count = 1 Then
                    If mainElement.GetElementsByTagName("Message").Item(0).InnerText <> "" Then
                        MsgBox(String.Format(My.Resources.MSG_ERR_SERVERSAVE, mainElement.GetElementsByTagName("Message").Item(0).InnerText), MsgBoxStyle.OkOnly, oTitle)
                    End If
                End If
            Catch ex As WebException
            End Try

            ' This point is reached after a normal reply, after a server Message, or after a
            ' WebException has ended the Try block. It clears the minutes form's changed flag.
            f.Document_Change(False)


        Else

            'ドキュメント取得
            Dim ff As FormDocument
            ' A Nothing result ends the handler before the cursor is changed or anything is
            ' written.
            ff = GetFormDocument()

            If ff Is Nothing Then Exit Sub

            ' The note text for the current page number is taken from the RichTextBox before
            ' anything is written, so edits to the visible page are saved too. The creation date
            ' is set only the first time a note appears, while the modified date is refreshed
            ' whenever the text differs. If the text is unchanged, both dates stay as they were.
            If ff.notes_text(ff.PdfPageView1.PageNumber) <> ff.RichTextBox1.Text Then
                ff.notes_text(ff.PdfPageView1.PageNumber) = ff.RichTextBox1.Text
                If ff.notes_creationDate(ff.PdfPageView1.PageNumber) = "" Then
                    ff.notes_creationDate(ff.PdfPageView1.PageNumber) = Now.ToString("yyyy/MM/dd HH:mm:ss")
                End If
                ff.notes_modifiedDate(ff.PdfPageView1.PageNumber) = Now.ToString("yyyy/MM/dd HH:mm:ss")
            End If


            ' A window titled "添付(...)" cannot be saved and gets an error message. This check runs
            ' after the note has been stored, so that in-memory update is kept even when the save
            ' is refused.
            If ff.Text.StartsWith("添付(") And ff.Text.EndsWith(")") Then
                MsgBox(My.Resources.MSG_ERROR_ATTDOCCOMMENT, MsgBoxStyle.OkOnly, oTitle)
                Exit Sub
            End If
            ' relogin controls whether course selection can run further down. If the user is
            ' logged in it stays True. If not logged in with server sync enabled, a login dialog
            ' is shown: Cancel sets it False, and Cancel with CheckBoxX1 checked ends the save
            ' entirely. If not logged in without sync, it is False.
            Dim relogin As Boolean
            relogin = True

            If Not g_iesSucess And g_Save_ServerSync Then

                Dim f As DialogLogin = newLoginForm()
                If f.ShowDialog(Me) = System.Windows.Forms.DialogResult.Cancel Then
                    relogin = False
                    If f.CheckBoxX1.Checked Then
                        Exit Sub
                    End If
                End If

                f.Dispose()

            ElseIf Not g_iesSucess Then

                relogin = False

            End If

            Cursor.Current = Cursors.WaitCursor


            Dim xmlfile As String
            ' xmlfile is the form's own XML path. It is later compared with the path under
            ' g_ekitpath to decide whether a copy is needed there.
            xmlfile = ff.xmlFileName


            Dim attdocname As String
            attdocname = ""


            ' g_tempfiles and g_pdffiles are parallel lists, where the temp file at one index is
            ' known on the server by the g_pdffiles name at the same index. For example, if
            ' ff.FileName equals g_tempfiles(2), then attdocname becomes g_pdffiles(2). If nothing
            ' matches, attdocname stays empty. When the list is empty, the bare name of
            ' ff.FileName is used.
            If g_tempfiles.Count > 0 Then
                'The file is in temp directory. Ekit file 
                Dim idx As Integer
                For idx = 0 To g_tempfiles.Count - 1
                    If g_tempfiles.Item(idx).Equals(ff.FileName) Then
                        attdocname = CStr(g_pdffiles.Item(idx))
                        Exit For
                    End If
                Next
            Else
                attdocname = System.IO.Path.GetFileName(ff.FileName)
            End If


            'コース選択
            If (g_courseid = "" Or g_courseschid Is Nothing Or g_courseschid = "") And relogin Then

                Dim selectTrainingCorp As Integer
                ' The filter mode starts as g_selecttrMode. When g_selecttrCorp is set, the user
                ' picks it in FormSelTrCorp instead, and that form's mode replaces the default.
                ' The mode values 0, 1 and 2 drive the row filter used when listing courses.
                selectTrainingCorp = g_selecttrMode
                If g_selecttrCorp Then
                    Dim fselTrCorp As New FormSelTrCorp
                    fselTrCorp.ShowDialog(Me)
                    selectTrainingCorp = fselTrCorp.mode
                    fselTrCorp.Dispose()
                End If

                Dim collection As Collections.Specialized.NameValueCollection
                Dim courseurl As String

                ' The course list is always requested from server_URL & "?mode=course". The relay
                ' and RestViewer URLs used for saving are not involved here.
                courseurl = server_URL + "?mode=course"

                collection = New Collections.Specialized.NameValueCollection
                ' The request body is built in memory: an XMLData root holding UserID and, when
                ' g_CustCourseOnly is set, a CustCourseOnly value of "true". The writer is closed
                ' before strwriter.ToString is read, so the text is complete.
                Dim strwriter As New System.IO.StringWriter()
                Dim writer2 As New System.Xml.XmlTextWriter(strwriter)

                writer2.WriteStartDocument()
                writer2.WriteStartElement("XMLData")
                Call Common.writeElement(writer2, "UserID", g_iesUserID)
                If g_CustCourseOnly Then
                    Common.writeElement(writer2, "CustCourseOnly", "true")
                End If
                writer2.WriteEndElement()
                writer2.WriteEndDocument()

                writer2.Flush()
                writer2.Close()

                Dim courseres As String

                Try
                    collection.Add("xml", strwriter.ToString)
                    courseres = HTTPSend_PostData(courseurl, collection, -1)

                    ' A Nothing reply ends the handler with no message and no XML written. An
                    ' empty string is not caught here and goes on to parsing.
                    If courseres Is Nothing Then
                        Exit Sub
                    End If
                    Dim xmlDoc As New System.Xml.XmlDocument

                    xmlDoc.InnerXml = courseres

                    Dim mainElement As System.Xml.XmlElement

                    mainElement = xmlDoc.DocumentElement

                    Dim xmlns_list As Xml.XmlNodeList
                    Dim xmlcid_list As Xml.XmlNodeList
                    Dim xmlcnm_list As Xml.XmlNodeList
                    Dim xmlcdt_list As Xml.XmlNodeList
                    Dim xmlss_list As Xml.XmlNodeList
                    Dim xmltco_list As Xml.XmlNodeList

                    ' Each list is fetched separately by tag name and then read by the same row
                    ' index. The reply must therefore give every course exactly one CourseID,
                    ' CourseName, StartDate, CourseSchID and TrainingCorpCD, all in the same
                    ' order.
                    xmlns_list = mainElement.GetElementsByTagName("XMLData")
                    xmlcid_list = mainElement.GetElementsByTagName("CourseID")
                    xmlcnm_list = mainElement.GetElementsByTagName("CourseName")
                    xmlcdt_list = mainElement.GetElementsByTagName("StartDate")
                    xmlss_list = mainElement.GetElementsByTagName("CourseSchID")
                    xmltco_list = mainElement.GetElementsByTagName("TrainingCorpCD")

                    ' A reply with no CourseID elements shows MSG_NO_REL_COURSE and ends the
                    ' handler before the page XML is written.
                    If xmlcid_list.Count > 0 Then

                        'コース選択
                        Dim f As FormServerList

                        f = New FormServerList
                        f.frmForm1 = Me
                        f.Text = My.Resources.TITLE_COMMENT_LIST

                        f.ListViewEx1.Items.Clear()
                        Dim course As String
                        course = ""

                        Dim seliststr() As String
                        Dim selitem As ListViewItem

                        ' Rows with an empty StartDate are never listed. The remaining rows are
                        ' filtered by mode: 0 lists every row, 1 lists only rows whose
                        ' TrainingCorpCD equals the fixed value in the condition, and 2 lists
                        ' every row whose code differs from it.
                        For row As Integer = 0 To xmlcid_list.Count - 1
                            If xmlcdt_list.Item(row).InnerText <> "" Then

                                If (selectTrainingCorp = 0) Or (selectTrainingCorp = 1 And xmltco_list.Item(row).InnerText = "cydatro-i.co.jp") Or (selectTrainingCorp = 2 And xmltco_list.Item(row).InnerText <> "cydatro-i.co.jp") Then
                                    ' The five columns are course id, course name, two blank
                                    ' columns and the start date. Column 5 is also hidden below.
                                    seliststr = {xmlcid_list.Item(row).InnerText, xmlcnm_list.Item(row).InnerText, "", "", xmlcdt_list.Item(row).InnerText}

                                    ' The Tag keeps the row's index in the reply lists, because
                                    ' filtering makes list positions differ from row numbers. For
                                    ' example, if rows 0 and 2 are kept, they become items 0 and 1
                                    ' with Tags 0 and 2, so choosing item 1 reads row 2.
                                    selitem = New System.Windows.Forms.ListViewItem(seliststr) With {.Tag = row}
                                    f.ListViewEx1.Items.Add(selitem)
                                    ' The first row added folds the widths of columns 2 and 3 into
                                    ' column 1 and then zeroes them. Later rows add 0 + 0, so the
                                    ' width stays put. For example, widths of 100, 50 and 30
                                    ' become 180, 0 and 0 after the first row.
                                    f.ListViewEx1.Columns(1).Width = f.ListViewEx1.Columns(1).Width + f.ListViewEx1.Columns(2).Width + f.ListViewEx1.Columns(3).Width
                                    f.ListViewEx1.Columns(2).Width = 0
                                    f.ListViewEx1.Columns(3).Width = 0
                                    f.ListViewEx1.Columns(5).Width = 0
                                End If
                            End If
                        Next
                        LabelItem_Status.Text = My.Resources.STATUS_COMMENT_LIST
                        f.ColumnHeader5.Text = My.Resources.TEXT_STARTDATE
                        ' The dialog is modal and the status bar shows a hint while it is open.
                        ' DoEvents lets the cleared status repaint before the save continues.
                        f.ShowDialog(Me)
                        LabelItem_Status.Text = ""
                        System.Windows.Forms.Application.DoEvents()

                        ' Closing without a choice leaves selected_CourseID as Nothing. Exit Try
                        ' then skips the assignments, and the XML is written with the existing and
                        ' possibly empty g_courseid. An empty id makes the later check take the
                        ' local-only exit.
                        If f.selected_CourseID Is Nothing Then
                            Exit Try
                        End If

                        ' The course id comes from the dialog, while the name and schedule id are
                        ' read from the reply rows through the selected item's Tag.
                        g_courseid = f.selected_CourseID
                        g_coursename = xmlcnm_list.Item(f.ListViewEx1.Items(f.selected_index).Tag).InnerText
                        g_courseschid = xmlss_list.Item(f.ListViewEx1.Items(f.selected_index).Tag).InnerText

                    Else
                        MsgBox(My.Resources.MSG_NO_REL_COURSE, MsgBoxStyle.OkOnly, oTitle)
                        Exit Sub
                    End If
                Catch ex As WebException
                End Try

            End If

            ' The document's XML file is overwritten on every save. It uses the same indented
            ' UTF-8 layout as the minutes file.
            Dim writer As New System.Xml.XmlTextWriter(xmlfile, System.Text.Encoding.UTF8)
            writer.Formatting = Xml.Formatting.Indented
            writer.WriteStartDocument()
            writer.WriteStartElement("telnoNorView_View")
            Common.writeAttribute(writer, "FileName", attdocname, "")
            Common.writeAttribute(writer, "CourseID", g_courseid, "")
            Common.writeAttribute(writer, "CourseSchID", g_courseschid, "")
            Common.writeAttribute(writer, "Title", ff.Text, "")
            Common.writeAttribute(writer, "By", g_iesUserName, "")
            Common.writeAttribute(writer, "PageCount", ff.PdfDocument1.PageCount, "")

            Dim i As Integer
            Dim j As Integer

            ' i is the 1-based page number, and all per-page arrays are indexed with i - 1. A page
            ' is only considered if it has annotations or a non-empty note.
            For i = 1 To ff.PdfDocument1.PageCount
                If ff.all_annotation_cnt(i - 1) <> 0 Or ff.notes_text(i - 1) <> "" Then
                    Dim orginal As Boolean
                    orginal = False

                    ' A page is written only if at least one of its annotations has orginal =
                    ' False, or if its note is non-empty. For example, a page with three
                    ' annotations that all have orginal = True and an empty note is skipped
                    ' entirely.
                    If ff.all_annotation_cnt(i - 1) > 0 Then
                        For j = 0 To ff.all_annotation_cnt(i - 1) - 1
                            If ff.all_annotation(i - 1, j).orginal = False Then
                                orginal = True
                                Exit For
                            End If
                        Next
                    End If
                    If orginal = False And ff.notes_text(i - 1) = "" Then
                        Continue For
                    End If

                    writer.WriteStartElement("telnoNorView_Page")
                    ' The page attribute holds the 1-based number i, not the array index.
                    Common.writeAttribute(writer, "page", i, "")

                    writer.WriteStartElement("telnoNorView_Annotations")

                    For j = 0 To ff.all_annotation_cnt(i - 1) - 1

                        ' 複数バージョン対応 
                        If ff.all_annotation(i - 1, j).ID IsNot Nothing AndAlso ff.ha_origianl_id.ContainsKey(ff.all_annotation(i - 1, j).ID) Then
                            Continue For
                        End If


                        ' The numeric Type picks the serializer through separate If blocks. The
                        ' codes handled are 15, 8, 6, 1, 2, 3, 17, 16, 11, 7, 12, 18 and 5. Any
                        ' other code writes nothing for that annotation, though its page may still
                        ' appear.
                        If ff.all_annotation(i - 1, j).Type = 15 Then
                            Dim pa As PDFHighlightAnnotation
                            pa = ff.all_annotation(i - 1, j).annotation

                            writer.WriteStartElement("telnoNorView_Annotation")

                            Common.writeAttribute(writer, "Type", "Highlight", "")

                            ' If the annotation's Author equals the local g_username, the server
                            ' identity g_iesUserName is written instead. Each annotation kind
                            ' repeats this substitution.
                            If pa.Author = g_username Then
                                Common.writeAttribute(writer, "Author", g_iesUserName, "")
                            Else
                                Common.writeAttribute(writer, "Author", pa.Author, "")
                            End If
                            ' Colors are written through ColorToHext. Creation and modified dates
                            ' are always read from the stored annotation object rather than
                            ' through the cast variable.
                            Common.writeAttribute(writer, "Color", ColorToHext(pa.Color), "")
                            Common.writeAttribute(writer, "CreationDate", ff.all_annotation(i - 1, j).annotation.CreationDate, "")
                            Common.writeAttribute(writer, "Flags", pa.Flags, "")
                            Common.writeAttribute(writer, "MarkupType", pa.MarkupType, "")
                            Common.writeAttribute(writer, "ModifiedDate", ff.all_annotation(i - 1, j).annotation.ModifiedDate, "")

                            Common.writeAttribute(writer, "Opacity", pa.Opacity, "")

                            ' Only the first eight QuadPoints values are written, comma-joined as
                            ' four x,y pairs, for example 10,20,30,20,10,5,30,5. This covers one
                            ' quadrilateral, so a highlight spanning several lines keeps only its
                            ' first.
                            Common.writeAttribute(writer, "QuadPoints", pa.QuadPoints(0) & "," & pa.QuadPoints(1) & "," & pa.QuadPoints(2) & "," & pa.QuadPoints(3) & "," & pa.QuadPoints(4) & "," & pa.QuadPoints(5) & "," & pa.QuadPoints(6) & "," & pa.QuadPoints(7), "")

                            Common.writeAttribute(writer, "Rotation", pa.Rotation, "")

                            Common.writeAttribute(writer, "Subject", pa.Subject, "")

                            Call writePFDRectangle(writer, pa.PDFRectangle)

                            ' The annotation's Contents goes in as element text after all the
                            ' attributes. XmlTextWriter accepts no further attributes once text
                            ' has been written.
                            writer.WriteString(pa.Contents)

                            writer.WriteEndElement()
                        End If

                        ' For line annotations the width is stored under Border. The start and end
                        ' points are written as four separate coordinate attributes.
                        If ff.all_annotation(i - 1, j).Type = 8 Then
                            Dim pa As PDFLineAnnotation
                            pa = ff.all_annotation(i - 1, j).annotation

                            writer.WriteStartElement("telnoNorView_Annotation")

                            Common.writeAttribute(writer, "Type", "Line", "")
                            If pa.Author = g_username Then
                                Common.writeAttribute(writer, "Author", g_iesUserName, "")
                            Else
                                Common.writeAttribute(writer, "Author", pa.Author, "")
                            End If

                            Common.writeAttribute(writer, "BeginLineStyle", pa.BeginLineStyle, "")

                            Common.writeAttribute(writer, "Border", pa.LineWidth, "")
                            Common.writeAttribute(writer, "Color", ColorToHext(pa.Color), "")

                            Common.writeAttribute(writer, "CreationDate", ff.all_annotation(i - 1, j).annotation.CreationDate, "")

                            Common.writeAttribute(writer, "EndLineStyle", pa.EndLineStyle, "")

                            Common.writeAttribute(writer, "Flags", pa.Flags, "")

                            Common.writeAttribute(writer, "InteriorColor", ColorToHext(pa.InteriorColor), "")

                            Common.writeAttribute(writer, "LineDirection", pa.LineDirection, "")

                            Common.writeAttribute(writer, "ModifiedDate", ff.all_annotation(i - 1, j).annotation.ModifiedDate, "")

                            Common.writeAttribute(writer, "Opacity", pa.Opacity, "")

                            Common.writeAttribute(writer, "Rotation", pa.Rotation, "")

                            Common.writeAttribute(writer, "Subject", pa.Subject, "")

                            Common.writeAttribute(writer, "StartPointX", pa.StartPoint.X, "")
                            Common.writeAttribute(writer, "StartPointY", pa.StartPoint.Y, "")
                            Common.writeAttribute(writer, "EndPointX", pa.EndPoint.X, "")
                            Common.writeAttribute(writer, "EndPointY", pa.EndPoint.Y, "")


                            Call writePFDRectangle(writer, pa.PDFRectangle)

                            writer.WriteString(pa.Contents)

                            writer.WriteEndElement()
                        End If
                        If ff.all_annotation(i - 1, j).Type = 6 Then
                            Dim pa As PDFRectangleAnnotation
                            pa = ff.all_annotation(i - 1, j).annotation

                            writer.WriteStartElement("telnoNorView_Annotation")

                            Common.writeAttribute(writer, "Type", "Rectangle", "")
                            If pa.Author = g_username Then
                                Common.writeAttribute(writer, "Author", g_iesUserName, "")
                            Else
                                Common.writeAttribute(writer, "Author", pa.Author, "")
                            End If
                            ' Rectangles store BorderWidth as Border. The bounds are passed
                            ' through a cast to PDFSCAnnotation, and the ellipse case does the
                            ' same.
                            Common.writeAttribute(writer, "Border", pa.BorderWidth, "")
                            Common.writeAttribute(writer, "Color", ColorToHext(pa.Color), "")

                            Common.writeAttribute(writer, "CreationDate", ff.all_annotation(i - 1, j).annotation.CreationDate, "")

                            Common.writeAttribute(writer, "Flags", pa.Flags, "")

                            Common.writeAttribute(writer, "InteriorColor", ColorToHext(pa.InteriorColor), "")

                            Common.writeAttribute(writer, "ModifiedDate", ff.all_annotation(i - 1, j).annotation.ModifiedDate, "")

                            Common.writeAttribute(writer, "Opacity", pa.Opacity, "")

                            Common.writeAttribute(writer, "Rotation", pa.Rotation, "")

                            Common.writeAttribute(writer, "Subject", pa.Subject, "")

                            Call writePFDRectangle(writer, CType(pa, PDFSCAnnotation).PDFRectangle)

                            writer.WriteString(pa.Contents)

                            writer.WriteEndElement()
                        End If
                        ' Text (note) annotations add Icon, IconName and State to the common set
                        ' of attributes.
                        If ff.all_annotation(i - 1, j).Type = 1 Then
                            Dim pa As PDFTextAnnotation
                            pa = ff.all_annotation(i - 1, j).annotation

                            writer.WriteStartElement("telnoNorView_Annotation")

                            Common.writeAttribute(writer, "Type", "Text", "")
                            If pa.Author = g_username Then
                                Common.writeAttribute(writer, "Author", g_iesUserName, "")
                            Else
                                Common.writeAttribute(writer, "Author", pa.Author, "")
                            End If
                            Common.writeAttribute(writer, "Color", ColorToHext(pa.Color), "")

                            Common.writeAttribute(writer, "CreationDate", ff.all_annotation(i - 1, j).annotation.CreationDate, "")

                            Common.writeAttribute(writer, "Flags", pa.Flags, "")

                            Common.writeAttribute(writer, "Icon", pa.Icon, "")

                            Common.writeAttribute(writer, "IconName", pa.IconName, "")

                            Common.writeAttribute(writer, "ModifiedDate", ff.all_annotation(i - 1, j).annotation.ModifiedDate, "")

                            Common.writeAttribute(writer, "Opacity", pa.Opacity, "")

                            Common.writeAttribute(writer, "Rotation", pa.Rotation, "")

                            Common.writeAttribute(writer, "State", pa.State, "")
                            Common.writeAttribute(writer, "Subject", pa.Subject, "")
                            Dim appearance As PDFAnnotationAppearance = pa.Appearance

                            Call writePFDRectangle(writer, pa.PDFRectangle)

                            writer.WriteString(pa.Contents)

                            writer.WriteEndElement()
                        End If
                        ' Native free-text annotations write an empty FontName and take FontSize
                        ' from pa.Font.Size. They also write border width, style and color.
                        If ff.all_annotation(i - 1, j).Type = 2 Then
                            Dim pa As PDFFreeTextAnnotation
                            pa = ff.all_annotation(i - 1, j).annotation

                            writer.WriteStartElement("telnoNorView_Annotation")

                            Common.writeAttribute(writer, "Type", "FreeText", "")

                            If pa.Author = g_username Then
                                Common.writeAttribute(writer, "Author", g_iesUserName, "")
                            Else
                                Common.writeAttribute(writer, "Author", pa.Author, "")
                            End If
                            Common.writeAttribute(writer, "Color", ColorToHext(pa.Color), "")

                            Common.writeAttribute(writer, "CreationDate", ff.all_annotation(i - 1, j).annotation.CreationDate, "")

                            Common.writeAttribute(writer, "Flags", pa.Flags, "")

                            Common.writeAttribute(writer, "ModifiedDate", ff.all_annotation(i - 1, j).annotation.ModifiedDate, "")

                            Common.writeAttribute(writer, "Rotation", pa.Rotation, "")

                            Common.writeAttribute(writer, "Subject", pa.Subject, "")
                            Common.writeAttribute(writer, "TextColor", ColorToHext(pa.TextColor), "")
                            Common.writeAttribute(writer, "FontName", "", "")
                            Common.writeAttribute(writer, "FontSize", pa.Font.Size, "")
                            Common.writeAttribute(writer, "Border", pa.BorderWidth, "")

                            Common.writeAttribute(writer, "BorderStyle", pa.BorderStyle, "")
                            Common.writeAttribute(writer, "BorderColor", ColorToHext(pa.BorderColor), "")

                            Call writePFDRectangle(writer, pa.PDFRectangle)

                            writer.WriteString(pa.Contents)

                            writer.WriteEndElement()
                        End If
                        ' Stamps are split by IconName. "FreeText", "Picture" and "VideoFile" are
                        ' written as those kinds, and any other name is written as a plain Stamp.
                        If ff.all_annotation(i - 1, j).Type = 3 Then
                            Dim pa As PDFStampAnnotation
                            pa = ff.all_annotation(i - 1, j).annotation

                            If pa.IconName = "FreeText" Then
                                Dim txtpa As iViewerPDFFreeTextAnnotation
                                ' For a FreeText stamp, ha_annotation maps the stamp's ID to an
                                ' iViewerPDFFreeTextAnnotation that holds the text properties. The
                                ' output uses Type="FreeText", the same as the native kind, and
                                ' its font attributes are looked up in ha_fontsize by the same ID.
                                txtpa = ff.ha_annotation.Item(pa.ID)

                                writer.WriteStartElement("telnoNorView_Annotation")

                                Common.writeAttribute(writer, "Type", "FreeText", "")

                                If txtpa.Author = g_username Then
                                    Common.writeAttribute(writer, "Author", g_iesUserName, "")
                                Else
                                    Common.writeAttribute(writer, "Author", txtpa.Author, "")
                                End If
                                Common.writeAttribute(writer, "Color", ColorToHext(txtpa.Color), "")

                                Common.writeAttribute(writer, "CreationDate", ff.all_annotation(i - 1, j).annotation.CreationDate, "")

                                Common.writeAttribute(writer, "Flags", txtpa.Flags, "")

                                Common.writeAttribute(writer, "ModifiedDate", ff.all_annotation(i - 1, j).annotation.ModifiedDate, "")

                                Common.writeAttribute(writer, "Rotation", txtpa.Rotation, "")

                                Common.writeAttribute(writer, "Subject", txtpa.Subject, "")
                                Common.writeAttribute(writer, "TextColor", ColorToHext(txtpa.TextColor), "")
                                Common.writeAttribute(writer, "FontName", ff.ha_fontsize(pa.ID), "")
                                Common.writeAttribute(writer, "FontSize", ff.ha_fontsize(pa.ID), "")
                                Common.writeAttribute(writer, "Border", txtpa.BorderWidth, "")

                                Common.writeAttribute(writer, "BorderStyle", txtpa.BorderStyle, "")
                                Common.writeAttribute(writer, "BorderColor", ColorToHext(txtpa.BorderColor), "")

                                Call writePFDRectangle(writer, txtpa.PDFRectangle)

                                writer.WriteString(txtpa.Contents)

                                writer.WriteEndElement()

                            ElseIf pa.IconName = "Picture" Then
                                writer.WriteStartElement("telnoNorView_Annotation")

                                Common.writeAttribute(writer, "Type", "Picture", "")
                                If pa.Author = g_username Then
                                    Common.writeAttribute(writer, "Author", g_iesUserName, "")
                                Else
                                    Common.writeAttribute(writer, "Author", pa.Author, "")
                                End If
                                Common.writeAttribute(writer, "Color", ColorToHext(pa.Color), "")

                                Common.writeAttribute(writer, "CreationDate", ff.all_annotation(i - 1, j).annotation.CreationDate, "")

                                Common.writeAttribute(writer, "Flags", pa.Flags, "")

                                Common.writeAttribute(writer, "Icon", pa.Icon, "")

                                Common.writeAttribute(writer, "IconName", pa.IconName, "")

                                Common.writeAttribute(writer, "ModifiedDate", ff.all_annotation(i - 1, j).annotation.ModifiedDate, "")

                                Common.writeAttribute(writer, "Opacity", pa.Opacity, "")

                                Common.writeAttribute(writer, "Rotation", pa.Rotation, "")

                                Common.writeAttribute(writer, "Subject", pa.Subject, "")

                                Call writePFDRectangle(writer, pa.PDFRectangle)

                                Dim pictfilename As String

                                ' For a Picture stamp, ha_annotation holds the image path. Only
                                ' the bare file name goes into the FileName attribute.
                                pictfilename = ff.ha_annotation.Item(pa.ID)

                                Common.writeAttribute(writer, "FileName", System.IO.Path.GetFileName(pictfilename), "")

                                writer.WriteString(pa.Contents)

                                Dim pictpath As String
                                pictpath = ff.ha_annotation.Item(pa.ID)

                                ' A path with no directory part, where its length equals its file
                                ' name length, is resolved under g_screencapturepath. For example,
                                ' "cap1.png" becomes g_screencapturepath & "cap1.png", while a
                                ' full path is used as it is. If the file is missing, the image
                                ' element is simply left out.
                                If pictpath.Length = System.IO.Path.GetFileName(pictpath).Length Then
                                    If System.IO.File.Exists(g_screencapturepath & pictpath) Then
                                        writer.WriteStartElement("telnoNorView_PictureImage")
                                        Dim pictimage As System.Drawing.Image = System.Drawing.Image.FromFile(g_screencapturepath & pictpath)
                                        'image をbyte[]に変換して取り出す
                                        Dim imgArray As Byte()
                                        Dim conv As New System.Drawing.ImageConverter()
                                        ' ImageConverter turns the loaded image into a byte array,
                                        ' which is stored as Base64 text. Disposing the image
                                        ' afterwards releases the file that FromFile keeps open.
                                        imgArray = CType(conv.ConvertTo(pictimage, GetType(Byte())), Byte())
                                        writer.WriteString(Convert.ToBase64String(imgArray))
                                        pictimage.Dispose()
                                        writer.WriteEndElement()
                                    End If
                                Else
                                    If System.IO.File.Exists(pictpath) Then
                                        writer.WriteStartElement("telnoNorView_PictureImage")
                                        Dim pictimage As System.Drawing.Image = System.Drawing.Image.FromFile(pictpath)
                                        'image をbyte[]に変換して取り出す
                                        Dim imgArray As Byte()
                                        Dim conv As New System.Drawing.ImageConverter()
                                        imgArray = CType(conv.ConvertTo(pictimage, GetType(Byte())), Byte())
                                        writer.WriteString(Convert.ToBase64String(imgArray))
                                        pictimage.Dispose()

                                        writer.WriteEndElement()
                                    End If
                                End If

                                ' This closes the Picture annotation element. The optional
                                ' telnoNorView_PictureImage child sits inside it.
                                writer.WriteEndElement()
                            ElseIf pa.IconName = "VideoFile" Then
                                writer.WriteStartElement("telnoNorView_Annotation")

                                Common.writeAttribute(writer, "Type", "Video", "")
                                If pa.Author = g_username Then
                                    Common.writeAttribute(writer, "Author", g_iesUserName, "")
                                Else
                                    Common.writeAttribute(writer, "Author", pa.Author, "")
                                End If
                                Common.writeAttribute(writer, "Color", ColorToHext(pa.Color), "")

                                Common.writeAttribute(writer, "CreationDate", ff.all_annotation(i - 1, j).annotation.CreationDate, "")

                                Common.writeAttribute(writer, "Flags", pa.Flags, "")
                                Common.writeAttribute(writer, "Icon", pa.Icon, "")

                                Common.writeAttribute(writer, "IconName", pa.IconName, "")

                                Common.writeAttribute(writer, "ModifiedDate", ff.all_annotation(i - 1, j).annotation.ModifiedDate, "")

                                Common.writeAttribute(writer, "Opacity", pa.Opacity, "")

                                Common.writeAttribute(writer, "Rotation", pa.Rotation, "")

                                Common.writeAttribute(writer, "Subject", pa.Subject, "")

                                Call writePFDRectangle(writer, pa.PDFRectangle)

                                Dim flmfilename As String

                                ' A video stamp records only the bare file name from
                                ' ha_annotation. No file content is embedded.
                                flmfilename = ff.ha_annotation.Item(pa.ID)

                                Common.writeAttribute(writer, "FileName", System.IO.Path.GetFileName(flmfilename), "")

                                writer.WriteString(pa.Contents)

                                writer.WriteEndElement()
                            Else

                                writer.WriteStartElement("telnoNorView_Annotation")
                                Common.writeAttribute(writer, "Type", "Stamp", "")

                                If pa.Author = g_username Then
                                    Common.writeAttribute(writer, "Author", g_iesUserName, "")
                                Else
                                    Common.writeAttribute(writer, "Author", pa.Author, "")
                                End If

                                Common.writeAttribute(writer, "Color", ColorToHext(pa.Color), "")

                                Common.writeAttribute(writer, "CreationDate", ff.all_annotation(i - 1, j).annotation.CreationDate, "")

                                Common.writeAttribute(writer, "Flags", pa.Flags, "")

                                Common.writeAttribute(writer, "Icon", pa.Icon, "")

                                Common.writeAttribute(writer, "IconName", pa.IconName, "")

                                Common.writeAttribute(writer, "ModifiedDate", ff.all_annotation(i - 1, j).annotation.ModifiedDate, "")

                                Common.writeAttribute(writer, "Opacity", pa.Opacity, "")

                                Common.writeAttribute(writer, "Rotation", pa.Rotation, "")

                                Common.writeAttribute(writer, "Subject", pa.Subject, "")

                                Call writePFDRectangle(writer, pa.PDFRectangle)

                                writer.WriteString(pa.Contents)

                                ' A plain stamp's image is looked up as g_screencapturepath &
                                ' IconName & ".png". For example, an IconName of "Approved" looks
                                ' for "Approved.png". If no such file exists, only the attributes
                                ' and Contents are written.
                                If System.IO.File.Exists(g_screencapturepath & pa.IconName & ".png") Then
                                    writer.WriteStartElement("telnoNorView_StampImage")
                                    Dim pictimage As System.Drawing.Image = System.Drawing.Image.FromFile(g_screencapturepath & pa.IconName & ".png")
                                    'image をbyte[]に変換して取り出す
                                    Dim imgArray As Byte()
                                    Dim conv As New System.Drawing.ImageConverter()
                                    imgArray = CType(conv.ConvertTo(pictimage, GetType(Byte())), Byte())
                                    writer.WriteString(Convert.ToBase64String(imgArray))
                                    pictimage.Dispose()
                                    writer.WriteEndElement()
                                End If

                                writer.WriteEndElement()
                            End If
                        End If
                        If ff.all_annotation(i - 1, j).Type = 17 Then
                            Dim pa As PDFStrikeOutAnnotation
                            pa = ff.all_annotation(i - 1, j).annotation

                            writer.WriteStartElement("telnoNorView_Annotation")

                            Common.writeAttribute(writer, "Type", "StrikeOut", "")

                            If pa.Author = g_username Then
                                Common.writeAttribute(writer, "Author", g_iesUserName, "")
                            Else
                                Common.writeAttribute(writer, "Author", pa.Author, "")
                            End If
                            Common.writeAttribute(writer, "Color", ColorToHext(pa.Color), "")

                            Common.writeAttribute(writer, "CreationDate", ff.all_annotation(i - 1, j).annotation.CreationDate, "")

                            Common.writeAttribute(writer, "Flags", pa.Flags, "")

                            Common.writeAttribute(writer, "MarkupType", pa.MarkupType, "")

                            Common.writeAttribute(writer, "ModifiedDate", ff.all_annotation(i - 1, j).annotation.ModifiedDate, "")

                            Common.writeAttribute(writer, "Opacity", pa.Opacity, "")

                            Common.writeAttribute(writer, "QuadPoints", pa.QuadPoints(0) & "," & pa.QuadPoints(1) & "," & pa.QuadPoints(2) & "," & pa.QuadPoints(3) & "," & pa.QuadPoints(4) & "," & pa.QuadPoints(5) & "," & pa.QuadPoints(6) & "," & pa.QuadPoints(7), "")

                            Common.writeAttribute(writer, "Rotation", pa.Rotation, "")

                            Common.writeAttribute(writer, "Subject", pa.Subject, "")

                            Call writePFDRectangle(writer, pa.PDFRectangle)

                            writer.WriteString(pa.Contents)

                            writer.WriteEndElement()
                        End If
                        If ff.all_annotation(i - 1, j).Type = 16 Then
                            Dim pa As PDFUnderlineAnnotation
                            pa = ff.all_annotation(i - 1, j).annotation

                            writer.WriteStartElement("telnoNorView_Annotation")

                            Common.writeAttribute(writer, "Type", "Underline", "")

                            If pa.Author = g_username Then
                                Common.writeAttribute(writer, "Author", g_iesUserName, "")
                            Else
                                Common.writeAttribute(writer, "Author", pa.Author, "")
                            End If
                            Common.writeAttribute(writer, "Color", ColorToHext(pa.Color), "")

                            Common.writeAttribute(writer, "CreationDate", ff.all_annotation(i - 1, j).annotation.CreationDate, "")

                            Common.writeAttribute(writer, "Flags", pa.Flags, "")

                            Common.writeAttribute(writer, "MarkupType", pa.MarkupType, "")

                            Common.writeAttribute(writer, "ModifiedDate", ff.all_annotation(i - 1, j).annotation.ModifiedDate, "")

                            Common.writeAttribute(writer, "Opacity", pa.Opacity, "")

                            Common.writeAttribute(writer, "QuadPoints", pa.QuadPoints(0) & "," & pa.QuadPoints(1) & "," & pa.QuadPoints(2) & "," & pa.QuadPoints(3) & "," & pa.QuadPoints(4) & "," & pa.QuadPoints(5) & "," & pa.QuadPoints(6) & "," & pa.QuadPoints(7), "")

                            Common.writeAttribute(writer, "Rotation", pa.Rotation, "")

                            Common.writeAttribute(writer, "Subject", pa.Subject, "")
                            Call writePFDRectangle(writer, pa.PDFRectangle)

                            writer.WriteString(pa.Contents)

                            writer.WriteEndElement()
                        End If
                        If ff.all_annotation(i - 1, j).Type = 11 Then
                            Dim pa As PDFLinkAnnotation
                            ' Link annotations are written only when their Author equals
                            ' g_username. Action_Type is always written, Action_URI is added for
                            ' URI actions, and Action_Page is added for GoTo actions.
                            pa = ff.all_annotation(i - 1, j).annotation

                            If pa.Author = g_username Then
                                writer.WriteStartElement("telnoNorView_Annotation")

                                Common.writeAttribute(writer, "Type", "Link", "")

                                Common.writeAttribute(writer, "Action_Type", pa.Action.Type, "")
                                If pa.Action.Type = PDFActionType.URI Then
                                    Dim uri_action As PDFUriAction
                                    uri_action = TryCast(pa.Action, PDFUriAction)
                                    Common.writeAttribute(writer, "Action_URI", uri_action.URI, "")
                                End If

                                If pa.Action.Type = PDFActionType.GoTo Then
                                    Dim goto_action As PDFGoToAction
                                    goto_action = TryCast(pa.Action, PDFGoToAction)
                                    ' Pages.IndexOf is zero-based, so adding 1 gives the page
                                    ' number used elsewhere in this file. For example, a link to
                                    ' the third page writes 3.
                                    Common.writeAttribute(writer, "Action_Page", (ff.PdfDocument1.Pages.IndexOf(goto_action.Destination.Page) + 1), "")
                                End If

                                If pa.Author = g_username Then
                                    Common.writeAttribute(writer, "Author", g_iesUserName, "")
                                Else
                                    Common.writeAttribute(writer, "Author", pa.Author, "")
                                End If
                                Common.writeAttribute(writer, "Border", pa.BorderWidth, "")
                                Common.writeAttribute(writer, "Color", ColorToHext(pa.Color), "")
                                Common.writeAttribute(writer, "CreationDate", ff.all_annotation(i - 1, j).annotation.CreationDate, "")

                                Common.writeAttribute(writer, "Flags", pa.Flags, "")

                                Common.writeAttribute(writer, "ModifiedDate", ff.all_annotation(i - 1, j).annotation.ModifiedDate, "")

                                Common.writeAttribute(writer, "Rotation", pa.Rotation, "")

                                Call writePFDRectangle(writer, pa.PDFRectangle)

                                writer.WriteString(pa.Contents)

                                writer.WriteEndElement()
                            End If
                        End If
                        If ff.all_annotation(i - 1, j).Type = 7 Then
                            Dim pa As PDFEllipseAnnotation
                            pa = ff.all_annotation(i - 1, j).annotation

                            writer.WriteStartElement("telnoNorView_Annotation")

                            Common.writeAttribute(writer, "Type", "Ellipse", "")
                            If pa.Author = g_username Then
                                Common.writeAttribute(writer, "Author", g_iesUserName, "")
                            Else
                                Common.writeAttribute(writer, "Author", pa.Author, "")
                            End If
                            Common.writeAttribute(writer, "Border", pa.BorderWidth, "")
                            Common.writeAttribute(writer, "Color", ColorToHext(pa.Color), "")

                            Common.writeAttribute(writer, "CreationDate", ff.all_annotation(i - 1, j).annotation.CreationDate, "")

                            Common.writeAttribute(writer, "Flags", pa.Flags, "")

                            Common.writeAttribute(writer, "InteriorColor", ColorToHext(pa.InteriorColor), "")

                            Common.writeAttribute(writer, "ModifiedDate", ff.all_annotation(i - 1, j).annotation.ModifiedDate, "")

                            Common.writeAttribute(writer, "Opacity", pa.Opacity, "")

                            Common.writeAttribute(writer, "Rotation", pa.Rotation, "")

                            Common.writeAttribute(writer, "Subject", pa.Subject, "")

                            Call writePFDRectangle(writer, CType(pa, PDFSCAnnotation).PDFRectangle)

                            writer.WriteString(pa.Contents)

                            writer.WriteEndElement()
                        End If
                        If ff.all_annotation(i - 1, j).Type = 12 Then
                            Dim pa As PDFInkAnnotation

                            pa = ff.all_annotation(i - 1, j).annotation

                            writer.WriteStartElement("telnoNorView_Annotation")

                            Common.writeAttribute(writer, "Type", "Ink", "")

                            If pa.Author = g_username Then
                                Common.writeAttribute(writer, "Author", g_iesUserName, "")
                            Else
                                Common.writeAttribute(writer, "Author", pa.Author, "")
                            End If

                            ' Ink width is stored under the Border attribute, the same name the
                            ' line and shape kinds use for their widths.
                            Common.writeAttribute(writer, "Border", pa.InkWidth, "")
                            Common.writeAttribute(writer, "Color", ColorToHext(pa.Color), "")

                            Common.writeAttribute(writer, "CreationDate", ff.all_annotation(i - 1, j).annotation.CreationDate, "")

                            Common.writeAttribute(writer, "Flags", pa.Flags, "")

                            Common.writeAttribute(writer, "ModifiedDate", ff.all_annotation(i - 1, j).annotation.ModifiedDate, "")

                            Common.writeAttribute(writer, "Opacity", pa.Opacity, "")

                            Dim ps As String
                            ps = ""

                            Dim k As Integer
                            ' Each stroke's coordinates are comma-joined, and strokes are
                            ' separated by semicolons. For example, strokes {1,2,3,4} and {5,6}
                            ' produce "1,2,3,4;5,6". Each stroke's first value is written without
                            ' a leading comma.
                            For k = 0 To pa.Points.Count - 1
                                If ps <> "" Then
                                    ps = ps & ";"
                                End If
                                Dim kp() As Double
                                kp = pa.Points.Item(k)
                                ps = ps & kp(0)
                                Dim l As Integer
                                For l = 1 To kp.Length - 1
                                    ps = ps & "," & kp(l)
                                Next
                            Next
                            Common.writeAttribute(writer, "Points", ps, "")

                            Common.writeAttribute(writer, "Rotation", pa.Rotation, "")

                            Common.writeAttribute(writer, "Subject", pa.Subject, "")

                            Call writePFDRectangle(writer, pa.PDFRectangle)

                            writer.WriteString(pa.Contents)

                            writer.WriteEndElement()
                        End If
                        If ff.all_annotation(i - 1, j).Type = 18 Then
                            Dim pa As PDFSquigglyAnnotation
                            pa = ff.all_annotation(i - 1, j).annotation

                            writer.WriteStartElement("telnoNorView_Annotation")

                            Common.writeAttribute(writer, "Type", "Squiggly", "")

                            If pa.Author = g_username Then
                                Common.writeAttribute(writer, "Author", g_iesUserName, "")
                            Else
                                Common.writeAttribute(writer, "Author", pa.Author, "")
                            End If
                            Common.writeAttribute(writer, "Color", ColorToHext(pa.Color), "")

                            Common.writeAttribute(writer, "CreationDate", ff.all_annotation(i - 1, j).annotation.CreationDate, "")

                            Common.writeAttribute(writer, "Flags", pa.Flags, "")

                            Common.writeAttribute(writer, "ModifiedDate", ff.all_annotation(i - 1, j).annotation.ModifiedDate, "")

                            Common.writeAttribute(writer, "Opacity", pa.Opacity, "")

                            Common.writeAttribute(writer, "QuadPoints", pa.QuadPoints(0) & "," & pa.QuadPoints(1) & "," & pa.QuadPoints(2) & "," & pa.QuadPoints(3) & "," & pa.QuadPoints(4) & "," & pa.QuadPoints(5) & "," & pa.QuadPoints(6) & "," & pa.QuadPoints(7), "")

                            Common.writeAttribute(writer, "Rotation", pa.Rotation, "")

                            Common.writeAttribute(writer, "Subject", pa.Subject, "")

                            Call writePFDRectangle(writer, pa.PDFRectangle)

                            writer.WriteString(pa.Contents)

                            writer.WriteEndElement()
                        End If

                        If ff.all_annotation(i - 1, j).Type = 5 Then

                            ' File attachments store the attachment's bare FileName attribute. The
                            ' embedded bytes go into a telnoNorView_AttachmentPage child as
                            ' Base64.
                            Dim pa As PDFFileAttachmentAnnotation
                            pa = ff.all_annotation(i - 1, j).annotation

                            writer.WriteStartElement("telnoNorView_Annotation")

                            Common.writeAttribute(writer, "Type", "FileAttachment", "")

                            If pa.Author = g_username Then
                                Common.writeAttribute(writer, "Author", g_iesUserName, "")
                            Else
                                Common.writeAttribute(writer, "Author", pa.Author, "")
                            End If
                            Common.writeAttribute(writer, "Color", ColorToHext(pa.Color), "")

                            Common.writeAttribute(writer, "CreationDate", ff.all_annotation(i - 1, j).annotation.CreationDate, "")

                            Common.writeAttribute(writer, "Description", pa.Description, "")

                            Common.writeAttribute(writer, "FileName", System.IO.Path.GetFileName(pa.FileName), "")

                            Common.writeAttribute(writer, "Flags", pa.Flags, "")

                            Common.writeAttribute(writer, "Icon", pa.Icon, "")

                            Common.writeAttribute(writer, "ModifiedDate", ff.all_annotation(i - 1, j).annotation.ModifiedDate, "")

                            Common.writeAttribute(writer, "Opacity", pa.Opacity, "")

                            Common.writeAttribute(writer, "Rotation", pa.Rotation, "")

                            Common.writeAttribute(writer, "Subject", pa.Subject, "")
                            Call writePFDRectangle(writer, pa.PDFRectangle)

                            writer.WriteString(pa.Contents)

                            writer.WriteStartElement("telnoNorView_AttachmentPage")
                            writer.WriteString(Convert.ToBase64String(pa.Data))
                            writer.WriteEndElement()

                            writer.WriteEndElement()
                        End If

                    Next
                    ' This closes telnoNorView_Annotations, which is written even when no annotation
                    ' passed the filters. Notes always follow it inside the page element.
                    writer.WriteEndElement()
                    ' A notes element is written only for non-empty note text, carrying the
                    ' creation and modified dates kept by the note logic at the start of the
                    ' document branch.
                    If ff.notes_text(i - 1) <> "" Then
                        writer.WriteStartElement("telnoNorView_Notes")

                        Common.writeAttribute(writer, "CreationDate", ff.notes_creationDate(i - 1), "")
                        Common.writeAttribute(writer, "ModifiedDate", ff.notes_modifiedDate(i - 1), "")

                        writer.WriteString(ff.notes_text(i - 1))
                        writer.WriteEndElement()
                    End If

                    ' This closes telnoNorView_Page. The annotations element and the optional
                    ' notes element are nested inside it.
                    writer.WriteEndElement()
                End If
            Next

            ' Document-level attachments, which are separate from attachment annotations, go into
            ' one telnoNorView_Attachments element after all the pages.
            If ff.PdfDocument1.FileAttachments.Count > 0 Then

                'Save File Attachment
                writer.WriteStartElement("telnoNorView_Attachments")

                For Each attach As PDFFileAttachment In ff.PdfDocument1.FileAttachments
                    writer.WriteStartElement("telnoNorView_Attachment")
                    Common.writeAttribute(writer, "FileName", attach.FileName, "")
                    Common.writeAttribute(writer, "CreationDate", attach.CreationDate, "")
                    Common.writeAttribute(writer, "ModifiedDate", attach.ModDate, "")
                    Common.writeAttribute(writer, "Description", attach.Description, "")
                    ' Each attachment is staged in g_screencapturepath under its bare name and
                    ' only saved there if no file of that name exists yet. An existing file with
                    ' the same name is read instead.
                    Dim attachpath As String = g_screencapturepath & System.IO.Path.GetFileName(attach.FileName)
                    If System.IO.File.Exists(attachpath) = False Then
                        attach.Save(attachpath)
                    End If

                    Dim fs As New System.IO.FileStream(attachpath, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                    ' An upper bound of Length - 1 makes the array exactly Length bytes long. For
                    ' example, a 10-byte file gives indexes 0 to 9, and an empty file gives a
                    ' zero-length array.
                    Dim buff(CInt(fs.Length - 1L)) As Byte
                    Dim size As Long = fs.Read(buff, 0, CInt(fs.Length))
                    fs.Close()
                    writer.WriteString(Convert.ToBase64String(buff))
                    writer.WriteEndElement()
                Next
                writer.WriteEndElement()
            End If

            ' This closes the root telnoNorView_View. Flush and Close must come before the file is
            ' copied or read back for the upload.
            writer.WriteEndElement()
            writer.WriteEndDocument()
            writer.Flush()
            writer.Close()


            Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " XMLの作成処理終了 ")

            ' A PDF copy is offered only when g_NewPDFasSave is set, and either the document was
            ' not opened from a course or a Meeting viewer type is in use with g_cashe set.
            If (g_opencourse = False Or ((g_viewertype = ViewerType.Meeting Or g_viewertype = ViewerType.Meeting_Easy Or g_viewertype = ViewerType.Meeting_SuperEasy) And g_cashe = True)) And g_NewPDFasSave Then
                ' When the security manager forbids interactive editing, the user gets a message
                ' and no save dialog. The handler then carries on to the server sync.
                If Not ff.PdfDocument1.SecurityManager Is Nothing AndAlso Not ff.PdfDocument1.SecurityManager.AllowInteractiveEdit Then
                    MsgBox(My.Resources.MSG_PDF_SAVE_COMMENTERR, MsgBoxStyle.OkOnly, oTitle)
                Else
                    SaveFileDialog1.Title = My.Resources.SAVEDIALOG1
                    SaveFileDialog1.Filter = My.Resources.OPENDIALOG2_FILLTER
                    SaveFileDialog1.InitialDirectory = CStr(g_savepath)
                    ' 上書きの警告メッセージは表示しないように設定
                    SaveFileDialog1.OverwritePrompt = False


                    If (SaveFileDialog1.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK) Then

                        ' If the chosen path is already open in any FormDocument, this one
                        ' included, the handler stops. That exit also skips the server upload and
                        ' Document_Change.
                        For Each frm As Form In Me.MdiChildren

                            If frm.Name = "FormDocument" Then
                                Dim FormDoc As FormDocument
                                FormDoc = CType(frm, FormDocument)
                                If FormDoc.PdfDocument1.FilePath = SaveFileDialog1.FileName Then
                                    MsgBox(My.Resources.MSG_ALREADY_OPENED, MsgBoxStyle.OkOnly, oTitle)
                                    Cursor.Current = Cursors.Default
                                    Exit Sub
                                End If
                            End If
                        Next

                        ' The viewer saves the PDF first. PDF4NET then reopens that file so
                        ' security settings can be applied to it.
                        ff.PdfDocument1.Save(SaveFileDialog1.FileName)

                        'Securityをセットしなおす
                        Dim pdf_savedoc As New O2S.Components.PDF4NET.PDFDocument(SaveFileDialog1.FileName)
                        pdf_savedoc.SerialNumber = "PDF4NET-XXXXX-XXXXX-XXXXX-XXXXX-XXXXX"
                        ' The permissions are copied only when the source document has a security
                        ' manager. Otherwise the new manager keeps its own default settings.
                        Dim pdf_manager As New O2S.Components.PDF4NET.Security.PDFSecurityManager
                        If Not ff.PdfDocument1.SecurityManager Is Nothing Then
                            pdf_manager.AllowAccessibilityExtractContent = ff.PdfDocument1.SecurityManager.AllowAccessibilityExtractContent
                            pdf_manager.AllowAssembleDocument = ff.PdfDocument1.SecurityManager.AllowAssembleDocument
                            pdf_manager.AllowExtractContent = ff.PdfDocument1.SecurityManager.AllowExtractContent
                            pdf_manager.AllowFormsFill = ff.PdfDocument1.SecurityManager.AllowFormsFill
                            pdf_manager.AllowInteractiveEdit = ff.PdfDocument1.SecurityManager.AllowInteractiveEdit
                            pdf_manager.AllowModifyDocument = ff.PdfDocument1.SecurityManager.AllowModifyDocument
                            pdf_manager.AllowPrint = ff.PdfDocument1.SecurityManager.AllowPrint

                        End If

                        ' The owner password is the UTF-8 bytes of a new GUID string, so each save
                        ' gets a different one, and this code keeps no copy of it. No user
                        ' password is set here.
                        Dim guid As System.Guid = System.Guid.NewGuid()
                        Dim strguid As String = guid.ToString()

                        pdf_manager.OwnerPassword = Encoding.UTF8.GetBytes(strguid)
                        pdf_savedoc.SecurityManager = pdf_manager

                        ' The secured document is saved over the same file that was just written.
                        pdf_savedoc.Save(SaveFileDialog1.FileName)
                        pdf_savedoc = Nothing

                        Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " PDF作成完了 ")

                    End If
                End If


            End If

            ' The save stays local when server sync is off, the user is not logged in, there is no
            ' server URL, or there is no course id. In those cases the document is marked
            ' unchanged and the handler returns.
            If Not g_Save_ServerSync Or Not g_iesSucess Or server_URL = "" Or g_courseid = "" Then
                Cursor.Current = Cursors.Default

                Document_Change(False, ff)

                ' The XML is copied to g_ekitpath as the PDF's base name plus ".xml", unless it
                ' already lives there or g_greenoption is set. For example, an attdocname of
                ' "lesson.pdf" gives g_ekitpath & "lesson.xml", overwriting any existing file.
                If xmlfile <> g_ekitpath & System.IO.Path.GetFileNameWithoutExtension(attdocname) & ".xml" And Not g_greenoption Then
                    System.IO.File.Copy(xmlfile, g_ekitpath & System.IO.Path.GetFileNameWithoutExtension(attdocname) & ".xml", True)
                End If
                Exit Sub
            End If
            Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " サーバのXML存在確認 " & attdocname)

            ' This is the same confirmation as in the minutes path. Here, answering No also makes
            ' the local copy under g_ekitpath before leaving, with the document still marked
            ' changed.
            If Not queryServerXML(attdocname) Then
                If g_saveConfirm Then

                    If g_viewertype = ViewerType.Course Or g_viewertype = ViewerType.Course_Easy Then
                        If MsgBox(My.Resources.MSG_SYNC, MsgBoxStyle.YesNo, oTitle) = MsgBoxResult.No Then
                            Cursor.Current = Cursors.Default
                            If xmlfile <> g_ekitpath & System.IO.Path.GetFileNameWithoutExtension(attdocname) & ".xml" And Not g_greenoption Then
                                System.IO.File.Copy(xmlfile, g_ekitpath & System.IO.Path.GetFileNameWithoutExtension(attdocname) & ".xml", True)
                            End If
                            Exit Sub
                        End If
                    Else
                        If MsgBox(My.Resources.MSG_SYNC_MEETING, MsgBoxStyle.YesNo, oTitle) = MsgBoxResult.No Then
                            Cursor.Current = Cursors.Default
                            If xmlfile <> g_ekitpath & System.IO.Path.GetFileNameWithoutExtension(attdocname) & ".xml" And Not g_greenoption Then
                                System.IO.File.Copy(xmlfile, g_ekitpath & System.IO.Path.GetFileNameWithoutExtension(attdocname) & ".xml", True)
                            End If
                            Exit Sub
                        End If
                    End If
                End If
            End If


            Dim geturl As String
            ' The URL precedence is the same as in the minutes path. When g_servertype is 2 it
            ' overrides both the default and cashserver.
            geturl = server_URL + "?mode=save"
            If cashserver Then
                geturl = serverRelayURL + "/RestViewer.php?mode=save"
            End If
            If g_servertype = 2 Then
                geturl = server_URL + "/RestViewer.php?mode=save"
            End If
            Dim post As New Collections.Specialized.NameValueCollection()
            Dim post_collection As New Collections.Specialized.NameValueCollection()
            post_collection.Add("UserID", g_iesUserID)
            post_collection.Add("CourseID", g_courseid)
            post_collection.Add("FileName", attdocname)
            post_collection.Add("CourseSchID", g_courseschid)

            Dim res As String

            ' The freshly closed XML file is read back so that the exact saved text becomes the
            ' "xmldata" post field.
            Dim sr As New StreamReader(xmlfile, System.Text.Encoding.UTF8)
            Dim xmldata As String
            xmldata = sr.ReadToEnd()
            sr.Close()
            Try
                post.Add("xml", MakeRestXML(post_collection))
                post.Add("xmldata", xmldata)

                res = HTTPSend_PostData(geturl, post, -1)

                ' With no response, an error is shown, the local copy is made and the document stays
                ' marked changed.
                If res Is Nothing Then
                    MsgBox(My.Resources.MSG_ERR_SERVER1, MsgBoxStyle.OkOnly, oTitle)
                    Cursor.Current = Cursors.Default
                    If xmlfile <> g_ekitpath & System.IO.Path.GetFileNameWithoutExtension(attdocname) & ".xml" And Not g_greenoption Then
                        System.IO.File.Copy(xmlfile, g_ekitpath & System.IO.Path.GetFileNameWithoutExtension(attdocname) & ".xml", True)
                    End If
                    Exit Sub
                End If

                Dim xmlDoc As New System.Xml.XmlDocument

                ' An empty reply is handled the same way as no reply: an error message, the local
                ' copy, and the document left marked changed.
                If res.Length = 0 Then
                    MsgBox(My.Resources.MSG_ERR_SERVER1, MsgBoxStyle.OkOnly, oTitle)
                    Cursor.Current = Cursors.Default
                    If xmlfile <> g_ekitpath & System.IO.Path.GetFileNameWithoutExtension(attdocname) & ".xml" And Not g_greenoption Then
                        System.IO.File.Copy(xmlfile, g_ekitpath & System.IO.Path.GetFileNameWithoutExtension(attdocname) & ".xml", True)
                    End If
                    Exit Sub
                End If

                xmlDoc.InnerXml = res

                Dim mainElement As System.Xml.XmlElement
                mainElement = xmlDoc.DocumentElement

                ' When there is exactly one Message element, its text is shown if non-empty and
                ' the local copy is made whatever the text says. A reply with no Message makes no
                ' copy. In both cases the document is then marked unchanged.
                If mainElement.GetElementsByTagName("Message").Count = 1 Then
                    If mainElement.GetElementsByTagName("Message").Item(0).InnerText <> "" Then
                        MsgBox(String.Format(My.Resources.MSG_ERR_SERVERSAVE, mainElement.GetElementsByTagName("Message").Item(0).InnerText), MsgBoxStyle.OkOnly, oTitle)
                    End If
                    If xmlfile <> g_ekitpath & System.IO.Path.GetFileNameWithoutExtension(attdocname) & ".xml" And Not g_greenoption Then
                        System.IO.File.Copy(xmlfile, g_ekitpath & System.IO.Path.GetFileNameWithoutExtension(attdocname) & ".xml", True)
                    End If
                End If
            Catch ex As WebException
            End Try

            ' This is reached after any parsed reply or after a WebException ended the Try block.
            ' It clears the changed flag for the saved document form.
            Document_Change(False, ff)

        End If

        ' Both branches end here. The status text differs for Course/Course_Easy viewers versus
        ' all other viewer types.
        Cursor.Current = Cursors.Default

        If g_viewertype = ViewerType.Course Or g_viewertype = ViewerType.Course_Easy Then
            LabelItem_Status.Text = My.Resources.STATUS_SAVED
        Else
            LabelItem_Status.Text = My.Resources.STATUS_SAVED_MEETING
        End If
    End Sub

#End Region

End Class
