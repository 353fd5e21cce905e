' Handles the main window's whiteboard, tab, online-board, group and help commands. The whiteboard
' handler does one of three things. If a document window already shows the course's whiteboard
' file, it selects that window's tab. If a window has the whiteboard title, it appends an A4 page
' to that window's PDF and carries the existing annotations over. Otherwise it writes a new
' one-page PDF and opens it in a new FormDocument child with its own tab. It works through shared
' globals such as g_courseid, g_ekitpath and the g_tempfiles, g_pdffiles and g_titles lists.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Xml
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDFView4NET.Actions
Imports O2S.Components.PDFView4NET.Annotations
Imports O2S.Components.PDFView4NET.AcroForms
Imports O2S.Components.PDF4NET
Imports O2S.Components.PDF4NET.Actions
Imports O2S.Components.PDF4NET.Fonts
Imports O2S.Components.PDF4NET.Annotations
Imports O2S.Components.PDF4NET.AcroForms
Imports O2S.Components.PDF4NET.Graphics
Imports O2S.Components.PDF4NET.Interactive
Imports DevComponents.DotNetBar.Metro
Imports DevComponents.DotNetBar

Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm


#Region " Windows form"

    ''' <summary>
    ''' Serves both the private and the shared whiteboard buttons; the sender's name picks the
    ''' window title and the file-name suffix used for every lookup below.
    ''' </summary>
    Private Sub ButtonItem_NewWhitePage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_NewSharePage.Click, ButtonItem_NewWhitePage.Click
        Dim filename As String
        Dim page As O2S.Components.PDF4NET.PDFPage
        Dim doc As O2S.Components.PDF4NET.PDFDocument
        Dim bookmark0 As O2S.Components.PDF4NET.PDFBookmark
        Dim n As Integer = 0
        Dim m_title As String = ""
        Dim whiteext As String = ""
        ' Any sender not named ButtonItem_NewWhitePage, such as ButtonItem_NewSharePage, gets the
        ' shared title and the "_whiteshare.pdf" suffix.
        If CType(sender, DevComponents.DotNetBar.ButtonX).Name = "ButtonItem_NewWhitePage" Then
            m_title = My.Resources.TEXT_WHITEBOARD
            whiteext = "_whitepage.pdf"
        Else
            m_title = My.Resources.TEXT_SHAREDWHITEBOARD
            whiteext = "_whiteshare.pdf"
        End If

        ' First pass: if a document child already holds this course's whiteboard file, its tab is
        ' brought forward and nothing new is created.
        For Each child As Form In Me.MdiChildren
            If child.Name = "FormDocument" Then
                Dim doc1 As FormDocument = child
                If doc1.PdfFileName = g_courseid + whiteext Then
                    ' The tab is found by matching its text to the child window's caption, not by
                    ' file name.
                    TabStrip1.SelectedTab = TabStrip1.Tabs.OfType(Of DevComponents.DotNetBar.SuperTabItem)().First(Function(t) t.Text = child.Text)
                    Exit Sub
                End If
            End If
            n = n + 1
        Next
        ' Second pass: a child whose caption equals the title is treated as the open whiteboard,
        ' and a page is appended to its file on disk.
        For Each child As Form In Me.MdiChildren
            If child.Text = m_title Then
                Dim doc1 As FormDocument = child
                ' Annotations are copied out first because the viewer document is closed and
                ' reloaded below. The buffers hold indexes 0 to 100 for pages and 0 to 1000 for
                ' annotations per page.
                Dim annotations(100, 1000) As O2S.Components.PDFView4NET.Annotations.PDFAnnotation
                Dim sn(100) As Integer
                ' oldn limits restoring to the pages that existed before. With 3 pages, the file
                ' gets a 4th page; pages 0 to 2 get their annotations back and page 3 starts
                ' empty.
                Dim oldn As Integer = doc1.PdfDocument1.PageCount
                For i = 0 To doc1.PdfDocument1.PageCount - 1
                    sn(i) = doc1.PdfDocument1.Pages(i).Annotations.Count
                    For j = 0 To doc1.PdfDocument1.Pages(i).Annotations.Count - 1
                        annotations(i, j) = doc1.PdfDocument1.Pages(i).Annotations(j)
                    Next
                Next
                doc1.PdfDocument1.Close()
                ' The file is reopened with PDF4NET and the new page is appended. Its bookmark
                ' label is formatted with the new page count (4 in the example above), and the
                ' result is saved over the same file.
                doc = New O2S.Components.PDF4NET.PDFDocument(doc1.FileName)
                doc.SerialNumber = "YOUR-PDF4NET-SERIAL-NUMBER"
                page = doc.AddPage()
                page.Size = O2S.Components.PDF4NET.PDFPageSize.A4

                bookmark0 = CreateBookmark(String.Format(My.Resources.LABEL_PAGE, doc.Pages.Count), New O2S.Components.PDF4NET.Graphics.PDFRgbColor(System.Drawing.Color.Black), O2S.Components.PDFView4NET.PDFBookmarkDisplayStyle.Bold, doc.Pages(doc.Pages.Count - 1))
                doc.Bookmarks.Add(bookmark0)
                doc.Save(doc1.FileName)
                doc = Nothing

                ' Assigning FilePath makes the viewer load the file just saved, including the
                ' appended page.
                doc1.PdfDocument1.FilePath = doc1.FileName

                ' save_AnnotationInfo runs for every page, including the new page that had nothing
                ' restored.
                doc1.BuildPDFPageTab()
                For i = 0 To doc1.PdfDocument1.PageCount - 1
                    If i < oldn Then
                        If sn(i) > 0 Then
                            For j = 0 To sn(i) - 1
                                doc1.PdfDocument1.Pages(i).Annotations.Add(annotations(i, j))
                            Next
                        End If
                    End If
                    save_AnnotationInfo(i, doc1)
                Next
                ' The status label shows the new total; the next-page button is only enabled once
                ' there is more than one page.
                LabelItem_TotalPage.Text = " / " & doc1.PdfDocument1.PageCount
                If doc1.PdfDocument1.PageCount > 1 Then
                    Me.ButtonItem_Right.Enabled = True
                End If

                ' determine tab window is created
                Dim tab_flag As Boolean = False
                ' If a tab with this title exists, the handler stops here. Otherwise it adds a tab
                ' whose Tag is the document's file name.
                For Each itab As SuperTabItem In TabStrip1.Tabs

                    If itab.Text = m_title Then
                        tab_flag = True
                    End If
                Next
                If tab_flag = True Then
                    Exit Sub
                End If

                ' create new mdi form window
                Dim newTab As SuperTabItem
                newTab = New SuperTabItem()
                newTab.Text = m_title
                newTab.Tag = doc1.FileName
                newTab.PredefinedColor = eTabItemColor.Green
                TabStrip1.Tabs.Add(newTab)
                TabStrip1.SelectedTab = newTab
                Exit Sub
            End If
        Next

        ' No whiteboard window exists, so a single A4 page with a page-1 bookmark is saved as the
        ' course id plus the suffix under g_ekitpath.
        filename = g_ekitpath & g_courseid & whiteext
        doc = New O2S.Components.PDF4NET.PDFDocument
        doc.SerialNumber = "YOUR-PDF4NET-SERIAL-NUMBER"
        page = doc.AddPage()
        page.Size = O2S.Components.PDF4NET.PDFPageSize.A4
        bookmark0 = CreateBookmark(String.Format(My.Resources.LABEL_PAGE, "1"), New O2S.Components.PDF4NET.Graphics.PDFRgbColor(System.Drawing.Color.Black), O2S.Components.PDFView4NET.PDFBookmarkDisplayStyle.Bold, doc.Pages(0))
        doc.Bookmarks.Add(bookmark0)
        doc.Save(filename)
        doc = Nothing

        Dim doc1eksp As New FormDocument()
        doc1eksp.MdiParent = Me
        doc1eksp.frmForm1 = Me
        doc1eksp.FileName = filename

        doc1eksp.Text = m_title
        doc1eksp.ViewMode = "viewtab"
        doc1eksp.FileName = filename
        doc1eksp.PdfFileName = System.IO.Path.GetFileName(filename)

        doc1eksp.PdfDocument1.SerialNumber = "YOUR-PDFVIEW4NET-SERIAL-NUMBER"
        doc1eksp.docuemnt_open = True
        ' The new file is recorded in the global lists, which hold the temporary path, the bare
        ' PDF name and the window title.
        g_tempfiles.Add(filename)
        g_pdffiles.Add(System.IO.Path.GetFileName(filename))
        g_titles.Add(m_title)

        Dim tab2 As SuperTabItem
        tab2 = New SuperTabItem()
        tab2.Text = m_title
        tab2.Tag = filename
        tab2.PredefinedColor = eTabItemColor.Green
        TabStrip1.Tabs.Add(tab2)

        doc1eksp.Show()
        doc1eksp.Left = 0
        doc1eksp.Top = 0
        doc1eksp.Width = Me.ClientSize.Width - 6
        ' The child fills the client area below the shell, status bar and tab strip, with a
        ' 12-pixel margin when dpiSaclae is 1.5 and 2 pixels otherwise.
        If dpiSaclae = 1.5 Then
            doc1eksp.Height = Me.ClientSize.Height - Me.MetroShell1.Height - Me.MetroStatusBar1.Height - Me.TabStrip1.Height - 12
        Else
            doc1eksp.Height = Me.ClientSize.Height - Me.MetroShell1.Height - Me.MetroStatusBar1.Height - Me.TabStrip1.Height - 2
        End If
        ' DoEvents lets the shown window paint before the PDF is loaded into the viewer.
        Cursor.Current = Cursors.WaitCursor
        Application.DoEvents()

        doc1eksp.PdfDocument1.FilePath = filename

        doc1eksp.PdfPageView1.PageDisplayLayout = O2S.Components.PDFView4NET.PDFPageDisplayLayout.OneColumn
        doc1eksp.PdfPageView1.Visible = True
        doc1eksp.PdfPageView1.ShowAnnotations = Me.g_ShowComment
        enableDocumentWindow(doc1eksp)
        doc1eksp.PdfPageView1.Visible = True

        doc1eksp.PdfPageView1.ZoomMode = O2S.Components.PDFView4NET.PDFZoomMode.FitHeight
        Application.DoEvents()

        ' Per-page arrays are sized to index 100 before the page tab and annotation info are
        ' built. The arrays resized without Preserve start empty.
        ReDim Preserve doc1eksp.notes_text(100)
        ReDim Preserve doc1eksp.notes_creationDate(100)
        ReDim Preserve doc1eksp.notes_modifiedDate(100)
        ReDim Preserve doc1eksp.page_Rotation(100)
        ReDim doc1eksp.all_annotation(100, annotation_max_table)
        ReDim Preserve doc1eksp.all_annotation_cnt(100)
        ReDim Preserve doc1eksp.bookmark_info(100)

        ReDim doc1eksp.page_Brush(100)
        ReDim doc1eksp.page_Brush_LineWidth(100)
        ReDim doc1eksp.page_Brush_Color(100)


        doc1eksp.BuildPDFPageTab()
        For i = 0 To doc1eksp.PdfDocument1.PageCount - 1
            save_AnnotationInfo(i, doc1eksp)
        Next
        '-- XML file name
        doc1eksp.xmlFileName = System.IO.Path.ChangeExtension(filename, ".xml")
        doc1eksp.BuildBookmarkIcon()
        doc1eksp.selectBookmark()

        enableDocumentWindow(doc1eksp)

        doc1eksp.PdfPageView1.Focus()
        Cursor.Current = Cursors.Default
        MetroTabPanel_View.Refresh()
        TabStrip1.SelectedTab = tab2

        ' A call with e set to Nothing skips this step. The private whiteboard also stops here, so
        ' only the shared one sends the control-shared-whitepage broadcast.
        If Not e Is Nothing Then
            If CType(sender, DevComponents.DotNetBar.ButtonX).Name = "ButtonItem_NewWhitePage" Then
                Return
            End If
            sendBroadcastMessage("control-shared-whitepage", Nothing)
        End If

    End Sub
    ''' <summary>
    ''' Works on the document returned by GetFormDocument, and stops when there is none.
    ''' </summary>
    Private Sub TabStrip1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabStrip1.Click
        Dim FormDocument As FormDocument


        FormDocument = GetFormDocument()
        If FormDocument Is Nothing Then
            Exit Sub
        End If

        Trace.WriteLine("file=" & FormDocument.Tag)
        If Not FormDocument.PdfDocument1 Is Nothing Then
            ' An empty FilePath means the document has not been loaded yet, so it loads on first
            ' tab switch. A wrong password shows a message. Any other failure shows its message
            ' and the switch is not broadcast.
            If ((FormDocument.PdfDocument1.FilePath Is Nothing) Or FormDocument.PdfDocument1.FilePath = "") Then
                Try
                    FormDocument.PdfDocument1.FilePath = FormDocument.doc_filename
                Catch ex2 As O2S.Components.PDFView4NET.InvalidPasswordException
                    MsgBox(My.Resources.MSG_PASSWORD, , oTitle)
                    Exit Try
                Catch ex As Exception
                    MsgBox(ex.Message, , oTitle)
                    Exit Sub
                End Try
            End If

        End If
        ' Also reached after the wrong-password message, because Exit Try continues past the Try
        ' block. The switch is only broadcast by an admin viewer with sync checked.
        If viewer_admin = True And ButtonItem_Sync.Checked Then
            sendBroadcastMessage("control-tab", FormDocument.PdfFileName)
        End If

    End Sub
    ''' <summary>
    ''' Builds the board URL from server_URL. A base URL whose path is "/" gets
    ''' "/ivserver/restOABoard.php". A base with any other path, such as "/sub", gets
    ''' "/restOABoard.php" appended directly.
    ''' </summary>
    Private Sub ButtonItem_OABoard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_OABoard.Click
        Dim post_data As System.Collections.Specialized.NameValueCollection
        Dim sRet As String

        '-- real server version
        Dim serverUri As Uri = New Uri(server_URL)
        Dim url As String = server_URL & "/ivserver/restOABoard.php"
        '-- Old version
        If (serverUri.PathAndQuery <> "/") Then
            url = server_URL & "/restOABoard.php"
        End If


        '-- get oa board
        url = url & "?from=" & g_iesUserID & "&room=" & my_room

        ' The post body is an empty collection; the user id and room travel in the query string.
        post_data = New System.Collections.Specialized.NameValueCollection
        Try
            sRet = HTTPSend_PostData(url, post_data, -1)
            ' A Nothing reply shows the board message. A WebException ends the handler silently,
            ' and any other reply goes to SetData with mode 1.
            If sRet Is Nothing Then
                MsgBox(My.Resources.MSG_OABOARD, , oTitle)
                Exit Sub
            End If
            SetData(1, sRet)
        Catch ex As System.Net.WebException
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' g_group always mirrors the text box, including when it becomes empty.
    ''' </summary>
    Private Sub TextBox_Group_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox_Group.TextChanged
        g_group = Me.TextBox_Group.Text
        If g_group = "" Then
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' The menu popup is closed first, then HelpNamespace is opened through the shell, so it may be
    ''' a file or a web address.
    ''' </summary>
    Private Sub ButtonItem_Help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonItem_Help.Click

        Me.ButtonItem_Menu.ClosePopup()
        System.Diagnostics.Process.Start(Me.HelpProvider1.HelpNamespace)
    End Sub


#End Region

End Class
