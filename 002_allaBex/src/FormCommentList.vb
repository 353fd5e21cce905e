' Shows the annotations of the document open in the main window as a virtual list, and moves the
' document view to an annotation when its row is picked. On load the list size is set from
' per-page annotation counts, and each row is then built on demand by RetrieveVirtualItem. That
' handler rescans every page, keeps the non-original annotations whose contents contain the filter
' text, and takes the match at the row's position. Each row stores its 1-based page number as text
' and the annotation's index within that page as a tag; the selection and double-click handlers
' read these back.
Imports DevComponents.DotNetBar.Metro
Imports O2S.Components.PDFView4NET.Annotations

Public Class FormCommentList

    ''' <summary>
    ''' Must be assigned before the form loads, because every handler calls GetFormDocument on it.
    ''' </summary>
    Public frmForm1 As Form1

    Public Sub New()
        ' Runs before InitializeComponent, so whatever it sets is already in place when the
        ' controls are built.
        Common.setLocale()
        InitializeComponent()
    End Sub

    Private Sub TextBoxX_Fillter_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxX_Fillter.KeyUp
        If e.KeyCode = Keys.Enter Then
            ' The list is virtual, so a repaint makes RetrieveVirtualItem rebuild visible rows,
            ' rescanning with the new filter text.
            ListViewEx_Annotation.Refresh()
        End If
    End Sub

    Private Sub ListViewEx_Annotation_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListViewEx_Annotation.DoubleClick
        Dim frmDoc As FormDocument = frmForm1.GetFormDocument()
        If frmDoc Is Nothing Then Return
        If Not ListViewEx_Annotation.SelectedItems Is Nothing Then
            ' Column 2 holds the 1-based page number of the first selected row; a blank row has
            ' empty text and is skipped.
            Dim pageno As String = ListViewEx_Annotation.Items.Item(ListViewEx_Annotation.SelectedIndices(0)).SubItems(2).Text
            If pageno <> "" Then
                Dim pgno As Integer = CInt(pageno) - 1
                frmDoc.PdfPageView1.EnsurePageVisible(pgno)
                ' Both arguments are Nothing, so the document form gets no sender or event data
                ' from this call.
                frmDoc.PdfPageView1_AnnotationDoubleClick(Nothing, Nothing)
            End If
        End If
    End Sub

    Private Sub ListViewEx_Annotation_ItemSelectionChanged(ByVal sender As Object, ByVal e As ListViewItemSelectionChangedEventArgs) Handles ListViewEx_Annotation.ItemSelectionChanged
        Dim frmDoc As FormDocument = frmForm1.GetFormDocument()
        If frmDoc Is Nothing Then Return
        ' Rows past the last match were left without text, so they select nothing.
        If e.Item.SubItems(2).Text <> "" Then
            If IsNumeric(e.Item.SubItems(2).Text) Then
                Dim idx As Integer
                Dim pageno As Integer = CInt(e.Item.SubItems(2).Text) - 1
                ' The tag is the annotation's index within its page, set when the row was built.
                idx = CType(e.Item.SubItems(2).Tag, Integer)
                ' The stored entry is matched by ID against the page's live annotation collection,
                ' so the viewer is given the document's own object.
                frmDoc.selected_annotation = frmDoc.PdfDocument1.Pages(pageno).Annotations.FindByID(frmDoc.all_annotation(pageno, idx).ID)
                frmDoc.PdfPageView1.SelectAnnotation(frmDoc.selected_annotation)
                frmDoc.PdfPageView1.EnsurePageVisible(pageno)
            End If
        End If
    End Sub

    Private Sub ListViewEx_Annotation_RetrieveVirtualItem(ByVal sender As Object, ByVal e As System.Windows.Forms.RetrieveVirtualItemEventArgs) Handles ListViewEx_Annotation.RetrieveVirtualItem

        Dim frmDoc As FormDocument = frmForm1.GetFormDocument()
        ' With no document active (the minutes) the row is left blank; the list needs an item for each row.
        e.Item = New ListViewItem
        If frmDoc Is Nothing Then Return

        Dim lvsub1 As New ListViewItem.ListViewSubItem
        e.Item.SubItems.Add(lvsub1)

        Dim lvsub2 As New ListViewItem.ListViewSubItem
        e.Item.SubItems.Add(lvsub2)

        ' The subject column fills the rest of the list; for example, a width of 400 with icon 30
        ' and page 50 gives 400 - 30 - 50 - 18 = 302.
        ColumnHeader_Subject.Width = ListViewEx_Annotation.Width - ColumnHeader_Icon.Width - ColumnHeader_PageNo.Width - 18

        Dim cnt As Integer
        ' These arrays start with indexes 0 to 1000 and grow when more annotations match.
        Dim pageno(1000) As Integer
        Dim idx(1000) As Integer

        ' The scan repeats for every requested row, so row N is always the Nth match in
        ' page-then-index order under the current filter.
        For i = 0 To frmDoc.PdfDocument1.PageCount
            If frmDoc.all_annotation_cnt(i) > 0 Then
                For j = 0 To frmDoc.all_annotation_cnt(i) - 1
                    If TextBoxX_Fillter.Text = "" OrElse frmDoc.all_annotation(i, j).Contents.IndexOf(TextBoxX_Fillter.Text) >= 0 Then
                        If Not frmDoc.all_annotation(i, j).orginal Then
                            If cnt > UBound(pageno) Then
                                ' The bound doubles from the current count; at cnt = 1001 both
                                ' arrays grow to bound 2002, keeping page and index entries paired
                                ' by position.
                                ReDim Preserve pageno(cnt * 2)
                                ReDim Preserve idx(cnt * 2)
                            End If
                            pageno(cnt) = i
                            idx(cnt) = j
                            cnt = cnt + 1
                        End If
                    End If
                Next
            End If
        Next

        ' Only rows within the match count get text, icon and page; later rows keep empty
        ' subitems.
        If cnt > e.ItemIndex Then
            lvsub1.Text = frmDoc.all_annotation(pageno(e.ItemIndex), idx(e.ItemIndex)).Subject & " - " & frmDoc.all_annotation(pageno(e.ItemIndex), idx(e.ItemIndex)).Contents
            If frmDoc.all_annotation(pageno(e.ItemIndex), idx(e.ItemIndex)).Type = Annotation.AnnotationType.Square Then e.Item.ImageIndex = 0
            If frmDoc.all_annotation(pageno(e.ItemIndex), idx(e.ItemIndex)).Type = Annotation.AnnotationType.Line Then e.Item.ImageIndex = 1
            ' A stamp gets icon 2 unless its icon name is "FreeText", which shares the free-text
            ' icon; three named stamps instead add a resource prefix to the subject text.
            If frmDoc.all_annotation(pageno(e.ItemIndex), idx(e.ItemIndex)).Type = Annotation.AnnotationType.Stamp Then
                e.Item.ImageIndex = 2
                If frmDoc.all_annotation(pageno(e.ItemIndex), idx(e.ItemIndex)).IconName = "FreeText" Then
                    e.Item.ImageIndex = 6
                ElseIf frmDoc.all_annotation(pageno(e.ItemIndex), idx(e.ItemIndex)).IconName = "telnoNorStamp1" Then
                    lvsub1.Text = My.Resources.TEXT_STAMP1 & frmDoc.all_annotation(pageno(e.ItemIndex), idx(e.ItemIndex)).Subject & " - " & frmDoc.all_annotation(pageno(e.ItemIndex), idx(e.ItemIndex)).Contents
                ElseIf frmDoc.all_annotation(pageno(e.ItemIndex), idx(e.ItemIndex)).IconName = "telnoNorStamp2" Then
                    lvsub1.Text = My.Resources.TEXT_STAMP2 & frmDoc.all_annotation(pageno(e.ItemIndex), idx(e.ItemIndex)).Subject & " - " & frmDoc.all_annotation(pageno(e.ItemIndex), idx(e.ItemIndex)).Contents
                ElseIf frmDoc.all_annotation(pageno(e.ItemIndex), idx(e.ItemIndex)).IconName = "telnoNorStamp3" Then
                    lvsub1.Text = My.Resources.TEXT_STAMP3 & frmDoc.all_annotation(pageno(e.ItemIndex), idx(e.ItemIndex)).Subject & " - " & frmDoc.all_annotation(pageno(e.ItemIndex), idx(e.ItemIndex)).Contents
                End If
            End If
            If frmDoc.all_annotation(pageno(e.ItemIndex), idx(e.ItemIndex)).Type = Annotation.AnnotationType.Ink Then e.Item.ImageIndex = 3
            If frmDoc.all_annotation(pageno(e.ItemIndex), idx(e.ItemIndex)).Type = Annotation.AnnotationType.Highlight Then e.Item.ImageIndex = 4
            If frmDoc.all_annotation(pageno(e.ItemIndex), idx(e.ItemIndex)).Type = Annotation.AnnotationType.Circle Then e.Item.ImageIndex = 5
            If frmDoc.all_annotation(pageno(e.ItemIndex), idx(e.ItemIndex)).Type = Annotation.AnnotationType.Freetext Then e.Item.ImageIndex = 6
            If frmDoc.all_annotation(pageno(e.ItemIndex), idx(e.ItemIndex)).Type = Annotation.AnnotationType.Strikeout Then e.Item.ImageIndex = 7
            If frmDoc.all_annotation(pageno(e.ItemIndex), idx(e.ItemIndex)).Type = Annotation.AnnotationType.Text Then e.Item.ImageIndex = 8
            If frmDoc.all_annotation(pageno(e.ItemIndex), idx(e.ItemIndex)).Type = Annotation.AnnotationType.Underline Then e.Item.ImageIndex = 9
            If frmDoc.all_annotation(pageno(e.ItemIndex), idx(e.ItemIndex)).Type = Annotation.AnnotationType.Attachment Then e.Item.ImageIndex = 10

            ' Stored 1-based for display; the handlers above subtract 1 to get back the page
            ' index.
            lvsub2.Text = pageno(e.ItemIndex) + 1
            lvsub2.Tag = CType(idx(e.ItemIndex), Integer)
        End If
    End Sub

    Private Sub FormCommentList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim frmDoc As FormDocument = frmForm1.GetFormDocument()
        If frmDoc Is Nothing Then Return
        ' The sum includes every annotation, whether or not it is original or matches the filter,
        ' so the list can have more rows than matches.
        Dim cnt As Integer = 0
        For i = 0 To frmDoc.PdfDocument1.PageCount - 1
            cnt = cnt + frmDoc.all_annotation_cnt(i)
        Next
        ListViewEx_Annotation.VirtualListSize = cnt
    End Sub

End Class
