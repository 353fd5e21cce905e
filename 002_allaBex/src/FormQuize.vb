' A dialog for composing a poll: a question, up to six choices, single or multiple answer mode,
' and an optional time limit. Choices are typed into the entry box and added to the list, or
' loaded from a file. Send is enabled once there is a question and one choice, but sending needs
' at least two choices and an empty entry box. On send, it resets the tallies on the owning Form1,
' creates the FormQGraph result window if none exists, broadcasts a comma-separated payload as
' "pooling", and closes. If MeetingResp is set before Load, the dialog opens as a preset yes/no
' vote.
Imports System.IO
Imports System.Text
Public Class FormQuize
    Inherits DevComponents.DotNetBar.Metro.MetroForm


    ''' <summary>
    ''' Must be assigned before the form loads, because Load and every button handler dereference
    ''' it.
    ''' </summary>
    Public frmForm1 As Form1
    ''' <summary>
    ''' Read only in Load, so it has to be set before the form is shown.
    ''' </summary>
    Public MeetingResp As Boolean

    Public Sub New()
        setLocale()
        ' この呼び出しは、デザイナで必要です。
        InitializeComponent()

    End Sub
    Private Sub ButtonX_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX_Cancel.Click
        Me.Close()
    End Sub

    Private Sub ButtonX_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX_Add.Click
        If TextBoxX_Select.Text = "" Then
            Exit Sub
        End If
        ' More than five items means six are already listed, so a seventh is refused. This matches
        ' the six tally slots that are reset in Send.
        If ListBox_Select.Items.Count > 5 Then
            MessageBox.Show(My.Resources.MSG_ERR_MAXCHOSE, frmForm1.oTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        ListBox_Select.Items.Add(TextBoxX_Select.Text)
        TextBoxX_Select.Text = ""
        ' The same enable rule appears in Add, Del and the question's TextChanged handler. It
        ' needs only one choice, and the two-choice minimum is enforced at send time.
        If TextBoxX_Q.Text <> "" And ListBox_Select.Items.Count > 0 Then
            ButtonX_Send.Enabled = True
        Else
            ButtonX_Send.Enabled = False
        End If
        TextBoxX_Select.Focus()
    End Sub

    Private Sub ListBox_Select_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox_Select.SelectedIndexChanged
        If ListBox_Select.SelectedIndex >= 0 Then
            ' Copies the selected choice back into the entry box. Send then refuses to run until
            ' that box is cleared or its text is added again.
            TextBoxX_Select.Text = ListBox_Select.Items(ListBox_Select.SelectedIndex)
            ButtonX_Del.Enabled = True
        Else
            ButtonX_Del.Enabled = False
        End If
    End Sub

    Private Sub ButtonX_Del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX_Del.Click
        ' Relies on Del being enabled only while an item is selected, so SelectedIndex is not -1
        ' here.
        ListBox_Select.Items.RemoveAt(ListBox_Select.SelectedIndex)
        If TextBoxX_Q.Text <> "" And ListBox_Select.Items.Count > 0 Then
            ButtonX_Send.Enabled = True
        Else
            ButtonX_Send.Enabled = False
        End If
    End Sub

    Private Sub FormQuize_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' At exactly 1.5 display scaling, enlarges the check marks and sets the question box
        ' height.
        If frmForm1.dpiSaclae = 1.5 Then
            CheckBoxX_TimeLimit.CheckSignSize = New System.Drawing.Size(20, 20)
            CheckBoxX_Single.CheckSignSize = New System.Drawing.Size(20, 20)
            CheckBoxX_Mulutiple.CheckSignSize = New System.Drawing.Size(20, 20)
            TextBoxX_Q.Height = 262
        End If
        ButtonX_Del.Enabled = False
        ListBox_Select.Items.Clear()
        ButtonX_Send.Enabled = False
        CheckBoxX_Single.Checked = True
        CheckBoxX_Mulutiple.Checked = False
        ' A meeting vote fills in the vote text with yes and no choices, and hides the mode
        ' options and file loading. Single mode stays in effect.
        If MeetingResp Then
            TextBoxX_Q.Text = My.Resources.TEXT_VOTEINIT
            ListBox_Select.Items.Add(My.Resources.TEXT_VOTEYES)
            ListBox_Select.Items.Add(My.Resources.TEXT_VOTENO)
            ButtonX_Send.Enabled = True
            ButtonX_Send.Focus()

            CheckBoxX_Single.Visible = False
            CheckBoxX_Mulutiple.Visible = False
            LabelX2.Visible = False
            ButtonX_Read.Visible = False
            CheckBoxX_Mulutiple.Checked = False
            CheckBoxX_Single.Checked = True

        End If
    End Sub


    Private Sub TextBoxX_Q_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxX_Q.TextChanged
        If TextBoxX_Q.Text <> "" And ListBox_Select.Items.Count > 0 Then
            ButtonX_Send.Enabled = True
        Else
            ButtonX_Send.Enabled = False
        End If
    End Sub


    Private Sub ButtonX_Send_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX_Send.Click

        Dim str As String
        Dim frmFormDocument As FormDocument = frmForm1.GetFormDocument()

        ' With no document form available, nothing is sent and the dialog stays open.
        If frmFormDocument Is Nothing Then
            Exit Sub
        End If

        If TextBoxX_Select.Text <> "" Then
            MessageBox.Show(My.Resources.MSG_ERR_ADD_BEFORE_SEND, frmForm1.oTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            TextBoxX_Select.Focus()
            Exit Sub

        End If

        If ListBox_Select.Items.Count < 2 Then
            MessageBox.Show(My.Resources.MSG_ERR_ADD_MUST2, frmForm1.oTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        '' Window生成
        If frmForm1.QGraph Is Nothing Then
            ' The result window is created once and reused. The init flag is set only when a new
            ' window is made.
            frmForm1.QGraph = New FormQGraph()
            frmForm1.QGraph.frmForm1 = frmForm1
            frmForm1.QGraph_init_flag = 1

        End If

        frmForm1.ans_count = ListBox_Select.Items.Count
        frmForm1.response_count = 0
        ' Clears slots 1 to 6, which covers the largest choice list that Add allows.
        For i As Integer = 1 To 6
            frmForm1.response_select(i) = 0
        Next

        frmForm1.QGraph_question = TextBoxX_Q.Text
        ' The mode is "1" when multiple answers are allowed, otherwise "0".
        frmForm1.QGraph_mode = "0"
        If CheckBoxX_Mulutiple.Checked = True Then
            frmForm1.QGraph_mode = "1"
        End If

        frmForm1.QGraph.LabelX_Question.Text = TextBoxX_Q.Text
        frmForm1.QGraph.LabelX1.Text = ""

        frmForm1.QGraph.ListViewEx1.Items.Clear()
        str = ""
        ' Question and choices are Base64-encoded, so commas typed in them cannot break the
        ' comma-separated fields. For example, question Q with choices A and B, no limit and
        ' single mode gives Base64(Q),2,-1,Base64(A),Base64(B),port,ip,0.
        str += Common.EncodeBase64(TextBoxX_Q.Text)
        str += ","
        str &= ListBox_Select.Items.Count

        ' The limit is in seconds, and the result window gets an absolute deadline. For example,
        ' 30 at 10:00:00 gives 10:00:30. Without a limit, -1 is sent.
        If CheckBoxX_TimeLimit.Checked = True Then
            str += "," & IntegerInput_Time.Value
            frmForm1.QGraph.limittime = DateTime.Now.AddSeconds(IntegerInput_Time.Value)
            frmForm1.QGraph.limitime_flag = True
        Else
            str += ",-1"
            frmForm1.QGraph.limitime_flag = False

        End If
        str += ","
        For i As Integer = 0 To ListBox_Select.Items.Count - 1
            If i > 0 Then
                str += ","

            End If
            str += Common.EncodeBase64(ListBox_Select.Items(i))
            ' The result window's choice array is 1-based, so list item 0 goes to slot 1.
            frmForm1.QGraph_select(i + 1) = ListBox_Select.Items(i)

        Next
        str += ","
        str &= frmForm1.vnc_port_admin
        str += ","
        str += frmForm1.my_ipaddr
        str += ","
        ' The last field is 0 for single mode and 1 otherwise.
        If CheckBoxX_Single.Checked = True Then
            str += "0"
        Else
            str += "1"
        End If


        '投票開始（生徒側）
        frmForm1.sendBroadcastMessage("pooling", str)

        Me.Close()

    End Sub


    ''' <summary>
    ''' Loads a quiz from a file read as code page 932. On each non-empty line, field 0 is the
    ''' question, fields 1 to 6 are the choices, and field 7 sets the mode ("1" single, "2"
    ''' multiple). Each such line overwrites the previous one, so the last line wins.
    ''' </summary>
    Private Sub ButtonX_Read_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX_Read.Click
        Dim reader As StreamReader
        Dim line As String
        Dim tmp As String
        Dim work() As String
        Dim replacedStr As String

        OpenFileDialog1.Title = My.Resources.TEXT_SELECT_QUIZFILE
        OpenFileDialog1.Filter = My.Resources.TEXT_SELECT_QUIZFILE_FILLTER
        OpenFileDialog1.FileName = ""
        If OpenFileDialog1.ShowDialog(Me) = DialogResult.OK Then
            reader = New StreamReader(OpenFileDialog1.FileName, System.Text.Encoding.GetEncoding(932))

            While reader.Peek > -1
                line = reader.ReadLine()
                If line <> "" Then

                    tmp = line
                    work = tmp.Split(","c)

                    If work.Length > 0 Then
                        If work(0) <> "" Then
                            ' Turns bare line feeds and "<br>" into CRLF so the question shows on
                            ' several lines in the text box.
                            replacedStr = work(0).Replace(vbLf, vbCrLf)
                            replacedStr = replacedStr.Replace("<br>", vbCrLf)
                            TextBoxX_Q.Text = replacedStr
                        End If

                    End If
                    If work.Length > 1 Then
                        ' The list is cleared and field 1 is added even when that field is empty.
                        ' Later fields are added only when they are not empty.
                        ListBox_Select.Items.Clear()
                        ListBox_Select.Items.Add(work(1))
                    End If
                    If work.Length > 2 Then
                        If work(2) <> "" Then
                            ListBox_Select.Items.Add(work(2))
                        End If
                    End If
                    If work.Length > 3 Then
                        If work(3) <> "" Then
                            ListBox_Select.Items.Add(work(3))
                        End If
                    End If
                    If work.Length > 4 Then
                        If work(4) <> "" Then
                            ListBox_Select.Items.Add(work(4))
                        End If
                    End If
                    If work.Length > 5 Then
                        If work(5) <> "" Then
                            ListBox_Select.Items.Add(work(5))
                        End If
                    End If
                    If work.Length > 6 Then
                        If work(6) <> "" Then
                            ListBox_Select.Items.Add(work(6))
                        End If
                    End If
                    If work.Length > 7 Then
                        If work(7) = "1" Then
                            CheckBoxX_Single.Checked = True
                        End If
                        If work(7) = "2" Then
                            CheckBoxX_Mulutiple.Checked = True
                        End If
                    End If
                    ' Send is enabled without checking the loaded values, because the Send click
                    ' validates them anyway.
                    ButtonX_Send.Enabled = True
                End If
            End While


            reader.Close()

        End If


    End Sub

End Class
