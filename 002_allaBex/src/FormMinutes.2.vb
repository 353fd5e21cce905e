' Prepares the minutes form for one course event. setData first requests the room list from the
' server and stores it in the room tables. It then fills the header fields from frmForm1's course
' and login values and clears the member text, tree and entry count. Next it either builds one
' checked attendee checkbox per member row fetched from the server, or, when given an XML file
' name, leaves the loading to xmlRead. Last, it marks the document as unchanged.
Imports System.Xml.Serialization
Imports Xceed.Zip
Imports Xceed.FileSystem
Imports Xceed.Compression
Imports DevComponents.AdvTree
Imports DevComponents.DotNetBar.Controls
Imports System.Net
Partial Public Class FormMinutes
    Inherits DevComponents.DotNetBar.Metro.MetroForm

    ''' <summary>
    ''' setLocale runs before InitializeComponent, so whatever it sets is already in place while the
    ''' designer-built controls are created.
    ''' </summary>
    Sub New()

        ' 此為設計工具所需的呼叫。
        setLocale()
        InitializeComponent()

        ' 在 InitializeComponent() 呼叫之後加入任何初始設定
    End Sub
    ''' <summary>
    ''' Attendee checkboxes fill from index 0 upward; useritem_email holds, at the same index, the
    ''' member's third field, which is also shown as that checkbox's balloon text.
    ''' </summary>
    Public useritem(1000) As DevComponents.DotNetBar.Controls.CheckBoxX
    Public useritem_email(1000) As String

    ''' <summary>
    ''' Parallel per-entry arrays that share one index; setData resets their count, mdata_cnt, to
    ''' zero.
    ''' </summary>
    Public mdata_title(1000) As String
    Public mdata_text(1000) As String
    Public mdata_date(1000) As String
    Public mdata_auth(1000) As String
    Public mdata_type(1000) As String
    Public mdata_doc(1000) As String
    Public mdata_page(1000) As String
    Public mdata_level(1000) As Integer
    Public dlgNote As New DialogNote
    ''' <summary>
    ''' The room tables are 1-based: tbl_roomcnt is incremented before each store, so the first room
    ''' lands at index 1.
    ''' </summary>
    Dim tbl_roomid(100) As String
    Dim tbl_roomname(100) As String
    Dim tbl_roomcnt As Integer = 0

    Sub setData(ByVal xml_filename As String)
        Dim q As Integer

        Dim url As String

        Dim collection1 As System.Collections.Specialized.NameValueCollection
        Dim collection2 As System.Collections.Specialized.NameValueCollection
        Dim data As String
        Dim data2 As String
        Dim tks() As String
        Dim s As String

        Dim tbl_row() As String
        Dim tbl_val() As String


        ' The reply is LF-separated "id,name" rows, so "3,Room A" stores id "3" and name "Room A".
        ' Rows with fewer than two fields are skipped, and a WebException is ignored, so the form
        ' still fills without room names.
        url = frmForm1.server_URL + "/restroom.php"
        collection1 = New System.Collections.Specialized.NameValueCollection()
        collection1.Add("loginid", frmForm1.g_iesLoginID)
        collection1.Add("password", frmForm1.g_iesPassword)
        Try
            data = frmForm1.HTTPSend_PostData(url, collection1, -1)
            If Not data Is Nothing Then
                tbl_row = data.Split(Chr(10))
                For r As Integer = 0 To tbl_row.Length - 1
                    tbl_val = tbl_row(r).Split(",")
                    If tbl_val.Length >= 2 Then
                        tbl_roomcnt = tbl_roomcnt + 1
                        tbl_roomid(tbl_roomcnt) = tbl_val(0)
                        tbl_roomname(tbl_roomcnt) = tbl_val(1)
                    End If
                Next
            End If
        Catch ex As WebException
        End Try

        useritem_cnt = 0

        TextBoxX_Title.Text = frmForm1.g_coursename
        DateTimeInput_Start.Text = frmForm1.g_coursestart
        DateTimeInput_End.Text = frmForm1.g_courseend
        DateTimeInput_Date.Value = CDate(frmForm1.g_coursedate)
        TextBoxX_Name.Text = frmForm1.g_iesUserName

        ' If no id matches frmForm1.my_room, TextBoxX_Room keeps its current text.
        For q = 1 To tbl_roomcnt
            If tbl_roomid(q) = frmForm1.my_room Then
                TextBoxX_Room.Text = tbl_roomname(q)
                Exit For
            End If
        Next
        TextBoxX_member.Text = ""
        AdvTree1.Nodes.Clear()
        mdata_cnt = 0

        ' xx and yy are the position where the next attendee checkbox will be placed inside
        ' Panel1.
        xx = 2
        yy = 2

        ' An empty file name builds the attendee list from the server; any other name loads the
        ' saved form through xmlRead.
        If xml_filename = "" Then
            url = frmForm1.server_URL + "/resteventmember.php"
            collection2 = New System.Collections.Specialized.NameValueCollection()
            collection2.Add("loginid", frmForm1.g_iesLoginID)
            collection2.Add("password", frmForm1.g_iesPassword)
            collection2.Add("eventid", frmForm1.g_courseid)

            Try
                data2 = frmForm1.HTTPSend_PostData(url, collection2, -1)

                If Not data2 Is Nothing Then
                    tks = data2.Split(Chr(10))
                    xx = 2
                    yy = 2
                    ' Blank lines are skipped. In each remaining row, field 1 is the checkbox
                    ' label and field 2 is the email; field 0 is not read.
                    For i As Integer = 0 To tks.Length - 1
                        If tks(i) = "" Then
                            Continue For
                        End If
                        Trace.WriteLine("U=" + tks(i))
                        s = tks(i)
                        tbl_row = s.Split(",")

                        useritem(useritem_cnt) = New DevComponents.DotNetBar.Controls.CheckBoxX()
                        useritem(useritem_cnt).Parent = Panel1
                        useritem(useritem_cnt).Text = tbl_row(1)
                        useritem(useritem_cnt).AutoSize = True
                        useritem(useritem_cnt).Checked = True
                        BalloonTip1.SetBalloonText(useritem(useritem_cnt), tbl_row(2))
                        useritem_email(useritem_cnt) = tbl_row(2)

                        useritem(useritem_cnt).Left = xx
                        useritem(useritem_cnt).Top = yy
                        useritem(useritem_cnt).BackColor = Color.Transparent

                        Dim w As Integer
                        ' With dpiSaclae 1, Left 2 and Width 80, w is 112. If Panel1 is 100 wide,
                        ' the next box starts at (4, yy+22); the current box stays in place even
                        ' if it overflows.
                        w = CInt(useritem(useritem_cnt).Left + useritem(useritem_cnt).Width + 30 * frmForm1.dpiSaclae)
                        If w > Panel1.Width Then
                            xx = 4
                            yy = CInt(yy + 22 * frmForm1.dpiSaclae)
                        Else
                            xx = w
                        End If

                        Panel1.Controls.Add(useritem(useritem_cnt))
                        useritem_cnt = useritem_cnt + 1
                    Next
                End If

            Catch ex As WebException
                ' Unlike the room request, a failure here is shown to the user.
                MessageBox.Show(ex.Message)
            End Try
        Else
            useritem_cnt = 0

            xmlRead(xml_filename)
        End If

        Panel1.BackColor = Color.White


        TabControl1.SelectedTab = TabItem1

        ' The freshly loaded form counts as unmodified, and ButtonX_Copy starts disabled.
        DocumentChange = False
        ButtonX_Copy.Enabled = False
    End Sub
End Class
