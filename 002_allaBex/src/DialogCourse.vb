' A dialog that lists courses held in parallel arrays as a tree and returns the one the user picks
' to frmForm1. The caller fills the tbl_ arrays, tbl_cnt and frmForm1 before showing it. Changing
' the room combo or the start date rebuilds the tree: it filters by room and earliest date, then
' groups each course under a past, today or upcoming header. Selecting a course row shows its
' details in a tooltip. Double-click, Enter or ButtonX2 copies that course into frmForm1's fields
' and closes with OK.
Imports DevComponents.AdvTree
Imports DevComponents.Editors.DateTimeAdv
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls

Public Class DialogCourse
    ''' <summary>
    ''' Must be set before the dialog loads, because Load reads its scale and every selection path
    ''' writes the chosen course into it.
    ''' </summary>
    Public frmForm1 As Form1
    Public st As System.IO.Stream

    ''' <summary>
    ''' Parallel arrays: element i of each one describes the same course. The loops read indices 1
    ''' through tbl_cnt, so index 0 is never listed and each array needs at least tbl_cnt + 1
    ''' elements.
    ''' </summary>
    Public tbl_roomid() As String
    Public tbl_courseid() As String
    Public tbl_coursename() As String
    Public tbl_coursedate() As String
    Public tbl_coursestart() As String
    Public tbl_courseend() As String
    Public tbl_provider() As String
    Public tbl_description() As String
    Public tbl_roomname() As String
    Public tbl_member() As String
    ''' <summary>
    ''' Number of courses in the arrays. With zero, the loops do nothing and the tree stays empty
    ''' after a rebuild.
    ''' </summary>
    Public tbl_cnt As Integer
    ''' <summary>
    ''' While True, the date TextChanged handler returns without rebuilding. This lets code set the
    ''' date control without a rebuild running for each change.
    ''' </summary>
    Public program_flag As Boolean

    Public Sub New()
        Common.setLocale()
        ' 設計工具需要此為呼叫。
        Me.InitializeComponent()

        ' 在 InitializeComponent() 呼叫之後加入任何建構函式程式碼。

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonX1.Click
        ' The selection handler shows this tooltip on AdvTree1 for up to five seconds. Hiding it
        ' first stops it staying on screen after the dialog closes.
        ToolTip1.Hide(AdvTree1)
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds the tree for the chosen room. With no combo selection it returns at once and keeps
    ''' the current tree.
    ''' </summary>
    Private Sub ComboBoxEx_Room_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxEx_Room.SelectedIndexChanged
        If ComboBoxEx_Room.SelectedItem Is Nothing Then
            Return
        End If
        ' The item's Tag holds a room id that is compared with tbl_roomid. An empty tag means
        ' every room is shown.
        Dim room As String = CType(ComboBoxEx_Room.SelectedItem, ComboBoxItem).Tag
        Dim day As String = ""
        Dim node_pastday As Node
        Dim node_today As Node
        Dim node_weekday As Node

        ' An empty date field means no lower date bound, so past courses stay in the list.
        If Not DateTimeInput_Start.Text = "" Then
            ' Dates are compared as strings. That orders them correctly only because year, month
            ' and day have fixed widths here, e.g. "2024/03/09" < "2024/03/10". Stored course
            ' dates must use the same format, "/" whatever the culture.
            day = DateTimeInput_Start.Value.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)
        End If

        ' Headers are recreated on each rebuild, so no course rows are left over from an earlier
        ' filter.
        AdvTree1.Nodes.Clear()

        ' Header rows carry two empty cells to line up with the course rows' name and time
        ' columns. They get no Tag, so the selection handlers ignore them.
        node_pastday = New Node()
        node_pastday.Style = ElementStyle2
        node_pastday.Text = My.Resources.TEXT_PASTDAY
        node_pastday.Cells.Add(New Cell(""))
        node_pastday.Cells.Add(New Cell(""))

        node_today = New Node()
        node_today.Style = ElementStyle2
        node_today.Text = My.Resources.TEXT_TODAY
        node_today.Cells.Add(New Cell(""))
        node_today.Cells.Add(New Cell(""))

        node_weekday = New Node()
        node_weekday.Style = ElementStyle2
        node_weekday.Text = My.Resources.TEXT_WEEKDAY
        node_weekday.Cells.Add(New Cell(""))
        node_weekday.Cells.Add(New Cell(""))
        ' The room test decides inclusion first, and the date test can only remove a course. For
        ' example, with room "" and day "2024/05/02", a course on "2024/05/01" is dropped and one
        ' on "2024/05/02" is kept.
        For i As Integer = 1 To tbl_cnt
            Dim fadd As Boolean = False
            If room = "" Then
                fadd = True
            ElseIf tbl_roomid(i) = room Then
                fadd = True
            End If
            If day <> "" Then
                If tbl_coursedate(i) < day Then
                    fadd = False
                End If
            End If
            If fadd = True Then
                Dim course_node As Node
                Dim [cdate] As Date

                course_node = New Node()
                course_node.Style = ElementStyle1
                course_node.Text = tbl_courseid(i)
                ' The array index stored in Tag is how the selection handlers find the course's
                ' data again. Only course rows have a Tag.
                course_node.Tag = i
                course_node.Cells.Add(New Cell(tbl_coursename(i)))
                ' Date.Parse uses the current culture and throws if the stored date string cannot
                ' be parsed. The parsed value is used only for the short display form.
                [cdate] = Date.Parse(tbl_coursedate(i))
                course_node.Cells.Add(New Cell([cdate].ToShortDateString & " " & tbl_coursestart(i) & My.Resources.TEXT_FROM & tbl_courseend(i)))
                ' The three comparisons with today's date are exclusive, so each course lands
                ' under exactly one header. A header joins the tree only when its first course
                ' arrives, so empty groups never appear.
                If tbl_coursedate(i) < Now().ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture) Then
                    node_pastday.Nodes.Add(course_node)
                    node_pastday.ExpandAll()
                    If AdvTree1.Nodes.Contains(node_pastday) = False Then
                        AdvTree1.Nodes.Add(node_pastday)
                    End If
                End If

                If tbl_coursedate(i) = Now().ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture) Then
                    node_today.Nodes.Add(course_node)
                    node_today.ExpandAll()
                    If AdvTree1.Nodes.Contains(node_today) = False Then
                        AdvTree1.Nodes.Add(node_today)
                    End If
                End If

                If tbl_coursedate(i) > Now().ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture) Then
                    node_weekday.Nodes.Add(course_node)
                    node_weekday.ExpandAll()
                    If AdvTree1.Nodes.Contains(node_weekday) = False Then
                        AdvTree1.Nodes.Add(node_weekday)
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' The same rebuild as the room handler, except that an unselected room counts as all rooms.
    ''' Any change to the filter or grouping must be made in both handlers to keep them consistent.
    ''' </summary>
    Private Sub DateTimeInput_Start_TextChanged(sender As Object, e As EventArgs) Handles DateTimeInput_Start.TextChanged
        If program_flag = True Then
            Return
        End If
        Dim room As String = ""
        If ComboBoxEx_Room.SelectedItem IsNot Nothing Then
            room = CType(ComboBoxEx_Room.SelectedItem, ComboBoxItem).Tag
        End If

        Dim day As String = ""
        Dim node_pastday As Node
        Dim node_today As Node
        Dim node_weekday As Node

        If Not DateTimeInput_Start.Text = "" Then
            day = DateTimeInput_Start.Value.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)
        End If

        AdvTree1.Nodes.Clear()

        node_pastday = New Node()
        node_pastday.Style = ElementStyle2
        node_pastday.Text = My.Resources.TEXT_PASTDAY
        node_pastday.Cells.Add(New Cell(""))
        node_pastday.Cells.Add(New Cell(""))

        node_today = New Node()
        node_today.Style = ElementStyle2
        node_today.Text = My.Resources.TEXT_TODAY
        node_today.Cells.Add(New Cell(""))
        node_today.Cells.Add(New Cell(""))

        node_weekday = New Node()
        node_weekday.Style = ElementStyle2
        node_weekday.Text = My.Resources.TEXT_WEEKDAY
        node_weekday.Cells.Add(New Cell(""))
        node_weekday.Cells.Add(New Cell(""))
        For i As Integer = 1 To tbl_cnt
            Dim fadd As Boolean = False
            If room = "" Then
                fadd = True
            ElseIf tbl_roomid(i) = room Then
                fadd = True
            End If
            If day <> "" Then
                If tbl_coursedate(i) < day Then
                    fadd = False
                End If
            End If
            If fadd = True Then
                Dim course_node As Node
                Dim [cdate] As Date

                course_node = New Node()
                course_node.Style = ElementStyle1
                course_node.Text = tbl_courseid(i)
                course_node.Tag = i
                course_node.Cells.Add(New Cell(tbl_coursename(i)))
                [cdate] = Date.Parse(tbl_coursedate(i))
                course_node.Cells.Add(New Cell([cdate].ToShortDateString & " " & tbl_coursestart(i) & My.Resources.TEXT_FROM & tbl_courseend(i)))
                If tbl_coursedate(i) < Now().ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture) Then
                    node_pastday.Nodes.Add(course_node)
                    node_pastday.ExpandAll()
                    If AdvTree1.Nodes.Contains(node_pastday) = False Then
                        AdvTree1.Nodes.Add(node_pastday)
                    End If
                End If

                If tbl_coursedate(i) = Now().ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture) Then
                    node_today.Nodes.Add(course_node)
                    node_today.ExpandAll()
                    If AdvTree1.Nodes.Contains(node_today) = False Then
                        AdvTree1.Nodes.Add(node_today)
                    End If
                End If

                If tbl_coursedate(i) > Now().ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture) Then
                    node_weekday.Nodes.Add(course_node)
                    node_weekday.ExpandAll()
                    If AdvTree1.Nodes.Contains(node_weekday) = False Then
                        AdvTree1.Nodes.Add(node_weekday)
                    End If
                End If
            End If
        Next
    End Sub

    Private Sub ButtonX2_Click(sender As Object, e As EventArgs)
        DateTimeInput_Start.SelectPreviousInputField()
    End Sub

    ''' <summary>
    ''' Double-click on a course row picks it. Header rows have no Tag and are ignored.
    ''' </summary>
    Private Sub AdvTree1_DoubleClick(sender As Object, e As EventArgs) Handles AdvTree1.DoubleClick
        Dim n As Node
        Dim i As Integer

        n = AdvTree1.SelectedNode
        If n Is Nothing Then
            Return
        End If
        If n.Tag Is Nothing Then
            Return
        End If
        ToolTip1.Hide(AdvTree1)
        ' Tag holds the Integer index stored when the row was built.
        i = CType(n.Tag, Integer)
        frmForm1.g_courseid = tbl_courseid(i)
        frmForm1.g_coursename = tbl_coursename(i)
        frmForm1.g_coursedate = tbl_coursedate(i)
        frmForm1.g_coursestart = tbl_coursestart(i)
        frmForm1.g_courseend = tbl_courseend(i)
        ' Room and provider are copied only for the three meeting viewer types. For other types,
        ' frmForm1 keeps whatever values it had before.
        If frmForm1.g_viewertype = Form1.ViewerType.Meeting Or frmForm1.g_viewertype = Form1.ViewerType.Meeting_Easy Or frmForm1.g_viewertype = Form1.ViewerType.Meeting_SuperEasy Then
            frmForm1.my_room = tbl_roomid(i)
            frmForm1.g_provider = tbl_provider(i)
        End If
        ' OK tells the caller that frmForm1's course fields now hold the selection. Cancel leaves
        ' those fields untouched.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Enter on the tree picks the selected course, the same way a double-click does.
    ''' </summary>
    Private Sub AdvTree1_KeyUp(sender As Object, e As KeyEventArgs) Handles AdvTree1.KeyUp
        Dim n As Node
        Dim i As Integer

        If e.KeyCode <> Keys.Enter Then
            Return
        End If
        n = AdvTree1.SelectedNode
        If n Is Nothing Then
            Return
        End If
        If n.Tag Is Nothing Then
            Return
        End If
        ToolTip1.Hide(AdvTree1)
        i = CType(n.Tag, Integer)
        frmForm1.g_courseid = tbl_courseid(i)
        frmForm1.g_coursename = tbl_coursename(i)
        frmForm1.g_coursedate = tbl_coursedate(i)
        frmForm1.g_coursestart = tbl_coursestart(i)
        frmForm1.g_courseend = tbl_courseend(i)
        If frmForm1.g_viewertype = Form1.ViewerType.Meeting Or frmForm1.g_viewertype = Form1.ViewerType.Meeting_Easy Or frmForm1.g_viewertype = Form1.ViewerType.Meeting_SuperEasy Then
            frmForm1.my_room = tbl_roomid(i)
            frmForm1.g_provider = tbl_provider(i)
        End If
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Keeps ButtonX2 usable only while a course row is selected, so the button never acts on a
    ''' header or on nothing.
    ''' </summary>
    Private Sub AdvTree1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles AdvTree1.SelectedIndexChanged
        Dim n As Node
        Dim i As Integer

        n = AdvTree1.SelectedNode
        If n Is Nothing Then
            ButtonX2.Enabled = False
            Return
        End If
        If n.Tag Is Nothing Then
            ButtonX2.Enabled = False
            Return
        End If
        ButtonX2.Enabled = True
        i = CType(n.Tag, Integer)
        Dim msg As String
        Dim rec As Rectangle
        rec = n.Bounds
        msg = ""
        ' Builds tab-aligned label and value lines. These show fields the tree has no column for,
        ' such as description, place and attendees.
        msg += "#:" & vbTab & tbl_courseid(i) & vbCrLf
        msg += My.Resources.HEAD_TITILE & ":" & vbTab & tbl_coursename(i) & vbCrLf
        msg += My.Resources.TEXT_DESCRIPTION & ":" & vbTab & tbl_description(i) & vbCrLf
        msg += My.Resources.TEXT_PLACE & ":" & vbTab & tbl_roomname(i) & vbCrLf
        msg += My.Resources.TEXT_DATETIME & ":" & vbTab & tbl_coursedate(i) & " " & tbl_coursestart(i) & My.Resources.TEXT_FROM & tbl_courseend(i) & vbCrLf
        msg += My.Resources.TEXT_ATTENDEE & ":" & vbTab & tbl_member(i) & vbCrLf
        ' The tooltip is placed 170 by 40 pixels from the node's top-left corner and hides itself
        ' after 5000 ms.
        ToolTip1.Show(msg, AdvTree1, New Point(rec.Left + 170, rec.Top + 40), 5000)
    End Sub

    ''' <summary>
    ''' The select button uses the same copy-and-close steps as double-click and Enter.
    ''' </summary>
    Private Sub ButtonX2_Click1(sender As Object, e As EventArgs) Handles ButtonX2.Click
        Dim n As Node
        Dim i As Integer

        n = AdvTree1.SelectedNode
        If n Is Nothing Then
            Return
        End If
        If n.Tag Is Nothing Then
            Return
        End If
        ToolTip1.Hide(AdvTree1)
        i = CType(n.Tag, Integer)
        frmForm1.g_courseid = tbl_courseid(i)
        frmForm1.g_coursename = tbl_coursename(i)
        frmForm1.g_coursedate = tbl_coursedate(i)
        frmForm1.g_coursestart = tbl_coursestart(i)
        frmForm1.g_courseend = tbl_courseend(i)
        If frmForm1.g_viewertype = Form1.ViewerType.Meeting Or frmForm1.g_viewertype = Form1.ViewerType.Meeting_Easy Or frmForm1.g_viewertype = Form1.ViewerType.Meeting_SuperEasy Then
            frmForm1.my_room = tbl_roomid(i)
            frmForm1.g_provider = tbl_provider(i)
        End If
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub ButtonX_Cal_Click(sender As Object, e As EventArgs) Handles ButtonX_Cal.Click
        ' Opens the date control's popup calendar.
        DateTimeInput_Start.IsPopupCalendarOpen = True
    End Sub

    Private Sub DialogCourse_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' At a dpiSaclae of exactly 1.5, the popup calendar's day cells are enlarged to 75 by 48.
        ' Any other value leaves the designer size.
        If frmForm1.dpiSaclae = 1.5 Then
            Me.DateTimeInput_Start.MonthCalendar.DaySize = New System.Drawing.Size(75, 48)
        End If
    End Sub
End Class
