Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.Security.Cryptography
Imports ZedGraph
Imports System.Web

Imports O2S.Components.PDF4NET
Imports O2S.Components.PDF4NET.PDFFile
Imports O2S.Components.PDF4NET.Graphics
Imports O2S.Components.PDF4NET.Graphics.Shapes
Imports O2S.Components.PDF4NET.Graphics.Fonts


Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    ''' <summary>
    ''' Handles three kinds of remote message that arrive already split into string fields: a poll
    ''' question, a poll answer, and a command to delete an annotation. Each handler first drops
    ''' messages meant for other clients. A message must carry a room field equal to my_room, and
    ''' its group field must be empty or equal to g_group. A question opens a modal FormQResponse
    ''' with up to six Base64-decoded choices and a countdown. Answers are tallied into the shared
    ''' response_select counters and per-user arrays and shown in a FormQGraph. Clear commands
    ''' remove one annotation from a document page, then resync annotation totals, the comment list
    ''' and the full-screen viewer.
    ''' </summary>
    Private Sub Process_Pooling(ByVal newForm As FormDocument, ByVal str_val() As String)
        Dim item_count As Integer = CInt(str_val(2))
        If item_count < 0 Then
            Exit Sub
        End If
        ' The room and group fields sit after the choices, so their position depends on
        ' item_count. For example, with 2 choices and 11 fields, the group is at index 10, and 2 +
        ' 8 >= 11 is false, so the message passes.
        If (str_val.Length >= 11 AndAlso item_count + 8 >= str_val.Length) OrElse (str_val.Length < 11 AndAlso item_count + 7 >= str_val.Length) Then
            Exit Sub
        End If
        If (str_val.Length >= 11) Then
            If str_val(CInt(str_val(2)) + 7) <> my_room Then
                Exit Sub
            End If
            ' An empty group field addresses every group in the room; otherwise only clients whose
            ' g_group matches continue.
            If ((str_val(CInt(str_val(2)) + 8) <> "")) And (str_val(CInt(str_val(2)) + 8) <> g_group) Then
                Exit Sub
            End If
        Else
            If str_val(CInt(str_val(2)) + 6) <> my_room Then
                Exit Sub
            End If
            If ((str_val(CInt(str_val(2)) + 7) <> "")) And (str_val(CInt(str_val(2)) + 7) <> g_group) Then
                Exit Sub
            End If
        End If

        LabelItem_Status.Text = My.Resources.STATUS_REMOTE_ACTION + str_val(0)

        Dim FormQ As New FormQResponse
        FormQ.frmForm1 = Me
        FormQ.ans_count = CInt(str_val(2))

        FormQ.Labelx_Question.Text = Common.DecodeBase64(str_val(1))

        FormQ.CheckBoxX1.Visible = False
        FormQ.CheckBoxX2.Visible = False
        FormQ.CheckBoxX4.Visible = False
        FormQ.CheckBoxX3.Visible = False
        FormQ.CheckBoxX6.Visible = False
        FormQ.CheckBoxX5.Visible = False

        ' str_val(3) is the time limit in seconds; timecount starts at zero so FormQResponse can
        ' count up toward it.
        FormQ.timelimit = CInt(str_val(3))
        FormQ.timecount = 0

        Dim time_minute As Integer = 0
        Dim time_second As Integer = 0
        ' Integer division splits the limit for display: 125 seconds gives 125 \ 60 = 2 and 125 -
        ' 120 = 5, shown as "2:05" because the format pads seconds to two digits.
        time_minute = CInt(str_val(3)) \ 60
        time_second = CInt(str_val(3)) - 60 * time_minute
        FormQ.LabelX_Timer.Text = CStr(time_minute) + ":" + String.Format("{0,2:00}", time_second)

        ' j2 walks the choice fields from index 4, one per visible checkbox, so after the blocks
        ' it points just past the last choice read.
        Dim j2 As Integer = 4
        If CInt(str_val(2)) > 0 Then
            FormQ.CheckBoxX1.Text = Common.DecodeBase64(str_val(j2))
            FormQ.CheckBoxX1.Visible = True
            j2 = j2 + 1
        End If
        If CInt(str_val(2)) > 1 Then
            FormQ.CheckBoxX2.Text = Common.DecodeBase64(str_val(j2))
            FormQ.CheckBoxX2.Visible = True
            j2 = j2 + 1
        End If
        If CInt(str_val(2)) > 2 Then
            FormQ.CheckBoxX3.Text = Common.DecodeBase64(str_val(j2))
            FormQ.CheckBoxX3.Visible = True
            j2 = j2 + 1
        End If
        If CInt(str_val(2)) > 3 Then
            FormQ.CheckBoxX4.Text = Common.DecodeBase64(str_val(j2))
            FormQ.CheckBoxX4.Visible = True
            j2 = j2 + 1
        End If
        If CInt(str_val(2)) > 4 Then
            FormQ.CheckBoxX5.Text = Common.DecodeBase64(str_val(j2))
            FormQ.CheckBoxX5.Visible = True
            j2 = j2 + 1
        End If
        If CInt(str_val(2)) > 5 Then
            FormQ.CheckBoxX6.Text = Common.DecodeBase64(str_val(j2))
            FormQ.CheckBoxX6.Visible = True
            j2 = j2 + 1
        End If

        ' The requester's IP is read one field beyond j2; with two choices j2 ends at 6, so the IP
        ' comes from index 7 and the response mode from index 8.
        FormQ.request_ip = str_val(j2 + 1)


        If str_val.Length > j2 + 1 Then
            FormQ.response_mode = str_val(j2 + 2)
        Else
            FormQ.response_mode = "0"
        End If

        ' Mode "1" switches every option to plain checkbox style so several answers can be ticked;
        ' any other mode leaves the designer style unchanged.
        If FormQ.response_mode = "1" Then
            FormQ.CheckBoxX1.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.CheckBox
            FormQ.CheckBoxX2.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.CheckBox
            FormQ.CheckBoxX3.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.CheckBox
            FormQ.CheckBoxX4.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.CheckBox
            FormQ.CheckBoxX5.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.CheckBox
            FormQ.CheckBoxX6.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.CheckBox
        End If

        ' ShowDialog blocks this handler until the question form closes.
        FormQ.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Processes one answer to a poll this client started. It adds the chosen option indexes to
    ''' response_select and records who answered and when, growing the storage arrays in blocks. An
    ''' empty selection field resets the tallies instead.
    ''' </summary>
    Private Sub Process_Pooling_Response(ByVal newForm As FormDocument, ByVal str_val() As String)
        Dim Screen_num As Integer, j As Integer

        If str_val.Length < 8 Then
            Exit Sub
        End If

        ' Only the client whose my_ipaddr matches field 5 (the asker) keeps the answer; everyone
        ' else ignores it.
        If str_val(5) <> my_ipaddr Then
            Exit Sub
        End If

        ' Nine-field messages carry room and group one slot later than shorter ones.
        If (str_val.Length = 9) Then
            If str_val(7) <> my_room Then
                Exit Sub
            End If
            If ((str_val(8) <> "")) And (str_val(8) <> g_group) Then
                Exit Sub
            End If
        Else
            If str_val(6) <> my_room Then
                Exit Sub
            End If
            If ((str_val(7) <> "")) And (str_val(7) <> g_group) Then
                Exit Sub
            End If
        End If

        LabelItem_Status.Text = My.Resources.STATUS_REMOTE_ACTION + str_val(0)
        ' Clamping to UBound keeps the reset loops below inside response_select however large the
        ' sender's count is.
        Dim item_count As Integer = Math.Min(CInt(str_val(1)), UBound(response_select))
        ' A brand-new graph also clears earlier counts. A graph recreated because QGraph_init_flag
        ' was 0 keeps the existing tallies.
        If QGraph Is Nothing Then
            QGraph = New FormQGraph
            QGraph.frmForm1 = Me
            QGraph.ListViewEx1.Items.Clear()
            response_count = 0
            For j = 1 To item_count
                response_select(j) = 0
            Next
            QGraph_init_flag = 1
        Else
            If QGraph_init_flag = 0 Then
                QGraph = New FormQGraph
                QGraph.frmForm1 = Me
                QGraph.ListViewEx1.Items.Clear()
                QGraph_init_flag = 1
            End If
        End If

        Dim array_str As String()

        ' Every index is validated before any counter changes, so a bad entry in a multi-select
        ' list discards the whole answer rather than part of it.
        If str_val(2).Length > 0 Then
            If QGraph_mode = "0" Then
                If Not IsResponseIndex(str_val(2)) Then
                    Exit Sub
                End If
            Else
                For Each selected As String In str_val(2).Split("|"c)
                    If Not IsResponseIndex(selected) Then
                        Exit Sub
                    End If
                Next
            End If
            ' Capacity grows by response_array_size at a time. For example, with a size of 50 and
            ' one block, the 51st answer raises the block count to 2 and extends all three arrays
            ' to upper bound 100.
            If response_count + 1 > response_array_size * response_array_count Then
                response_array_count = response_array_count + 1
                ReDim Preserve response_userselect(response_array_size * response_array_count)
                ReDim Preserve response_username(response_array_size * response_array_count)
                ReDim Preserve response_usertime(response_array_size * response_array_count)
            End If
            ' Mode "0" carries one index; other modes carry "|"-separated indexes, each bumping
            ' its own counter. Both branches store the raw selection text, decoded name and time
            ' at the new 1-based response_count.
            If QGraph_mode = "0" Then
                response_select(CInt(str_val(2))) = response_select(CInt(str_val(2))) + 1
                response_count = response_count + 1
                response_userselect(response_count) = str_val(2)
                response_username(response_count) = Common.DecodeBase64(str_val(3))
                response_usertime(response_count) = str_val(4)
            Else
                array_str = str_val(2).Split("|"c)
                For j = 0 To array_str.Length - 1
                    response_select(CInt(array_str(j))) = response_select(CInt(array_str(j))) + 1
                Next
                response_count = response_count + 1
                response_userselect(response_count) = str_val(2)
                response_username(response_count) = Common.DecodeBase64(str_val(3))
                response_usertime(response_count) = str_val(4)
            End If
        Else
            ' An empty selection is a reset: the count and the first item_count tallies return to
            ' zero.
            response_count = 0
            For j = 1 To item_count
                response_select(j) = 0
            Next
        End If

        ans_count = item_count
        ' The first answer shows the graph window; later ones only redraw it with the new count.
        If Not QGraph.Visible Then
            QGraph.Show(Me)
        Else
            QGraph.DisplayData(response_count)
        End If

        Screen_num = 0
        ' Centers the graph on the working area of AllScreens(0). A 1920-wide area with a 600-wide
        ' form gives Left = 0 + 960 - 300 = 660.
        QGraph.Left = CInt(System.Windows.Forms.Screen.AllScreens(Screen_num).WorkingArea.Left + System.Windows.Forms.Screen.AllScreens(Screen_num).WorkingArea.Width / 2 - QGraph.Width / 2)
        QGraph.Top = CInt(System.Windows.Forms.Screen.AllScreens(Screen_num).WorkingArea.Top + System.Windows.Forms.Screen.AllScreens(Screen_num).WorkingArea.Height / 2 - QGraph.Height / 2)
    End Sub

    ''' <summary>
    ''' True only for text that parses as an integer from 0 to UBound(response_select), so it is
    ''' safe to use as an index into the tally array.
    ''' </summary>
    Private Function IsResponseIndex(ByVal value As String) As Boolean
        Dim index As Integer
        Return Integer.TryParse(value, index) AndAlso index >= 0 AndAlso index <= UBound(response_select)
    End Function

    ''' <summary>
    ''' Deletes one annotation named by a remote command, either by its shared index id or by
    ''' matching type and rectangle, then refreshes the annotation counts and views.
    ''' </summary>
    Private Sub Process_Control_Clear(ByVal newForm As FormDocument, ByVal str_val() As String)
        Dim str_arr As String, i As Integer
        Dim node_page As O2S.Components.PDFView4NET.Annotations.PDFAnnotation
        Dim node As O2S.Components.PDFView4NET.Annotations.PDFAnnotation
        Dim rect As O2S.Components.PDFView4NET.PDFRectangle
        Dim x1 As Double, y1 As Double, x2 As Double, y2 As Double
        Dim sign As Integer

        If str_val(2) <> my_room Then
            Exit Sub
        End If
        If (str_val(3) <> "") And (str_val(3) <> g_group) Then
            Exit Sub
        End If

        LabelItem_Status.Text = My.Resources.STATUS_REMOTE_ACTION + str_val(0)

        str_arr = str_val(1)
        ' Fields of the Chr(1)-separated command are: admin name, annotation type, four rectangle
        ' coordinates, document key and page number. An optional ninth field holds an index id.
        Dim commandstr As String() = str_arr.Split(Chr(1))
        If commandstr.Length < 8 Then
            LabelItem_Status.Text = My.Resources.STATUS_REMOTE_INVALID + str_val(0)
            Exit Sub
        End If
        g_adminname = Common.DecodeBase64(commandstr(0))
        ' The document named in the command replaces the passed-in form; an unknown key rejects
        ' the command.
        newForm = change_ActiveDocuemnt(commandstr(6))
        If newForm Is Nothing Then
            LabelItem_Status.Text = My.Resources.STATUS_REMOTE_INVALID + str_val(0)
            Exit Sub
        End If

        newForm.PdfPageView1.PageNumber = CInt(commandstr(7))

        ' With an index id, ha_annotation_indexid maps it to the annotation's ID on the current
        ' page, and the mapping entry is dropped along with the annotation.
        If commandstr.Length > 8 Then
            If (newForm.ha_annotation_indexid.ContainsKey(commandstr(8))) Then
                node_page = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.FindByID(CStr(newForm.ha_annotation_indexid(commandstr(8))))
                newForm.ha_annotation_indexid.Remove(commandstr(8))
                newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.Remove(node_page)
            End If
        Else
            For i = 0 To newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.Count - 1
                node = newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations(i)
                rect = node.PDFRectangle
                x1 = CDbl(commandstr(2))
                y1 = CDbl(commandstr(3))
                x2 = CDbl(commandstr(4))
                y2 = CDbl(commandstr(5))
                If node.Type = CInt(commandstr(1)) Then
                    ' Both the annotation's rectangle and the command's coordinates pass through
                    ' ToRoundDown with 0, so they match only when the processed values agree on
                    ' all four corners.
                    If ToRoundDown(rect.LLX, 0) = ToRoundDown(x1, 0) And
                        ToRoundDown(rect.LLY, 0) = ToRoundDown(y1, 0) And
                        ToRoundDown(rect.URX, 0) = ToRoundDown(x2, 0) And
                        ToRoundDown(rect.URY, 0) = ToRoundDown(y2, 0) Then

                        newForm.PdfDocument1.Pages(newForm.PdfPageView1.PageNumber).Annotations.Remove(node)
                        removeIndexID(newForm, node.ID)
                        ' Stopping after the first match deletes a single annotation and avoids
                        ' indexing past the collection, which shrank while the loop bound was
                        ' fixed at the start.
                        Exit For
                    End If
                End If
            Next
        End If

        ' sign holds the page's count before save_AnnotationInfo. The running total then shifts by
        ' whatever that call changed: for example, 5 before and 4 after lowers the total by 1.
        sign = newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber)
        save_AnnotationInfo(newForm.PdfPageView1.PageNumber, newForm)
        newForm.all_annotation_total = newForm.all_annotation_total + (newForm.all_annotation_cnt(newForm.PdfPageView1.PageNumber) - sign)
        If Not frmCommentList Is Nothing Then
            ' The comment list is virtual, so its size must follow the new total or it would show
            ' stale or missing rows.
            frmCommentList.ListViewEx_Annotation.VirtualListSize = newForm.all_annotation_total
        End If

        ' A full-screen viewer that holds a document is moved to the same page and redrawn so it
        ' reflects the deletion.
        If Not full Is Nothing Then
            If Not full.newForm Is Nothing Then
                full.PdfPageView1.PageNumber = newForm.PdfPageView1.PageNumber
                full.PdfPageView1.Refresh()
            End If
        End If
    End Sub

End Class
