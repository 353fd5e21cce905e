''' <summary>
''' Dialog that lists course entries from parallel arrays filled by its caller and hands the chosen
''' entry back to the owning Form1. Each tab change rebuilds the list from entries whose category
''' matches the tab text and whose date range covers today, downloading a thumbnail for each.
''' Double-clicking copies that entry's fields into frmForm1 and closes with OK, while the button
''' closes with Cancel. frmForm1 and the arrays must be set before a tab change, because the handler
''' returns early without a form.
''' </summary>
Public Class DialogLesson
    Public frmForm1 As Form1
    Public st As IO.Stream
    ''' <summary>
    ''' The tbl_ arrays are parallel: one index selects one entry across all of them.
    ''' </summary>
    Public tbl_roomid() As String
    Public tbl_courseid() As String
    Public tbl_coursename() As String
    Public tbl_coursedate() As String
    Public tbl_coursedateend() As String
    Public tbl_category() As String
    Public tbl_cnt As Integer
    Public program_flag As Boolean

    Public Sub New()
        Common.setLocale()
        InitializeComponent()
    End Sub

    Private Sub ListViewEx1_DoubleClick(sender As Object, e As EventArgs) Handles ListViewEx1.DoubleClick
        If ListViewEx1.SelectedItems Is Nothing = False Then
            If ListViewEx1.SelectedItems.Count > 0 Then
                ' Tag holds the array index stored when the list was built, so it selects the
                ' entry directly.
                Dim id As Integer = ListViewEx1.SelectedItems.Item(0).Tag
                frmForm1.g_courseid = tbl_courseid(id)
                frmForm1.g_coursename = tbl_coursename(id)
                frmForm1.g_coursedate = tbl_coursedate(id)
                ' The room id is copied only for the two lesson viewer types.
                If frmForm1.g_viewertype = Form1.ViewerType.Lesson = True Or frmForm1.g_viewertype = Form1.ViewerType.Lesson_Easy = True Then
                    frmForm1.my_room = tbl_roomid(id)
                    frmForm1.g_coursedate = tbl_coursedate(id)
                End If
                DialogResult = DialogResult.OK
                Close()
            End If
        End If
    End Sub

    Private Sub ButtonX1_Click(sender As Object, e As EventArgs) Handles ButtonX1.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub SuperTabStrip1_SelectedTabChanged(sender As Object, e As EventArgs) Handles SuperTabStrip1.SelectedTabChanged
        If frmForm1 Is Nothing = True Then Return

        '代理クラスOBJ生成
        Dim wc As New System.Net.WebClient()
        If frmForm1.g_ProxySetting = False Then
            wc.Proxy = frmForm1.g_Proxy
        Else
            wc.Proxy = System.Net.WebRequest.DefaultWebProxy
        End If

        ' Clearing both together keeps each new item's image index in step with its image.
        ListViewEx1.Items.Clear()
        ImageList1.Images.Clear()

        ' The entries are at 1..tbl_cnt (index 0 stays unused); zero leaves the list empty.
        For cnt As Integer = 1 To tbl_cnt
            ' Dates compare as yyyy/MM/dd strings, so fixed-width ordering matches date order.
            ' Both ends are inclusive.
            If (SuperTabStrip1.SelectedTab.Text = tbl_category(cnt)) And (tbl_coursedate(cnt) <= Now.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)) And (tbl_coursedateend(cnt) >= Now.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)) Then
                'サムネイル画像取得
                Dim file_nm As String = ""
                ' For any other server type the address stays empty.
                If frmForm1.g_servertype = 2 Then
                    file_nm = frmForm1.server_URL & "/getImage.php?eventid=" & tbl_courseid(cnt)
                End If
                Dim img_st As IO.Stream = New IO.MemoryStream(wc.DownloadData(file_nm))
                ImageList1.Images.Add(System.Drawing.Image.FromStream(img_st))
                Dim item_new As ListViewItem
                item_new = New ListViewItem
                item_new.Text = tbl_coursename(cnt)
                ' Points at the thumbnail added just above.
                item_new.ImageIndex = ImageList1.Images.Count - 1
                item_new.Font = New Font(Me.Font.FontFamily, 10)
                item_new.Tag = cnt
                ListViewEx1.Items.Add(item_new)
            End If
        Next
    End Sub
End Class
