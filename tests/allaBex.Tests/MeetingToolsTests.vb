Imports System.Net
Imports System.Text
Imports System.Xml.Linq

' Quizzes, answer history, comment list, participant list and minutes, run as a user runs them: the program starts,
' logs in and opens the course C100; the buttons are clicked through the tool strip items that show them.
Public Class MeetingToolsTests

    ' Starts Form1, logs in as the given user and opens C100 as a user does; once Form1_Shown has joined the course
    ' (the last thing it does is show the disabled status button), body runs on Form1 with the course's document
    ' intro.pdf picked by its tab (the course may open more, such as minutes saved before). Form1 is closed after.
    Private Shared Sub InCourse(login As String, password As String, body As Action(Of Form1))
        WriteConfig("OpenCourse,1")
        failure = Nothing
        OnUi(Sub()
                 Answer(Of DialogServer)(Sub(d)
                                             d.ListBox1.SelectedIndex = 0
                                             d.DialogResult = DialogResult.OK
                                         End Sub)
                 Answer(Of Dialog1)(Sub(d)
                                        d.TextBox_LoginID.Text = login
                                        d.TextBox_Password.Text = password
                                        d.OK_Button.PerformClick()
                                    End Sub)
                 Answer(Of DialogCourse)(Sub(d)
                                             d.AdvTree1.SelectedNode = Nodes(d.AdvTree1.Nodes).First(Function(n) n.Text = "C100")
                                             d.ButtonX2.PerformClick()
                                         End Sub, Function(d) Nodes(d.AdvTree1.Nodes).Any(Function(n) n.Text = "C100"))
                 ' A recovery list that another run of the program left for this user (course.tmp) is not taken up; any
                 ' other message box that nothing answers within 5 s fails the test rather than holding it.
                 Dim text = Function(m As Form) CStr(m.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(m))
                 Answer(Of Form)(Sub(m) m.DialogResult = DialogResult.No, Function(m) text(m) = Global.allaBex.My.Resources.MSG_CONF_RECOV)
                 Dim seen As New Dictionary(Of Form, Date)
                 For i = 1 To 5
                     Answer(Of Form)(Sub(m)
                                         failure = If(failure, New Exception("unanswered message: " & text(m)))
                                         m.DialogResult = DialogResult.Cancel
                                     End Sub, Function(m)
                                                  If text(m) Is Nothing Then Return False
                                                  If Not seen.ContainsKey(m) Then seen(m) = Date.Now.AddSeconds(5)
                                                  Return Date.Now > seen(m)
                                              End Function)
                 Next
                 Dim f As New Form1
                 Try
                     f.Show()
                     Assert.True(Pump(Function() f.ButtonItem_httpstatus.Visible AndAlso Not f.ButtonItem_httpstatus.Enabled), "the course did not open")
                     Dim intro = f.MdiChildren.OfType(Of FormDocument).First(Function(d) d.PdfFileName = "intro.pdf")
                     Click(f, f.TabStrip1.Tabs.Cast(Of DevComponents.DotNetBar.BaseItem).First(Function(t) t.Text = intro.Text))
                     Assert.Same(intro, f.GetFormDocument())
                     ' A group of its own on the Meeting tab: the room's messages of other sessions, which the server
                     ' replays to each newcomer, are not this session's, and this session's are not theirs.
                     Click(f, f.MetroTabItem_Admin)
                     f.TextBox_Group.Text = Guid.NewGuid().ToString("N")
                     body(f)
                 Finally
                     ' What closing asks: save the minutes (no), save the answers as CSV (cancel).
                     For i = 1 To 3
                         Answer(Of Form)(Sub(m) m.DialogResult = DialogResult.No, Function(m) m.GetType().Name = "MessageBoxForm")
                     Next
                     Answer(Of Form)(Sub(d) d.DialogResult = DialogResult.Cancel, Function(d) d.GetType().Name = "DialogForm")
                     f.Close()
                 End Try
             End Sub)
        If failure IsNot Nothing Then Throw New Exception(failure.Message & vbLf & failure.StackTrace, failure)
    End Sub

    ' Like Answer, but act runs from the form's message loop (so the message boxes it brings up are answered too), and
    ' a failure in act is kept for the test (InCourse throws it) and closes the form.
    Private Shared Sub OnOpen(Of T As Form)(act As Action(Of T), Optional ready As Func(Of T, Boolean) = Nothing)
        Answer(Of T)(Sub(x) x.BeginInvoke(Sub()
                                              Try
                                                  act(x)
                                              Catch ex As Exception
                                                  failure = If(failure, ex)
                                                  x.Close()
                                              End Try
                                          End Sub), ready)
    End Sub

    Private Shared failure As Exception

    ' A WebClient whose requests give up after 10 s (not 100 s): the program's SSE stream holds one of Mono's two
    ' connections to the server, so a request of the test can wait for the program's.
    Private Class Client
        Inherits WebClient
        Protected Overrides Function GetWebRequest(a As Uri) As WebRequest
            Dim r = MyBase.GetWebRequest(a)
            r.Timeout = 10000
            Return r
        End Function
    End Class

    Private Shared Function Nodes(c As TreeNodeCollection) As IEnumerable(Of TreeNode)
        Return c.Cast(Of TreeNode).SelectMany(Function(n) {n}.Concat(Nodes(n.Nodes)))
    End Function

    ' Clicks the tool strip item that shows a DotNetBar item, as a user's click does.
    Private Shared Sub Click(root As Control, item As DevComponents.DotNetBar.BaseItem)
        Dim strips = {root}.Concat(Controls(root)).OfType(Of ToolStrip)()
        Items(strips.SelectMany(Function(s) s.Items.Cast(Of ToolStripItem))).First(Function(i) i.Name = item.Name AndAlso i.Text = item.Text).PerformClick()
    End Sub

    Private Shared Function Controls(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(Controls(x)))
    End Function

    Private Shared Function Items(l As IEnumerable(Of ToolStripItem)) As IEnumerable(Of ToolStripItem)
        Return l.SelectMany(Function(i) {i}.Concat(If(TypeOf i Is ToolStripDropDownItem, Items(CType(i, ToolStripDropDownItem).DropDownItems.Cast(Of ToolStripItem)), {})))
    End Function

    Private Shared Function B64(s As String) As String
        Return Convert.ToBase64String(Encoding.UTF8.GetBytes(s))
    End Function

    ' Another participant (user id from) sends a message to f's room and group through the message server: fields,
    ' then the room and the group.
    Private Shared Sub Send(f As Form1, from As String, ParamArray fields() As String)
        Using w As New Client
            w.UploadValues(ServerUrl & "/restmessage.php?mode=send&from=" & from & "&to=" & f.my_room, New Specialized.NameValueCollection From {{"xml", String.Join(",", fields.Concat({f.my_room, f.g_group}))}})
        End Using
    End Sub

    ' The last message of the given type that f's room and group got (Nothing if none), as a participant joining later
    ' receives it.
    Private Shared Function Received(f As Form1, type As String) As String()
        Using w As New Client With {.Encoding = Encoding.UTF8}
            Dim l = w.DownloadString(ServerUrl & "/restmessage.php?mode=recv&reset=yes&from=" & Guid.NewGuid().ToString("N") & "&group=" & f.my_room)
            Return l.Split(CChar(vbLf)).LastOrDefault(Function(m) m.StartsWith(type & ",") AndAlso m.EndsWith("," & f.g_group))?.Split(","c)
        End Using
    End Function

    ' Makes a quiz in the wizard of the Meeting tab and sends it.
    Private Shared Sub SendQuiz(f As Form1, question As String, seconds As Integer, several As Boolean, ParamArray choices() As String)
        OnOpen(Of FormQuize)(Sub(q)
                                 q.TextBoxX_Q.Text = question
                                 q.CheckBoxX_Mulutiple.Checked = several
                                 For Each c In choices
                                     q.TextBoxX_Select.Text = c
                                     q.ButtonX_Add.PerformClick()
                                 Next
                                 q.IntegerInput_Time.Value = seconds
                                 q.ButtonX_Send.PerformClick()
                             End Sub)
        Click(f, f.MetroTabItem_Admin)
        f.ButtonItem_QuizeWiz.PerformClick()
    End Sub

    ' The quiz goes to the room as a "pooling" message (question, choices, limit, where to answer), and the
    ' graph keeps when the limit runs out.
    <Fact>
    Public Sub QuizIsSentToTheRoomWithItsTimeLimit()
        InCourse("teacher", "teach1", Sub(f)
                                          SendQuiz(f, "2+2?", 30, False, "3", "4")
                                          Assert.Equal({"pooling", B64("2+2?"), "2", "30", B64("3"), B64("4"), CStr(f.vnc_port_admin), f.my_ipaddr, "0", f.my_room, f.g_group}, Received(f, "pooling"))
                                          Assert.InRange(f.QGraph.limittime, Date.Now.AddSeconds(25), Date.Now.AddSeconds(30))
                                      End Sub)
    End Sub

    ' An answer from the room opens the result graph (a pie for one choice each) and its list; the CSV
    ' holds the question, the choices and one line per answer.
    <Fact>
    Public Sub AnswersAreGraphedAndSavedAsCsv()
        Dim csv As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".csv")
        InCourse("teacher", "teach1", Sub(f)
                                          SendQuiz(f, "2+2?", 30, False, "3", "4")
                                          Send(f, "u2", "pooling_response", "2", "2", B64("Bob Suzuki"), "0:07", f.my_ipaddr, "0")
                                          Assert.True(Pump(Function() f.QGraph.Visible AndAlso f.QGraph.ListViewEx1.Items.Count = 1))
                                          Dim pie = f.QGraph.ZedGraphControl1.GraphPane.CurveList.Cast(Of ZedGraph.PieItem).Select(Function(c) c.Label.Text & "=" & c.Value)
                                          Assert.Equal({"1:3=0", "2:4=1"}, pie)
                                          OnOpen(Of Form)(Sub(d)
                                                              Controls(d).OfType(Of ComboBox).First(Function(c) c.Text.EndsWith(".csv")).Text = csv
                                                              d.AcceptButton.PerformClick()
                                                          End Sub, Function(d) d.GetType().Name = "DialogForm")
                                          f.QGraph.ButtonX2.PerformClick()
                                          f.QGraph.Close()
                                      End Sub)
        Assert.Equal({"2+2?", "1:3", "2:4", "Bob Suzuki,4,0:07,"}, File.ReadAllLines(csv))
        File.Delete(csv)
    End Sub

    ' A quiz from the room opens FormQResponse; the choice goes back to the asker and into history.log.
    <Fact>
    Public Sub QuizFromTheRoomIsAnsweredAndLogged()
        InCourse("alice", "alice1", Sub(f)
                                        Dim log = f.g_ekitpath & "history.log"
                                        File.Delete(log)
                                        Dim question As String = Nothing
                                        OnOpen(Of FormQResponse)(Sub(r)
                                                                     question = r.Labelx_Question.Text & "|" & r.CheckBoxX1.Text & "|" & r.CheckBoxX2.Text & "|" & r.CheckBoxX3.Visible
                                                                     r.CheckBoxX2.Checked = True
                                                                     r.ButtonX1.PerformClick()
                                                                 End Sub)
                                        Send(f, "t1", "pooling", B64("Capital?"), "2", "-1", B64("Rome"), B64("Paris"), "5900", "127.0.0.9", "0")
                                        Assert.True(Pump(Function() File.Exists(log)))
                                        Assert.Equal("Capital?|Rome|Paris|False", question)
                                        Dim back = Received(f, "pooling_response")
                                        Assert.Equal({"2", "2", B64("Alice Sato")}, back.Skip(1).Take(3))
                                        Assert.Equal({"127.0.0.9", "0", f.my_room}, back.Skip(5).Take(3))
                                        Assert.Matches("^[^,]+,0:0\d,Capital\?,Paris,intro\.pdf,1,$", File.ReadAllLines(log, Encoding.GetEncoding("shift_jis")).Single())
                                    End Sub)
    End Sub

    ' The answer history lists history.log; marking an answer correct rewrites its line; Clear deletes the log.
    <Fact>
    Public Sub AnswerHistoryListsAndMarksAnswers()
        InCourse("alice", "alice1", Sub(f)
                                        Dim log = f.g_ekitpath & "history.log"
                                        File.WriteAllLines(log, {"2024/01/02 10:00:00,0:05,Capital?,Paris,intro.pdf,1,", "2024/01/02 10:05:00,0:09,2+2?,4,intro.pdf,2,0"}, Encoding.GetEncoding("shift_jis"))
                                        Dim rows As String = Nothing
                                        OnOpen(Of FormHistory)(Sub(h)
                                                                   rows = String.Join("|", h.ListViewEx1.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(2).Text & "=" & i.SubItems(4).Text))
                                                                   h.ListViewEx1.Items(0).Selected = True
                                                                   h.ToolStripMenuItem_1.PerformClick()
                                                                   rows &= "|" & h.ListViewEx1.Items(0).SubItems(4).Text & "|" & File.ReadAllLines(log).First()
                                                                   Confirm()
                                                                   h.ButtonX_Clear.PerformClick()
                                                               End Sub)
                                        Click(f, f.ButtonItem_QuizReport)
                                        Dim ok = Global.allaBex.My.Resources.TEXT_RESPONSE_OK
                                        Assert.Equal("Capital?=|2+2?=" & Global.allaBex.My.Resources.TEXT_RESPONSE_NG & "|" & ok & "|2024/01/02 10:00:00,0:05,Capital?,Paris,intro.pdf,1,1", rows)
                                        Assert.False(File.Exists(log))
                                    End Sub)
    End Sub

    ' A comment that arrives from the room shows in the open comment list; the filter hides what does not
    ' match, and picking a row selects the comment in the document. With the minutes active its rows are blank.
    <Fact>
    Public Sub CommentListShowsFiltersAndJumpsToComments()
        InCourse("alice", "alice1", Sub(f)
                                        Dim doc = f.GetFormDocument()
                                        Click(f, f.MetroTabItem_Home)
                                        f.ButtonItem_CommentList.PerformClick()
                                        Dim l = Application.OpenForms.OfType(Of FormCommentList).Single()
                                        Send(f, "t1", "annotation-rectangle", String.Join(ChrW(1), {B64("Tanaka"), "1", "", "2024/01/02 10:00:00", "4", "", "2024/01/02 10:00:00", "1", "0", B64("Check"), "10", "10", "100", "100", "0", "0", B64("Wrong sum"), doc.PdfFileName, "1"}))
                                        Assert.True(Pump(Function() l.ListViewEx_Annotation.VirtualListSize = 1))
                                        Dim row = Function() l.ListViewEx_Annotation.Items(0).SubItems(1).Text & "|" & l.ListViewEx_Annotation.Items(0).SubItems(2).Text
                                        Assert.Equal("Check - Wrong sum|2", row())
                                        Assert.Equal(0, l.ListViewEx_Annotation.Items(0).ImageIndex)
                                        l.TextBoxX_Fillter.Text = "right"
                                        Assert.Equal("|", row())
                                        l.TextBoxX_Fillter.Text = "sum"
                                        l.ListViewEx_Annotation.Items(0).Selected = True
                                        Assert.Same(doc.PdfDocument1.Pages(1).Annotations(0), doc.selected_annotation)
                                        Click(f, f.MetroTabItem_Admin)
                                        f.ButtonItem_Minutes.PerformClick()
                                        Assert.Equal("", l.ListViewEx_Annotation.Items(0).Text)
                                        l.Close()
                                    End Sub)
    End Sub

    ' Opens the minutes from the Meeting tab and adds, through DialogNote, a topic and a task under it.
    Private Shared Function Minutes(f As Form1) As FormMinutes
        Click(f, f.MetroTabItem_Admin)
        f.ButtonItem_Minutes.PerformClick()
        Dim m = f.MdiChildren.OfType(Of FormMinutes).Single()
        Note(m.ButtonX1, "Budget", "Costs rose")
        m.AdvTree1.SelectedNode = m.AdvTree1.Nodes(0)
        Note(m.ButtonX4, "Send figures", "By Friday", "Bob")
        Return m
    End Function

    Private Shared Sub Note(button As DevComponents.DotNetBar.ButtonX, title As String, text As String, Optional assignee As String = "")
        OnOpen(Of DialogNote)(Sub(n)
                                  n.TextBoxX_Title.Text = title
                                  n.RichTextBox1.Text = text
                                  n.TextBoxX_Auth.Text = assignee
                                  n.ButtonX_Title_add.PerformClick()
                              End Sub)
        button.PerformClick()
    End Sub

    Private Shared Sub Confirm()
        Answer(Of Form)(Sub(m) m.DialogResult = DialogResult.Yes, Function(m) m.GetType().Name = "MessageBoxForm")
    End Sub

    ' The minutes start from the course (title, room, members from the server); entries are added by type,
    ' a task under the selected topic.
    <Fact>
    Public Sub MinutesTakeTheCourseAndEntriesByType()
        InCourse("alice", "alice1", Sub(f)
                                        Dim m = Minutes(f)
                                        Assert.Equal("Algebra basics|Room 1|Alice Sato", m.TextBoxX_Title.Text & "|" & m.TextBoxX_Room.Text & "|" & m.TextBoxX_Name.Text)
                                        Assert.Equal({"Tanaka Sensei", "Alice Sato", "Bob Suzuki"}, m.useritem.Take(m.useritem_cnt).Select(Function(c) c.Text))
                                        Dim topic = m.AdvTree1.Nodes.Cast(Of DevComponents.AdvTree.Node).Single()
                                        Assert.Equal("Topic|Budget" & vbCrLf & vbCrLf & "Costs rose", topic.Text & "|" & topic.Cells(1).Text)
                                        Dim task = topic.Nodes.Cast(Of DevComponents.AdvTree.Node).Single()
                                        Assert.Equal("Task|Bob", task.Text & "|" & task.Cells(2).Text)
                                        Assert.True(f.ButtonItem_QuickSave.Enabled)
                                    End Sub)
    End Sub

    ' The minutes' Save button writes <course>_Minutes.xml, entries nested as in the tree, and saves
    ' it on the server; saved minutes are then shared as a PDF document of the course.
    <Fact>
    Public Sub MinutesAreSavedThenSharedAsPdf()
        Dim q = "<XMLData><UserID>t1</UserID><CourseID>C100</CourseID><FileName>C100_Minutes.xml</FileName></XMLData>"
        Dim blocked = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "server", "xml", "_t1", "_C100", "_C100_Minutes.xml")
        Using w As New Client
            Try
                InCourse("teacher", "teach1", Sub(f)
                                                  Dim m = Minutes(f)
                                                  Assert.True(m.ButtonX8.Visible)
                                                  ' When the server fails to store them, the error is shown and the minutes stay unsaved.
                                                  Directory.CreateDirectory(blocked)
                                                  Confirm()
                                                  Confirm()
                                                  m.ButtonX8.PerformClick()
                                                  Assert.True(f.ButtonItem_QuickSave.Enabled)
                                                  Directory.Delete(blocked)
                                                  Confirm()
                                                  m.ButtonX8.PerformClick()
                                                  Assert.False(f.ButtonItem_QuickSave.Enabled)
                                                  Dim file = f.g_ekitpath & "C100_Minutes.xml"
                                                  Dim topic = XDocument.Load(file).Root.Element("telnoNorView_Minutes").Element("telnoNorView_Text")
                                                  Assert.Equal("Topic|Budget|Costs rose", topic.@Type & "|" & topic.@Title & "|" & topic.Element("telnoNorView_TextBody").Value)
                                                  Assert.Equal("Task|Bob", topic.Element("telnoNorView_Text").@Type & "|" & topic.Element("telnoNorView_Text").@Author)
                                                  Dim saved = Encoding.UTF8.GetString(w.UploadValues(ServerUrl & "/RestViewer.php?mode=get", New Specialized.NameValueCollection From {{"xml", q}}))
                                                  Assert.Equal(IO.File.ReadAllText(file), saved.TrimStart(ChrW(&HFEFF)))
                                                  Confirm()
                                                  m.ButtonX6.PerformClick()
                                                  Assert.Equal("%PDF", Encoding.ASCII.GetString(w.DownloadData(ServerUrl & "/member/C100/C100_shareminutes.pdf"), 0, 4))
                                              End Sub)
            Finally
                ' The course as it was for later sessions: the shared PDF removed, the saved minutes emptied (a course
                ' opens saved minutes only when they are longer than five characters).
                If Directory.Exists(blocked) Then Directory.Delete(blocked)
                w.UploadValues(ServerUrl & "/removeDoc.php", New Specialized.NameValueCollection From {{"loginid", "teacher"}, {"password", "teach1"}, {"eventid", "C100"}, {"files", "C100_shareminutes.pdf"}})
                w.UploadValues(ServerUrl & "/RestViewer.php?mode=save", New Specialized.NameValueCollection From {{"xml", q}, {"xmldata", "-"}})
            End Try
        End Using
    End Sub

    ' The preview tab shows the minutes as HTML; Copy puts them on the clipboard as text.
    <Fact>
    Public Sub MinutesArePreviewedAndCopied()
        InCourse("alice", "alice1", Sub(f)
                                        Dim m = Minutes(f)
                                        Dim host = GetType(WebBrowserBase).GetField("webHost", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                        host.SetValue(m.WebBrowser1, New HtmlEngine(host.FieldType).GetTransparentProxy())
                                        Click(m, m.TabItem2)
                                        Assert.Contains("<h3>[Topic]Budget</h3>", m.WebBrowser1.DocumentText)
                                        Assert.Contains("<h4>[Task]Send figures</h4>", m.WebBrowser1.DocumentText)
                                        m.ButtonX_Copy.PerformClick()
                                        Assert.Contains("[Topic]Budget" & vbCrLf & "Costs rose" & vbCrLf & "[Task]Send figures" & vbCrLf, Clipboard.GetText())
                                    End Sub)
    End Sub

    ' Rules: the wizard takes six choices at most, and will not send with a choice left in the entry box or
    ' with fewer than two choices; each refusal is a warning, and nothing goes to the room.
    <Fact>
    Public Sub QuizWizardRefusesIncompleteQuizzes()
        InCourse("teacher", "teach1", Sub(f)
                                          Dim warned = 0, state As String = Nothing
                                          For i = 1 To 3
                                              Answer(Of Form)(Sub(w)
                                                                  warned += 1
                                                                  w.DialogResult = DialogResult.OK
                                                              End Sub, Function(w) w.GetType().Name = "MessageBoxForm")
                                          Next
                                          OnOpen(Of FormQuize)(Sub(q)
                                                                   q.TextBoxX_Q.Text = "Pick one"
                                                                   For Each c In {"a", "b", "c", "d", "e", "f", "g"}
                                                                       q.TextBoxX_Select.Text = c
                                                                       q.ButtonX_Add.PerformClick()
                                                                   Next
                                                                   state = q.Text & "|" & q.ListBox_Select.Items.Count & "|" & warned
                                                                   q.ButtonX_Send.PerformClick()
                                                                   While q.ListBox_Select.Items.Count > 1
                                                                       q.ListBox_Select.SelectedIndex = 0
                                                                       q.ButtonX_Del.PerformClick()
                                                                   End While
                                                                   q.TextBoxX_Select.Text = ""
                                                                   q.ButtonX_Send.PerformClick()
                                                                   state &= "|" & warned & "|" & q.Visible
                                                                   q.ButtonX_Cancel.PerformClick()
                                                               End Sub)
                                          Click(f, f.MetroTabItem_Admin)
                                          f.ButtonItem_QuizeWiz.PerformClick()
                                          Assert.Equal("Quiz|6|1|3|True", state) ' the title shows without its markup
                                          Assert.Null(Received(f, "pooling"))
                                      End Sub)
    End Sub

    ' Several choices: each chosen number counts in a bar chart, the list shows the numbers as sent, and an
    ' answer that came after the time limit ("0") is marked overtime.
    <Fact>
    Public Sub SeveralChoicesAreCountedInBarsAndLateAnswersMarked()
        InCourse("teacher", "teach1", Sub(f)
                                          SendQuiz(f, "Primes?", 30, True, "2", "4", "5")
                                          Send(f, "u2", "pooling_response", "3", "1|3", B64("Bob Suzuki"), "0:07", f.my_ipaddr, "1")
                                          Send(f, "u1", "pooling_response", "3", "0", B64("Alice Sato"), "0:31", f.my_ipaddr, "1")
                                          Assert.True(Pump(Function() f.QGraph.Visible AndAlso f.QGraph.ListViewEx1.Items.Count = 2))
                                          Dim bars = f.QGraph.ZedGraphControl1.GraphPane.CurveList.Cast(Of ZedGraph.BarItem).Select(Function(c) c.Label.Text & "=" & c.Points(0).Y)
                                          Assert.Equal({"1:2=1", "2:4=0", "3:5=1"}, bars)
                                          Dim rows = f.QGraph.ListViewEx1.Items.Cast(Of ListViewItem).Select(Function(r) String.Join("|", r.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(c) c.Text)))
                                          Assert.Equal({"Bob Suzuki|1|3|0:07|", "Alice Sato|0|0:31|" & Global.allaBex.My.Resources.TEXT_OVERTIME}, rows)
                                      End Sub)
    End Sub

    ' Time-out: a quiz left unanswered closes when its limit has run out and goes back as "0" (none, late).
    <Fact>
    Public Sub QuizLeftUnansweredIsSentAtTheTimeLimit()
        InCourse("alice", "alice1", Sub(f)
                                        Send(f, "t1", "pooling", B64("Quick?"), "2", "1", B64("Yes"), B64("No"), "5900", "127.0.0.9", "0")
                                        Assert.True(Pump(Function() Received(f, "pooling_response") IsNot Nothing, 10))
                                        Assert.Equal({"2", "0", B64("Alice Sato")}, Received(f, "pooling_response").Skip(1).Take(3))
                                        Assert.Empty(Application.OpenForms.OfType(Of FormQResponse))
                                    End Sub)
    End Sub

    ' Editing: double-clicking an entry opens it in DialogNote; text made bold there is kept with <B> tags,
    ' which the tree's cell leaves out.
    <Fact>
    Public Sub MinutesEntryIsEditedWithFormatting()
        InCourse("alice", "alice1", Sub(f)
                                        Dim m = Minutes(f)
                                        Dim topic = CType(m.AdvTree1.Nodes(0), DevComponents.AdvTree.Node)
                                        m.AdvTree1.SelectedNode = topic
                                        OnOpen(Of DialogNote)(Sub(n)
                                                                  n.RichTextBox1.Text = "Costs rose sharply"
                                                                  n.RichTextBox1.Select(11, 7)
                                                                  Click(n, n.Button_Bold)
                                                                  n.ButtonX_Title_add.PerformClick()
                                                              End Sub, Function(n) n.TextBoxX_Title.Text = "Budget")
                                        GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(m.AdvTree1, {EventArgs.Empty})
                                        Assert.Equal("Costs rose <B>sharply</B>", m.mdata_text(CInt(topic.Tag)))
                                        Assert.Equal("Budget" & vbCrLf & vbCrLf & "Costs rose sharply", topic.Cells(1).Text)
                                        Assert.Equal(1, m.AdvTree1.Nodes.Count)
                                    End Sub)
    End Sub

    ' The participant list shows who is in the course, with the present ones marked.
    <Fact>
    Public Sub ParticipantListShowsTheCourseMembers()
        InCourse("alice", "alice1", Sub(f)
                                        Click(f, f.MetroTabItem_Admin)
                                        f.ButtonItem_UserList.PerformClick()
                                        Dim l = Application.OpenForms.OfType(Of FormList).Single()
                                        Dim rows = l.ListViewEx1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & "|" & i.SubItems(2).Text).ToList()
                                        Assert.Contains(Global.allaBex.My.Resources.TEXT_MARK_FILL & "|Alice Sato", rows)
                                        Assert.Contains("|Bob Suzuki", rows)
                                        Assert.True(f.ButtonItem_UserList.Checked)
                                        f.ButtonItem_UserList.PerformClick()
                                        Assert.False(l.Visible)
                                        Assert.False(f.ButtonItem_UserList.Checked)
                                    End Sub)
    End Sub

    ' Mono has no HTML engine for WebBrowser: this one keeps the document's HTML as the program writes it (DocumentText
    ' goes to Document.DocumentElement.OuterHTML) and gives it back; every other call does nothing.
    Private Class HtmlEngine
        Inherits Runtime.Remoting.Proxies.RealProxy
        Private Shared html As String = ""

        Public Sub New(t As Type)
            MyBase.New(t)
        End Sub

        Public Overrides Function Invoke(msg As Runtime.Remoting.Messaging.IMessage) As Runtime.Remoting.Messaging.IMessage
            Dim c = CType(msg, Runtime.Remoting.Messaging.IMethodCallMessage), m = CType(c.MethodBase, Reflection.MethodInfo), r As Object = Nothing
            If m.Name = "set_OuterHTML" Then html = CStr(c.InArgs(0))
            If m.Name = "get_OuterHTML" Then r = html
            If m.ReturnType.IsInterface Then r = New HtmlEngine(m.ReturnType).GetTransparentProxy()
            If m.ReturnType.IsValueType AndAlso m.ReturnType IsNot GetType(Void) Then r = Activator.CreateInstance(m.ReturnType)
            Return New Runtime.Remoting.Messaging.ReturnMessage(r, Nothing, 0, c.LogicalCallContext, c)
        End Function
    End Class
End Class
