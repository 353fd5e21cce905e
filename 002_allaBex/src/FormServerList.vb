''' <summary>
''' Pick list for courses, course documents and saved annotation files. The caller fills
''' ListViewEx1 (or calls DisplayListView) and reads selected_index, selected_CourseID and the
''' selected row after ShowDialog. Double-click or Enter picks the selected row; Escape or the
''' close box leaves selected_CourseID Nothing and no row selected.
''' </summary>
Public Class FormServerList
    Public frmForm1 As Form1
    ' Position of the picked row in ListViewEx1 (after any sorting), -1 when nothing was picked.
    Public selected_index As Integer = -1
    ' Column 0 of the picked row: the course id, or "" for a document row of DisplayListView.
    Public selected_CourseID As String

    ''' <summary>
    ''' Lists frmForm1's course list (array_CourseID etc., filled by ButtonItem_RefDoc_Click): a row
    ''' per course, then a row per document of it with an empty id and the title in column 1. Both
    ''' carry the course index in Tag.
    ''' </summary>
    Public Sub DisplayListView()
        ListViewEx1.Items.Clear()
        For i As Integer = 0 To frmForm1.array_CourseID.Count - 1
            Dim startdate As String = ""
            If i < frmForm1.array_StartDate.Count Then startdate = CStr(frmForm1.array_StartDate(i))
            Dim lvi As New ListViewItem(New String() {CStr(frmForm1.array_CourseID(i)), CStr(frmForm1.array_CourseName(i)), "", "", startdate, ""})
            lvi.Tag = i
            ListViewEx1.Items.Add(lvi)
            If i < frmForm1.array_DocumentTitle.Count Then
                For Each title As String In CType(frmForm1.array_DocumentTitle(i), ArrayList)
                    Dim doc As New ListViewItem(New String() {"", title, "", "", "", ""})
                    doc.Tag = i
                    doc.ForeColor = Color.DimGray
                    ListViewEx1.Items.Add(doc)
                Next
            End If
        Next
        ListViewEx1.Columns(1).Width = ListViewEx1.Columns(1).Width + ListViewEx1.Columns(2).Width + ListViewEx1.Columns(3).Width + ListViewEx1.Columns(5).Width
        ListViewEx1.Columns(2).Width = 0
        ListViewEx1.Columns(3).Width = 0
        ListViewEx1.Columns(5).Width = 0
    End Sub

    Private Sub SelectRow()
        If ListViewEx1.SelectedItems.Count = 0 Then Return
        selected_index = ListViewEx1.SelectedItems(0).Index
        selected_CourseID = ListViewEx1.SelectedItems(0).Text
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub ListViewEx1_DoubleClick(sender As Object, e As EventArgs) Handles ListViewEx1.DoubleClick
        SelectRow()
    End Sub

    Private Sub ListViewEx1_KeyDown(sender As Object, e As KeyEventArgs) Handles ListViewEx1.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            SelectRow()
        ElseIf e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub FormServerList_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Some callers test SelectedItems rather than selected_CourseID, so a cancel clears both.
        If Me.DialogResult <> DialogResult.OK Then
            selected_index = -1
            selected_CourseID = Nothing
            ListViewEx1.SelectedItems.Clear()
        End If
    End Sub
End Class
