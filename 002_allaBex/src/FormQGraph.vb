' Shows the results of one quiz question as a pie or bar chart, lists each respondent's answer,
' and can export both to a CSV file. All data comes from the Form1 instance in frmForm1: question
' text, choice texts, per-choice counts, and per-respondent arrays indexed from 1. Load hides the
' chart and the list. Shown then calls DisplayData once per respondent; each call rebuilds the
' chart and appends one list row. Closing the form without having saved opens the save dialog
' first, and FormClosed then resets a flag on Form1.
Imports System.Text
Imports System.IO
Imports ZedGraph
Imports DevComponents.DotNetBar.Rendering
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports DevComponents.DotNetBar.Metro
Public Class FormQGraph
    Inherits MetroForm
    ''' <summary>
    ''' Must be assigned before the form loads, because Load, Shown, DisplayData and both close
    ''' handlers read from it.
    ''' </summary>
    Public frmForm1 As Form1
    ''' <summary>
    ''' Declared with upper bound 6, so each array has seven slots, but only slots 0 to 5 are
    ''' filled, one per choice.
    ''' </summary>
    Dim segment(6) As PieItem
    Dim bar_segment(6) As BarItem
    ''' <summary>
    ''' Set False on load and True at the end of each chart build.
    ''' </summary>
    Dim loadGraph As Boolean

    Public limittime As Date
    Public limitime_flag As Boolean
    ''' <summary>
    ''' Becomes True only after a CSV file has been fully written; FormClosing reads it to decide
    ''' whether to offer a save.
    ''' </summary>
    Dim save_flag As Boolean

    ''' <summary>
    ''' The locale is set before InitializeComponent so that resource text loaded by the designer
    ''' code follows it.
    ''' </summary>
    Public Sub New()

        '將地區設定於資源檔
        Common.setLocale()

        ' 此為設計工具所需的呼叫。
        InitializeComponent()

    End Sub

    Private Sub ButtonX1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX1.Click
        Me.Close()
    End Sub

    Private Sub FormQGraph_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' FormClosed runs after FormClosing, so any save dialog has already finished when Form1's
        ' flag is cleared.
        frmForm1.QGraph_init_flag = 0
    End Sub

    Private Sub FormQGraph_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Cancelling the dialog here does not stop the close, because e.Cancel is never set.
        ' Passing Nothing for e works because ButtonX2_Click does not read it.
        If save_flag = False Then
            ButtonX2_Click(ButtonX2, Nothing)

        End If
    End Sub

    Private Sub FormQGraph_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' ZedGraphControl makes its window in its constructor, before this form has one; under Mono that window stays
        ' outside the form (never shown) until the control is added again.
        Controls.Remove(ZedGraphControl1)
        Controls.Add(ZedGraphControl1)
        ZedGraphControl1.Visible = False
        ' The comparison is exact. At 150% scaling the chart is moved below the question label,
        ' and each of the four columns is widened by 1.5, so a 100 px column becomes 150 px.
        If frmForm1.dpiSaclae = 1.5 Then
            ZedGraphControl1.Top = LabelX_Question.Top + LabelX_Question.Height

            ColumnHeader1.Width = ColumnHeader1.Width * 1.5
            ColumnHeader2.Width = ColumnHeader2.Width * 1.5
            ColumnHeader3.Width = ColumnHeader3.Width * 1.5
            ColumnHeader4.Width = ColumnHeader4.Width * 1.5

        End If

        ' The list and the completed-by label stay blank until Shown fills them; with zero
        ' responses they are never shown.
        ListViewEx1.Visible = False
        LabelX1.Text = ""
        loadGraph = False
        save_flag = False
    End Sub


    Private Sub FormQGraph_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        Cursor = Cursors.WaitCursor

        ' Respondents are numbered from 1. A response_count of 0 skips the loop, so no chart is
        ' built and the chart stays hidden.
        For i = 1 To frmForm1.response_count
            DisplayData(i)
        Next
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Called once per respondent, it redraws the whole chart from Form1's aggregate counts each
    ''' time, so every call draws the same chart. It then appends the row for respondent idx.
    ''' </summary>
    Sub DisplayData(ByVal idx As Integer)
        LabelX1.Text = My.Resources.TEXT_COMPLETEDBY & ":" & CStr(frmForm1.response_count) & My.Resources.TEXT_PEPOLE
        LabelX_Question.Text = frmForm1.QGraph_question

        If frmForm1.QGraph_mode = "0" Then
            CreateGraph(ZedGraphControl1)
        Else
            CreateGraphBar(ZedGraphControl1)
        End If


        ' When called from Shown's loop, idx is at least 1, so this test always passes there.
        If frmForm1.response_count > 0 Then
            ZedGraphControl1.Visible = True

            Dim onerr As String = ""
            ' A selection of "0" means no answer was given in time, and the fourth column gets the
            ' overtime text.
            If frmForm1.response_userselect(idx) = "0" Then
                onerr = My.Resources.TEXT_OVERTIME
            End If
            Dim res_no As String = frmForm1.response_userselect(idx)
            ' In pie mode the stored selection is an index into QGraph_select, so "2" is shown as
            ' QGraph_select(2). In bar mode the raw value is shown. Integer.Parse throws if the
            ' value is not numeric.
            If frmForm1.QGraph_mode = "0" Then

                res_no = frmForm1.QGraph_select(Integer.Parse(frmForm1.response_userselect(idx)))
            End If

            Dim row As ListViewItem
            Dim aryTextOrder() As String


            If frmForm1.g_nonename Then
                ' The column order is name, answer, time, overtime mark. ButtonX2_Click reads the
                ' columns back by these positions.
                aryTextOrder = New String() {"*", res_no, frmForm1.response_usertime(idx), onerr}

            Else
                aryTextOrder = New String() {frmForm1.response_username(idx), res_no, frmForm1.response_usertime(idx), onerr}
            End If
            row = New ListViewItem(aryTextOrder)
            ' Rows alternate by the parity of idx: even rows get orange and light-blue colours,
            ' odd rows are white throughout.
            If idx Mod 2 = 0 Then
                row.BackColor = Color.Orange
                row.SubItems(0).BackColor = Color.LightBlue
                row.SubItems(1).BackColor = Color.LightBlue
                row.SubItems(2).BackColor = Color.LightBlue
                row.SubItems(3).BackColor = Color.LightBlue

            Else
                row.BackColor = Color.White
                row.SubItems(0).BackColor = Color.White
                row.SubItems(1).BackColor = Color.White
                row.SubItems(2).BackColor = Color.White
                row.SubItems(3).BackColor = Color.White

            End If
            ListViewEx1.Items.Add(row)
            ListViewEx1.Visible = True
            ListViewEx1.SelectedItems.Clear()
        End If
    End Sub
    ''' <summary>
    ''' Clearing CurveList and GraphObjList first keeps repeated calls from stacking duplicate
    ''' slices. At most six choices are drawn; an ans_count above 6 adds nothing more.
    ''' </summary>
    Private Sub CreateGraph(ByVal zgc As ZedGraphControl)

        Dim myPane As GraphPane = zgc.GraphPane
        myPane.CurveList.Clear()
        myPane.GraphObjList.Clear()

        ' Disable the Border
        myPane.Border.IsVisible = False

        ' Set the Title
        myPane.Title.Text = My.Resources.TEXT_RESULT_GRAPH
        myPane.Title.FontSpec.Size = 25
        myPane.Fill = New Fill(Color.FromArgb(247, 251, 255), Color.FromArgb(247, 251, 255), 45.0F)

        myPane.Chart.Fill.Type = FillType.None
        myPane.Legend.FontSpec.Size = 20


        ' A single FontSpec instance is shared by every slice label, so changing it affects all of
        ' them.
        Dim fs As New FontSpec
        fs.Size = 20
        fs.Border.Width = 0.0F
        fs.Border.IsVisible = False

        ' Example: with ans_count 3 and counts 2, 1, 1, three slices are added. Each is labelled
        ' with its name, count and percent, so the first shows 50%.
        If frmForm1.ans_count > 0 Then
            segment(0) = myPane.AddPieSlice(frmForm1.response_select(1), Color.Green, Color.Green, 0.0F, 0, "1:" & frmForm1.QGraph_select(1))
            segment(0).Label.FontSpec = fs
            segment(0).LabelDetail.FontSpec = fs
            segment(0).LabelType = PieLabelType.Name_Value_Percent
            segment(0).LabelDetail.Text = frmForm1.QGraph_select(1)

        End If
        If frmForm1.ans_count > 1 Then
            segment(1) = myPane.AddPieSlice(frmForm1.response_select(2), Color.Red, Color.Red, 0.0F, 0, "2:" & frmForm1.QGraph_select(2))
            segment(1).Label.FontSpec = fs
            segment(1).LabelDetail.FontSpec = fs
            segment(1).LabelType = PieLabelType.Name_Value_Percent
            segment(1).LabelDetail.Text = frmForm1.QGraph_select(2)

        End If
        If frmForm1.ans_count > 2 Then
            segment(2) = myPane.AddPieSlice(frmForm1.response_select(3), Color.Blue, Color.Blue, 0.0F, 0, "3:" & frmForm1.QGraph_select(3))
            segment(2).Label.FontSpec = fs
            segment(2).LabelDetail.FontSpec = fs
            segment(2).LabelType = PieLabelType.Name_Value_Percent
            segment(2).LabelDetail.Text = frmForm1.QGraph_select(3)

        End If
        If frmForm1.ans_count > 3 Then
            segment(3) = myPane.AddPieSlice(frmForm1.response_select(4), Color.Yellow, Color.Yellow, 0.0F, 0, "4:" & frmForm1.QGraph_select(4))
            segment(3).Label.FontSpec = fs
            segment(3).LabelDetail.FontSpec = fs
            segment(3).LabelType = PieLabelType.Name_Value_Percent
            segment(3).LabelDetail.Text = frmForm1.QGraph_select(4)

        End If

        If frmForm1.ans_count > 4 Then
            segment(4) = myPane.AddPieSlice(frmForm1.response_select(5), Color.Purple, Color.Purple, 0.0F, 0, "5:" & frmForm1.QGraph_select(5))
            segment(4).Label.FontSpec = fs
            segment(4).LabelDetail.FontSpec = fs
            segment(4).LabelType = PieLabelType.Name_Value_Percent
            segment(4).LabelDetail.Text = frmForm1.QGraph_select(5)

        End If

        If frmForm1.ans_count > 5 Then
            segment(5) = myPane.AddPieSlice(frmForm1.response_select(6), Color.Orange, Color.Orange, 0.0F, 0, "6:" & frmForm1.QGraph_select(6))
            segment(5).Label.FontSpec = fs
            segment(5).LabelDetail.FontSpec = fs
            segment(5).LabelType = PieLabelType.Name_Value_Percent
            segment(5).LabelDetail.Text = frmForm1.QGraph_select(6)

        End If

        ' Calculate the Axis Scale Ranges
        zgc.AxisChange()
        zgc.Invalidate()
        loadGraph = True

    End Sub

    'visible barItem
    Private Sub CreateGraphBar(ByVal zgc As ZedGraphControl)

        Dim myPane As GraphPane = zgc.GraphPane
        myPane.CurveList.Clear()
        myPane.GraphObjList.Clear()

        ' Disable the Border
        myPane.Border.IsVisible = False

        ' Set the Title
        myPane.Title.Text = My.Resources.TEXT_RESULT_GRAPH
        myPane.Title.FontSpec.Size = 25
        myPane.Fill = New Fill(Color.FromArgb(247, 251, 255), Color.FromArgb(247, 251, 255), 45.0F)

        myPane.Chart.Fill.Type = FillType.None
        myPane.Legend.FontSpec.Size = 20

        myPane.XAxis.MajorGrid.IsVisible = False

        myPane.XAxis.Scale.Min = 0
        ' The X axis is fixed at 0 to 7, so the bars sit at x = 1 to 6 with room on each side.
        ' More than six choices would also need a larger Max.
        myPane.XAxis.Scale.Max = 7
        myPane.YAxis.Scale.Min = 0
        ' The Y range starts at 0, and its maximum is recomputed by AxisChange so the tallest bar
        ' fits.
        myPane.YAxis.Scale.MaxAuto = True
        myPane.XAxis.Title.IsVisible = False
        myPane.YAxis.Title.IsVisible = False

        Dim fs As New FontSpec
        fs.Size = 20
        fs.Border.Width = 0.0F
        fs.Border.IsVisible = False

        If frmForm1.ans_count > 0 Then
            Dim list1 As New PointPairList
            list1.Add(1, frmForm1.response_select(1))

            bar_segment(0) = myPane.AddBar("1:" & frmForm1.QGraph_select(1), list1, Color.Green)
            bar_segment(0).Label.FontSpec = fs


        End If
        If frmForm1.ans_count > 1 Then
            Dim list2 As New PointPairList
            list2.Add(2, frmForm1.response_select(2))

            bar_segment(1) = myPane.AddBar("2:" & frmForm1.QGraph_select(2), list2, Color.Red)
            bar_segment(1).Label.FontSpec = fs

        End If
        If frmForm1.ans_count > 2 Then
            Dim list3 As New PointPairList
            list3.Add(3, frmForm1.response_select(3))

            bar_segment(2) = myPane.AddBar("3:" & frmForm1.QGraph_select(3), list3, Color.Blue)
            bar_segment(2).Label.FontSpec = fs

        End If
        If frmForm1.ans_count > 3 Then
            Dim list4 As New PointPairList
            list4.Add(4, frmForm1.response_select(4))

            bar_segment(3) = myPane.AddBar("4:" & frmForm1.QGraph_select(4), list4, Color.Yellow)
            bar_segment(3).Label.FontSpec = fs

        End If

        If frmForm1.ans_count > 4 Then
            Dim list5 As New PointPairList
            list5.Add(5, frmForm1.response_select(5))

            bar_segment(4) = myPane.AddBar("5:" & frmForm1.QGraph_select(5), list5, Color.Purple)
            bar_segment(4).Label.FontSpec = fs

        End If

        If frmForm1.ans_count > 5 Then
            Dim list6 As New PointPairList
            list6.Add(6, frmForm1.response_select(6))

            bar_segment(5) = myPane.AddBar("6:" & frmForm1.QGraph_select(6), list6, Color.Orange)
            bar_segment(5).Label.FontSpec = fs

        End If
        ' Calculate the Axis Scale Ranges
        zgc.AxisChange()
        zgc.Invalidate()
        loadGraph = True
    End Sub

    Private Sub ButtonX2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX2.Click
        SaveFileDialog1.Title = My.Resources.TEXT_SELECT_QUIZ
        SaveFileDialog1.Filter = My.Resources.TEXT_SELECT_QUIZ_FILLTER
        ' The default file name uses the current time, so saving at 14:05:09 suggests
        ' report_140509.csv.
        SaveFileDialog1.FileName = "report_" & Now.ToString("HHmmss") & ".csv"

        Dim sQuestion As String
        sQuestion = LabelX_Question.Text

        ' Line breaks in the question become <br>, so the whole question stays on the first line
        ' of the file.
        sQuestion = sQuestion.Replace(vbCrLf, "<br>")
        If SaveFileDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            Dim fsr As StreamWriter = Nothing
            Try
                ' If opening the file throws an IOException, the message is shown and save_flag
                ' stays False, so closing will offer the save again. Encoding.Default writes in
                ' the system's default code page.
                fsr = New StreamWriter(SaveFileDialog1.FileName, False, Encoding.Default)
            Catch ex As IOException
                MessageBox.Show(Me, ex.Message)
                Return
            End Try
            Dim i As Integer
            Dim user_time As String
            Dim user_select As String
            Dim user_answer As String
            Dim user_name As String
            ' The file layout is the question line, then one "k:text" line per choice, then one
            ' row per list item.
            fsr.WriteLine(sQuestion)

            If frmForm1.ans_count > 0 Then
                fsr.WriteLine("1:" & frmForm1.QGraph_select(1))

            End If
            If frmForm1.ans_count > 1 Then
                fsr.WriteLine("2:" & frmForm1.QGraph_select(2))

            End If
            If frmForm1.ans_count > 2 Then
                fsr.WriteLine("3:" & frmForm1.QGraph_select(3))

            End If
            If frmForm1.ans_count > 3 Then
                fsr.WriteLine("4:" & frmForm1.QGraph_select(4))

            End If

            If frmForm1.ans_count > 4 Then
                fsr.WriteLine("5:" & frmForm1.QGraph_select(5))

            End If

            If frmForm1.ans_count > 5 Then
                fsr.WriteLine("6:" & frmForm1.QGraph_select(6))

            End If

            ' Rows are read back from the list view, so the file holds the displayed text,
            ' including "*" for hidden names and the answer text in pie mode.
            For i = 0 To ListViewEx1.Items.Count - 1
                user_answer = ListViewEx1.Items.Item(i).SubItems(1).Text
                user_time = ListViewEx1.Items.Item(i).SubItems(2).Text
                user_name = ListViewEx1.Items.Item(i).SubItems(0).Text
                user_select = ListViewEx1.Items.Item(i).SubItems(3).Text
                ' Fields are written in the list's column order: name, answer, time, overtime
                ' mark.
                fsr.WriteLine(CsvField(user_name) & "," & CsvField(user_answer) & "," & CsvField(user_time) & "," & CsvField(user_select))

            Next i

            fsr.Close()
            ' The flag is set only after Close, so an exception while writing leaves save_flag
            ' False.
            save_flag = True
        End If
    End Sub

    ''' <summary>
    ''' A field is quoted only if it contains a comma, a double quote, CR or LF, and any inner
    ''' quotes are doubled. For example, a"b,c becomes "a""b,c"; plain text is returned unchanged.
    ''' </summary>
    Private Function CsvField(ByVal s As String) As String
        If s.IndexOfAny(New Char() {","c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then
            Return """" & s.Replace("""", """""") & """"
        End If
        Return s
    End Function
End Class
