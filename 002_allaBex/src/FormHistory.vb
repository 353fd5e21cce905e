' Shows a response history kept as comma-separated Shift_JIS lines in history.log under the main
' form's g_ekitpath, one list row per line that has at least seven fields. Display_Data loads the
' file into rec_line and the list view, and stores each row's index in rec_line in the row's Tag.
' The two context-menu handlers use that index to set the seventh field to "1" or "0", then
' rewrite the whole file from rec_line. frmForm1 must be set before Display_Data or any handler
' runs.
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Metro

Public Class FormHistory
    Inherits DevComponents.DotNetBar.Metro.MetroForm

    ''' <summary>
    ''' Raw log lines indexed by row Tag; starts with 501 slots and grows as lines are read.
    ''' </summary>
    Dim rec_line(500) As String
    Dim rec_cnt As Integer
    Public frmForm1 As Form1

    Public Sub New()
        setLocale()
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()
    End Sub

    Public Sub Display_Data()
        ' Course viewer types keep the current title; every other type gets the response-history
        ' title.
        If (frmForm1.g_viewertype = Form1.ViewerType.Course) Or (frmForm1.g_viewertype = Form1.ViewerType.Course_Easy) Then
        Else
            Me.Text = My.Resources.Resources.TEXT_RESPONSE_HISTORY
        End If
        Me.ListViewEx1.Items.Clear()

        ' With no log file there is nothing to clear, so the button is disabled and the list stays
        ' empty.
        If Not IO.File.Exists(frmForm1.g_ekitpath & "history.log") Then
            ButtonX_Clear.Enabled = False
            Exit Sub
        End If
        ButtonX_Clear.Enabled = True
        rec_cnt = 0

        Dim sr As System.IO.StreamReader = New System.IO.StreamReader(frmForm1.g_ekitpath & "history.log", System.Text.Encoding.GetEncoding("shift_jis"))
        Try
        While (sr.Peek() >= 0)
            ' Grows the buffer to double the count when full, e.g. at rec_cnt 501 the upper bound
            ' becomes 1002.
            If rec_cnt > UBound(rec_line) Then
                ReDim Preserve rec_line(rec_cnt * 2)
            End If
            ' A line with fewer than seven fields is stored here but rec_cnt does not advance, so
            ' the next line overwrites it and a later rewrite leaves it out.
            rec_line(rec_cnt) = sr.ReadLine()
            Dim st As String() = rec_line(rec_cnt).Split(",")
            If st.Length >= 7 Then
                Dim SetData As New ListViewItem
                SetData.Text = st(0)
                SetData.Tag = rec_cnt

                Dim A As New System.Windows.Forms.ListViewItem.ListViewSubItem
                A.Text = st(1)

                SetData.SubItems.Add(A)

                Dim lstvw As New System.Windows.Forms.ListViewItem.ListViewSubItem
                lstvw.Text = st(2)

                SetData.SubItems.Add(lstvw)

                Dim lstvw1 As New System.Windows.Forms.ListViewItem.ListViewSubItem
                lstvw1.Text = st(3)
                SetData.SubItems.Add(lstvw1)

                Dim lstvw2 As New System.Windows.Forms.ListViewItem.ListViewSubItem
                ' The fifth column shows OK on green for "1", NG on red for "0", and stays blank
                ' for any other value.
                If st(6) = "1" Then
                    lstvw2.Text = My.Resources.TEXT_RESPONSE_OK
                    lstvw2.BackColor = Color.LightGreen
                End If
                If st(6) = "0" Then
                    lstvw2.Text = My.Resources.TEXT_RESPONSE_NG
                    lstvw2.BackColor = Color.Red
                End If
                SetData.SubItems.Add(lstvw2)

                ListViewEx1.Items.Add(SetData)
                rec_cnt = rec_cnt + 1
            End If
        End While
        Finally
        sr.Close()
        End Try
    End Sub

    Private Sub ButtonX_Clear_Click(sender As Object, e As EventArgs) Handles ButtonX_Clear.Click
        ' After a Yes, the log is deleted and the form closes instead of being refreshed.
        If MsgBox(My.Resources.MSG_CLEAR_TEXT, MsgBoxStyle.YesNo, frmForm1.oTitle) = MsgBoxResult.Yes Then

            IO.File.Delete(frmForm1.g_ekitpath & "history.log")

            Me.Close()
        End If
    End Sub

    Private Sub ToolStripMenuItem_1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem_1.Click
        If Not (ListViewEx1.SelectedItems Is Nothing) Then
            Dim rec_id As Integer
            rec_id = ListViewEx1.SelectedItems(0).Tag
            Dim st As String() = rec_line(rec_id).Split(",")
            ' SubItems(4) is the result column, after the row text and three added sub-items.
            ListViewEx1.SelectedItems(0).SubItems(4).Text = My.Resources.TEXT_RESPONSE_OK
            ListViewEx1.SelectedItems(0).SubItems(4).BackColor = Color.LightGreen
            ' Rebuilds the line from its first six fields plus "1", so any fields past the seventh
            ' are dropped.
            rec_line(rec_id) = st(0) & "," & st(1) & "," & st(2) & "," & st(3) & "," & st(4) & "," & st(5) & ",1"
            ' False overwrites the file, and the loop writes back all rec_cnt buffered lines in
            ' their original order.
            Dim sw As System.IO.StreamWriter = New System.IO.StreamWriter(frmForm1.g_ekitpath & "history.log", False, System.Text.Encoding.GetEncoding("shift_jis"))

            For ii = 0 To rec_cnt - 1
                sw.WriteLine(rec_line(ii))
            Next
            sw.Close()
        End If
    End Sub

    Private Sub ToolStripMenuItem_2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem_2.Click
        If Not (ListViewEx1.SelectedItems Is Nothing) Then

            Dim rec_id As Integer
            rec_id = ListViewEx1.SelectedItems(0).Tag
            Dim st As String() = rec_line(rec_id).Split(",")
            ListViewEx1.SelectedItems(0).SubItems(4).Text = My.Resources.TEXT_RESPONSE_NG
            ListViewEx1.SelectedItems(0).SubItems(4).BackColor = Color.Red
            ' Same rebuild as the OK handler, but the seventh field becomes "0".
            rec_line(rec_id) = st(0) & "," & st(1) & "," & st(2) & "," & st(3) & "," & st(4) & "," & st(5) & ",0"
            Dim sw As System.IO.StreamWriter = New System.IO.StreamWriter(frmForm1.g_ekitpath & "history.log", False, System.Text.Encoding.GetEncoding("shift_jis"))
            For ii = 0 To rec_cnt - 1
                sw.WriteLine(rec_line(ii))
            Next
            sw.Close()
        End If
    End Sub

    Private Sub ContextMenuStrip1_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        ' Cancelling when the list is empty or nothing is selected keeps the menu handlers from
        ' reading SelectedItems(0) with no selection.
        If ListViewEx1.Items.Count = 0 Then
            e.Cancel = True
        End If

        If ListViewEx1.SelectedItems Is Nothing Then
            e.Cancel = True
        End If

        If ListViewEx1.SelectedItems.Count = 0 Then
            e.Cancel = True
        End If

    End Sub
End Class
