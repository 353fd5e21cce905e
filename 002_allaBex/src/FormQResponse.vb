' A dialog that collects a multiple-choice answer from six check boxes while Timer1 counts elapsed
' seconds in timecount. The caller must set frmForm1 and the public fields before the form loads,
' because Load starts the timer and both handlers read them. Submission happens when OK is
' clicked, or when Timer1_Tick calls the click handler with Nothing for e once the time limit
' passes. Submission broadcasts the answer through frmForm1 and appends a line to history.log.
Imports System.Text
Imports System.IO
Imports DevComponents.Editors
Imports DevComponents.DotNetBar
Imports System.Drawing.Drawing2D

Public Class FormQResponse

    '-------------------------------
    ' 変数定義
    '-------------------------------
    Public frmForm1 As Form1
    Public ans_count As Integer
    ''' <summary>
    ''' A value of -1 or lower turns off both the countdown display and the automatic submission.
    ''' </summary>
    Public timelimit As Integer
    Public request_ip As String
    Public response_mode As String
    ''' <summary>
    ''' Seconds elapsed since Load, increased by one per tick, and reported as m:ss in both the
    ''' broadcast and the log.
    ''' </summary>
    Public timecount As Integer

    '----------------------------
    ' コンストラクタ
    '----------------------------
    Sub New()

        Common.setLocale()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

    '------------------------------
    ' OK ボタンクリック
    '------------------------------
    Private Sub ButtonX1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX1.Click

        ' Stopping the timer keeps a tick from submitting again while this handler runs or the
        ' warning box is open.
        Timer1.Enabled = False

        '****************
        Dim minute As Integer = 0
        ' Worked example: a timecount of 125 gives 2 minutes and 5 seconds.
        minute = System.Math.Truncate(timecount / 60)
        Dim sec As Integer = 0
        sec = timecount - 60 * minute
        '****************

        Dim chk As Boolean
        Dim anscheck As Integer
        Dim ans As String
        Dim stradd As String
        Dim strselect As String

        '***************

        Dim document As FormDocument

        chk = False
        ans = ""
        stradd = ""
        strselect = ""
        anscheck = 0

        ' The broadcast payload is count,selection,encoded user
        ' name,m:ss,request_ip,response_mode.
        stradd = stradd & ans_count & ","

        ' strselect collects the 1-based box numbers and ans collects the box texts, each joined
        ' by "|". For example, ticking boxes 2 and 5 gives "2|5".
        If CheckBoxX1.Checked = True Then
            strselect = strselect & "1"
            anscheck = anscheck + 1
            chk = True
            ans = CheckBoxX1.Text
        End If
        If CheckBoxX2.Checked = True Then
            If anscheck > 0 Then
                strselect = strselect & "|"
            End If
            anscheck = anscheck + 1
            strselect = strselect & "2"
            chk = True
            If ans <> "" Then
                ans = ans & "|"
            End If
            ans = ans & CheckBoxX2.Text
        End If
        If CheckBoxX3.Checked = True Then
            If anscheck > 0 Then
                strselect = strselect & "|"
            End If
            anscheck = anscheck + 1
            strselect = strselect & "3"
            chk = True
            If ans <> "" Then
                ans = ans & "|"
            End If
            ans = ans & CheckBoxX3.Text
        End If
        If CheckBoxX4.Checked = True Then
            If anscheck > 0 Then
                strselect = strselect & "|"
            End If
            anscheck = anscheck + 1
            strselect = strselect & "4"
            chk = True
            If ans <> "" Then
                ans = ans & "|"
            End If
            ans = ans & CheckBoxX4.Text
        End If
        If CheckBoxX5.Checked = True Then
            If anscheck > 0 Then
                strselect = strselect & "|"
            End If
            anscheck = anscheck + 1
            strselect = strselect & "5"
            chk = True
            If ans <> "" Then
                ans = ans & "|"
            End If
            ans = ans & CheckBoxX5.Text
        End If
        If CheckBoxX6.Checked = True Then
            If anscheck > 0 Then
                strselect = strselect & "|"
            End If
            anscheck = anscheck + 1
            strselect = strselect & "6"
            chk = True
            If ans <> "" Then
                ans = ans & "|"
            End If
            ans = ans & CheckBoxX6.Text
        End If
        ' A Nothing e marks a timeout call from Timer1_Tick. A real click with no selection warns
        ' the user and resumes the timer. A timeout with no selection sends "0".
        If Not (e) Is Nothing Then
            If chk = False Then
                MessageBox.Show(My.Resources.MSG_REQ_CHOSE, frmForm1.oTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Timer1.Enabled = True
                Exit Sub
            End If
        Else
            If chk = False Then
                strselect = strselect & "0"
            End If
        End If
        stradd = stradd & strselect & "," & Common.EncodeBase64(frmForm1.g_iesUserName)
        ' The format {0,2:00} pads seconds to two digits, so 5 is written as "05".
        stradd = stradd & "," & minute & ":" & String.Format("{0,2:00}", sec)
        stradd = stradd & "," & request_ip
        stradd = stradd & "," & response_mode
        frmForm1.sendBroadcastMessage("pooling_response", stradd)

        '***************
        document = frmForm1.GetFormDocument()

        Dim dateNow As DateTime = DateTime.Now
        ' The file is opened in append mode with Shift_JIS encoding, so each answer adds one line
        ' to history.log.
        Dim sw As StreamWriter = New StreamWriter(frmForm1.g_ekitpath & "history.log", True, Encoding.GetEncoding("shift_jis"))
        Dim logover As String = ""
        Dim question As String = Labelx_Question.Text
        ' Line breaks are removed from the question and answer text so that each log entry stays
        ' on one line.
        question = question.Replace(ControlChars.CrLf, "")
        Dim anstext As String = ans
        anstext = anstext.Replace(ControlChars.CrLf, "")
        ' One is added to the viewer's PageNumber before it is logged.
        logover = dateNow.ToString & "," & minute & ":" & String.Format("{0,2:00}", sec) & "," & question & "," & anstext & "," & document.PdfFileName & "," & document.PdfPageView1.PageNumber + 1 & ","
        sw.WriteLine(logover)
        sw.Close()

        '***************
        Me.Close()
    End Sub

    '------------------------------
    ' タイマーイベント
    '------------------------------
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        Dim minute As Integer = 0
        Dim sec As Integer = 0

        ' The timer is re-enabled only when no submission happens, so a timeout submits only once.
        Timer1.Enabled = False

        timecount = timecount + 1
        If timelimit > -1 Then
            ' Remaining time: with timelimit 60 and timecount 1, this shows 0:59.
            minute = System.Math.Truncate((timelimit - timecount) / 60)
            sec = (timelimit - timecount) - 60 * minute

            LabelX_Timer.Text = minute & ":" & String.Format("{0,2:00}", sec)
        End If

        ' Submission fires on the tick where timecount first exceeds timelimit. That is one tick
        ' after the display reads 0:00.
        If (timelimit > -1 And timecount > timelimit) Then
            ButtonX1_Click(ButtonX1, Nothing)
        Else
            Timer1.Enabled = True
        End If

    End Sub

    '------------------------------
    ' ロード
    '------------------------------
    Private Sub FormQResponse_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' At a 1.5 DPI scale, the check marks are enlarged and the question label is made taller.
        If frmForm1.dpiSaclae = 1.5 Then
            CheckBoxX1.CheckSignSize = New Size(20, 20)
            CheckBoxX2.CheckSignSize = New Size(20, 20)
            CheckBoxX3.CheckSignSize = New Size(20, 20)
            CheckBoxX4.CheckSignSize = New Size(20, 20)
            CheckBoxX5.CheckSignSize = New Size(20, 20)
            CheckBoxX6.CheckSignSize = New Size(20, 20)
            Labelx_Question.Height = 212
        End If
        ' The timer label stays blank until the first tick, and counting restarts from zero each
        ' time the form loads.
        LabelX_Timer.Text = ""
        timecount = 0
        Timer1.Enabled = True
    End Sub

End Class
