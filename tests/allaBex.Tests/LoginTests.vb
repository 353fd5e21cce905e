Imports System.Collections.Specialized
Imports System.Net
Imports System.Reflection
Imports System.Text
Imports R = allaBex.My.Resources.Resources

' Start-up to exit as a user runs it against the stand-in server: finding the server, the version check, logging in,
' choosing and joining a course, its documents, the start page, the meeting cost, and leaving.
Public Class LoginTests

    ' Starts the program as My.MyApplication does; answers handles the dialogs on the way. Once ready holds, body runs on
    ' Form1 (once, from its message loop, so that dialogs it opens are answered too), then Form1 is closed. A message box
    ' asking whether to go on although already joined is answered Yes. Whatever is still open after 30 s is closed (a
    ' dialog cancelled), so that a broken job fails instead of waiting for ever.
    Private Shared Function Run(answers As Action, ready As Func(Of Form1, Boolean), Optional body As Action(Of Form1) = Nothing) As Form1
        Dim main As Form1 = Nothing, err As Exception = Nothing
        OnUi(Sub()
                 OwnSyncContext()
                 Dim guard As New Windows.Forms.Timer With {.Interval = 30000, .Enabled = True}
                 AddHandler guard.Tick, Sub() Application.OpenForms.Cast(Of Form).Reverse().ToList().ForEach(Sub(o) If o.Modal Then o.DialogResult = DialogResult.Cancel Else o.Close())
                 answers()
                 Answer(Of Form)(Sub(m) m.DialogResult = DialogResult.Yes, Function(m) MsgText(m) = R.MSG_LOGIN_CONFIRM)
                 Answer(Of Form1)(Sub(f)
                                      main = f
                                      f.BeginInvoke(New Action(Sub()
                                                                   Try
                                                                       body?.Invoke(f)
                                                                   Catch ex As Exception
                                                                       err = ex
                                                                   End Try
                                                                   f.Close()
                                                               End Sub))
                                  End Sub, Function(f) main Is Nothing AndAlso ready(f))
                 Try
                     Call New Global.allaBex.My.MyApplication().Run({})
                 Finally
                     guard.Dispose() ' a guard left running would close the next test's forms
                 End Try
             End Sub)
        Assert.NotNull(main)
        If err IsNot Nothing Then Throw New Exception(err.Message & vbLf & err.StackTrace, err)
        Return main
    End Function

    Private Shared Sub PickServer(i As Integer, Optional listed As List(Of String) = Nothing)
        Answer(Of DialogServer)(Sub(d)
                                    listed?.AddRange(d.ListBox1.Items.Cast(Of Object).Select(Function(x) x.ToString()))
                                    d.ListBox1.SelectedIndex = i
                                    d.DialogResult = DialogResult.OK
                                End Sub)
    End Sub

    ' Logs in through Dialog1 (course/meeting/lesson mode).
    Private Shared Sub Login1(id As String, pw As String)
        Answer(Of Dialog1)(Sub(d)
                               d.TextBox_LoginID.Text = id
                               d.TextBox_Password.Text = pw
                               d.OK_Button.PerformClick()
                           End Sub)
    End Sub

    ' Logs in as alice and opens the course from DialogCourse; body runs on Form1 once the session has started.
    Private Shared Function InMeeting(course As String, body As Action(Of Form1), ParamArray config() As String) As Form1
        WriteConfig({"OpenCourse,1", "startpage_url,"}.Concat(config).ToArray())
        Return Run(Sub()
                       PickServer(0)
                       Login1("alice", "alice1")
                       Answer(Of DialogCourse)(Sub(d)
                                                   d.AdvTree1.SelectedNode = Nodes(d.AdvTree1.Nodes).First(Function(n) n.Text = course)
                                                   d.ButtonX2.PerformClick()
                                               End Sub)
                   End Sub, Function(f) f.ButtonItem_httpstatus.Visible, body)
    End Function

    Private Shared Function Nodes(c As TreeNodeCollection) As IEnumerable(Of TreeNode)
        Return c.Cast(Of TreeNode).SelectMany(Function(n) {n}.Concat(Nodes(n.Nodes)))
    End Function

    ' Runs body in a culture whose date separator is not "/" (German: "."); the UI thread's work that body hands it
    ' (OnUi) runs in the culture of its caller.
    Private Shared Sub InGerman(body As Action)
        Dim before = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            body()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = before
        End Try
    End Sub

    ' The courses a DialogCourse shows (rows under the day groups).
    Private Shared Function Courses(d As DialogCourse) As String()
        Return Nodes(d.AdvTree1.Nodes).Where(Function(n) n.Tag IsNot Nothing).Select(Function(n) n.Text).ToArray()
    End Function

    ' The text of a message box (Mono's MessageBoxForm), Nothing for other forms.
    Private Shared Function MsgText(f As Form) As String
        Return CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(f))
    End Function

    ' A user's click or double-click on a control.
    Private Shared Sub Raise(c As Control, what As String)
        GetType(Control).GetMethod("On" & what, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    Private Shared Function Rest(mode As String, xml As String) As String
        Using c As New WebClient
            Return Encoding.UTF8.GetString(c.UploadValues(ServerUrl & "/RestViewer.php?mode=" & mode, New NameValueCollection From {{"xml", "<XMLData>" & xml & "</XMLData>"}}))
        End Using
    End Function

    ' What the server was asked since it logged `from` bytes.
    Private Shared Function Requests(Optional from As Long = 0) As String
        Dim s = File.ReadAllBytes(Path.Combine(Environment.GetEnvironmentVariable("HOME"), "server", "requests.log"))
        Return Encoding.UTF8.GetString(s, CInt(from), s.Length - CInt(from))
    End Function

    ' The server list (autolist.php) names two servers; the one chosen in DialogServer configures the program
    ' (its autoconfig.php): the second is the lesson server.
    <Fact>
    Public Sub ChosenOfSeveralServersConfiguresTheProgram()
        WriteConfig()
        Dim listed As New List(Of String)
        Dim main = Run(Sub()
                           PickServer(1, listed)
                           Answer(Of DialogLogin)(Sub(d) d.Close())
                       End Sub, Function(f) Not f.LabelItem_pagelabel.Visible)
        Assert.Equal(2, listed.Count)
        Assert.Equal(Form1.ViewerType.Lesson, main.g_viewertype)
        Assert.Equal(ServerUrl, main.server_URL)
    End Sub

    ' A version.xml that lists this program with another version makes the program say a new one is out.
    <Fact>
    Public Sub NewVersionOnTheServerIsAnnounced()
        File.WriteAllText(Path.Combine(Directory.CreateDirectory(Path.Combine(Environment.GetEnvironmentVariable("HOME"), "server", "docs")).FullName, "version.xml"),
                          "<modules><module name=""" & Path.GetFileName(Application.ExecutablePath) & """ version=""0.0.0.1""/></modules>")
        WriteConfig("download_url," & ServerUrl & "/")
        Dim said As String = Nothing
        Run(Sub()
                PickServer(0)
                Answer(Of Form)(Sub(m)
                                    said = MsgText(m)
                                    m.Close()
                                End Sub, Function(m) MsgText(m) IsNot Nothing)
                Answer(Of DialogLogin)(Sub(d) d.Close())
            End Sub, Function(f) Not f.LabelItem_pagelabel.Visible)
        Assert.Equal(String.Format(R.MSG_INFO_NEWVERSION, R.TITLE), said)
    End Sub

    ' In course/meeting mode Dialog1 refuses a wrong password with the server's message and stays open; the right
    ' one logs in, and the course list follows.
    <Fact>
    Public Sub Dialog1RefusesWrongPasswordThenLogsIn()
        WriteConfig("OpenCourse,1", "startpage_url,")
        Dim refused As String = Nothing, stayed As Boolean, listed As Boolean
        Dim main = Run(Sub()
                           PickServer(0)
                           Answer(Of Dialog1)(Sub(d)
                                                  d.TextBox_LoginID.Text = "alice"
                                                  d.TextBox_Password.Text = "wrong"
                                                  d.OK_Button.PerformClick()
                                                  refused = d.Label_Message.Text
                                                  stayed = d.Visible
                                                  d.TextBox_Password.Text = "alice1"
                                                  d.OK_Button.PerformClick()
                                              End Sub)
                           Answer(Of DialogCourse)(Sub(d)
                                                       listed = True
                                                       d.ButtonX1.PerformClick()
                                                   End Sub)
                       End Sub, Function(f) listed AndAlso f.ButtonItem_httpstatus.Visible)
        Assert.Equal("Login ID or password is wrong.", refused)
        Assert.True(stayed)
        Assert.True(main.g_iesSucess)
        Assert.Equal("u1", main.g_iesUserID)
        Assert.Equal("Alice Sato", main.g_username)
    End Sub

    ' In document mode DialogLogin does the same: refuses a wrong password with the server's message, then logs in.
    <Fact>
    Public Sub DialogLoginRefusesWrongPasswordThenLogsIn()
        WriteConfig()
        Dim refused As String = Nothing, stayed As Boolean
        Dim main = Run(Sub()
                           PickServer(0)
                           Answer(Of DialogLogin)(Sub(d)
                                                      d.TextBox_LoginID.Text = "teacher"
                                                      d.TextBox_Password.Text = "alice1"
                                                      d.Button1.PerformClick()
                                                      refused = d.Label_Message.Text
                                                      stayed = d.Visible
                                                      d.TextBox_Password.Text = "teach1"
                                                      d.Button1.PerformClick()
                                                  End Sub)
                           Answer(Of FormServerList)(Sub(d) d.Close())
                       End Sub, Function(f) f.ButtonItem_httpstatus.Visible)
        Assert.Equal("Login ID or password is wrong.", refused)
        Assert.True(stayed)
        Assert.True(main.g_iesSucess)
        Assert.Equal("t1", main.g_iesUserID)
        Assert.Equal("Tanaka Sensei", main.g_username)
    End Sub

    ' Bob's password has expired: the server's message asks for a new one, Dialog1 shows the new-password
    ' fields, and the new password is stored by the server (it logs bob in from then on) and used by the program (the
    ' course dialog's room filter comes from restroom.php with it). The courses are limited to the user's customer
    ' (CustCourseOnly), which leaves bob's single account as it is.
    <Fact>
    Public Sub ExpiredPasswordIsChangedAtLogin()
        WriteConfig("OpenCourse,1", "startpage_url,")
        Dim asked As String = Nothing, fields As Boolean, result As DialogResult, reply As String, rooms As String() = Nothing
        Try
            Run(Sub()
                    PickServer(0)
                    Answer(Of Dialog1)(Sub(d)
                                           d.frmForm1.g_CustCourseOnly = True
                                           d.TextBox_LoginID.Text = "bob"
                                           d.TextBox_Password.Text = "bob1"
                                           d.OK_Button.PerformClick()
                                           asked = d.Label_Message.Text
                                           fields = d.TextBox_Password_New.Visible AndAlso d.TextBox_Password_New2.Visible
                                           d.TextBox_Password_New.Text = "bob2"
                                           d.TextBox_Password_New2.Text = "bob2"
                                           d.OK_Button.PerformClick()
                                           result = d.DialogResult
                                       End Sub)
                    Answer(Of DialogCourse)(Sub(d)
                                                rooms = d.ComboBoxEx_Room.Items.Cast(Of Object).Skip(1).Select(Function(i) i.ToString()).ToArray()
                                                d.ButtonX1.PerformClick()
                                            End Sub)
                End Sub, Function(f) rooms IsNot Nothing AndAlso f.ButtonItem_httpstatus.Visible)
            reply = Rest("auth", "<LoginID>bob</LoginID><Password>bob2</Password>")
        Finally
            File.Delete(Path.Combine(Environment.GetEnvironmentVariable("HOME"), "server", "users.txt")) ' servers started later in this run (same HOME) start with bob1 again
        End Try
        Assert.Equal("Please change your password.", asked)
        Assert.True(fields)
        Assert.Equal(DialogResult.OK, result)
        Assert.Contains("<UserID>u2</UserID>", reply)
        Assert.DoesNotContain("RequireChangePassword", reply)
        Assert.Equal({"Room 1", "Meeting room 2"}, rooms)
    End Sub

    ' With a course server that is not auto-configured, Dialog1 offers a guest entry: a name only, no server
    ' login and no server sync; the course's documents open for the guest.
    <Fact>
    Public Sub GuestGetsTheCourseWithoutLogin()
        File.WriteAllLines(ConfigFile, {"OpenCourse,1", "server_url," & ServerUrl, "doc_url," & ServerUrl & "/member/", "control_url," & ServerUrl & "/", "startpage_url,"})
        Dim main = Run(Sub()
                           Answer(Of Dialog1)(Sub(d)
                                                  d.TabControl1.SelectedTab = d.TabItem2
                                                  d.TextBox_Name.Text = "Guest Kim"
                                                  d.OK_Button.PerformClick()
                                              End Sub)
                       End Sub, Function(f) f.TabStrip1.Tabs.Count > 0 AndAlso Not f.CircularProgress1.Visible)
        Assert.Equal("Guest Kim", main.g_username)
        Assert.False(main.g_iesSucess)
        Assert.False(main.g_Save_ServerSync)
        Assert.False(main.g_Open_ServerSync)
        Assert.Equal({"Agenda", "Notes"}, main.TabStrip1.Tabs.Cast(Of DevComponents.DotNetBar.BaseItem).Select(Function(t) t.Text).ToArray())
    End Sub

    ' The registration link of DialogLogin hands the configured registration page to the shell (xdg-open on
    ' Linux, stood in for here by a script that notes what it is given).
    <Fact>
    Public Sub RegistrationLinkOpensTheRegistrationPage()
        Dim bin = Directory.CreateDirectory(Path.Combine(Environment.CurrentDirectory, "xdg")).FullName, got = Path.Combine(bin, "opened")
        File.Delete(got)
        File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > """ & got & ".part"" && mv """ & got & ".part"" """ & got & """" & vbLf)
        Process.Start("chmod", "+x """ & Path.Combine(bin, "xdg-open") & """").WaitForExit()
        Dim oldPath = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", bin & ":" & oldPath)
        Try
            WriteConfig("regist_server," & ServerUrl & "/regist.html")
            Run(Sub()
                    PickServer(0)
                    Answer(Of DialogLogin)(Sub(d)
                                               Raise(d.LabelX3, "Click")
                                               d.Close()
                                           End Sub)
                End Sub, Function(f) Not f.LabelItem_pagelabel.Visible)
            Dim until = Date.Now.AddSeconds(10)
            While Not File.Exists(got) AndAlso Date.Now < until
                Threading.Thread.Sleep(50)
            End While
        Finally
            Environment.SetEnvironmentVariable("PATH", oldPath)
        End Try
        Assert.Equal(ServerUrl & "/regist.html", File.ReadAllText(got).Trim())
    End Sub

    ' Course/meeting mode: DialogCourse lists today's and later courses and filters them by room and by date (also
    ' where the date separator is not "/"); the course opened becomes the program's course and room.
    <Fact>
    Public Sub CourseListFiltersByRoomAndDate()
        WriteConfig("OpenCourse,1", "startpage_url,")
        Dim all, byRoom, byDate, today As String(), main As Form1 = Nothing
        InGerman(Sub() main = Run(Sub()
                           PickServer(0)
                           Login1("alice", "alice1")
                           Answer(Of DialogCourse)(Sub(d)
                                                       all = Courses(d)
                                                       d.ComboBoxEx_Room.SelectedItem = d.ComboBoxEx_Room.Items.Cast(Of Object).First(Function(i) i.ToString() = "Room 1")
                                                       byRoom = Courses(d)
                                                       d.DateTimeInput_Start.Value = Date.Today.AddDays(1)
                                                       byDate = Courses(d)
                                                       d.DateTimeInput_Start.Value = Date.Today
                                                       today = d.AdvTree1.Nodes.Cast(Of DevComponents.AdvTree.Node).Where(Function(n) n.Text = R.TEXT_TODAY).SelectMany(Function(n) n.Nodes.Cast(Of DevComponents.AdvTree.Node)).Select(Function(n) n.Text).ToArray()
                                                       d.AdvTree1.SelectedNode = Nodes(d.AdvTree1.Nodes).First(Function(n) n.Text = "C100")
                                                       d.ButtonX2.PerformClick()
                                                   End Sub)
                       End Sub, Function(f) f.ButtonItem_httpstatus.Visible))
        Assert.Equal({"C100", "C200"}, all)
        Assert.Equal({"C100"}, byRoom)
        Assert.Empty(byDate)
        Assert.Equal({"C100"}, today)
        Assert.Equal("C100", main.g_courseid)
        Assert.Equal("r1", main.my_room)
    End Sub

    ' Lesson mode: DialogLesson shows the lessons running today of the first category with their thumbnails from
    ' getImage.php (also where the date separator is not "/"); a click on another category's tab shows that
    ' category's (none today), a click back the first ones again; a double-click opens the lesson.
    <Fact>
    Public Sub LessonListShowsThumbnailsAndOpensTheLesson()
        WriteConfig("OpenCourse,1", "startpage_url,")
        Dim lessons, tabs, other, back As String(), pics As Integer(), thumb As Drawing.Size, main As Form1 = Nothing
        Dim shown = Function(d As DialogLesson) d.ListViewEx1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
        InGerman(Sub() main = Run(Sub()
                           PickServer(1)
                           Login1("alice", "alice1")
                           Answer(Of DialogLesson)(Sub(d)
                                                       lessons = shown(d)
                                                       tabs = d.SuperTabStrip1.Tabs.Cast(Of DevComponents.DotNetBar.BaseItem).Select(Function(t) t.Text).ToArray()
                                                       pics = d.ListViewEx1.Items.Cast(Of ListViewItem).Select(Function(i) i.ImageIndex).ToArray()
                                                       d.SuperTabStrip1.SelectedTabIndex = 1
                                                       other = shown(d)
                                                       d.SuperTabStrip1.SelectedTabIndex = 0
                                                       back = shown(d)
                                                       If back.Length = 0 Then d.Close() : Return ' none to open (the asserts below fail)
                                                       thumb = d.ImageList1.Images(0).Size
                                                       d.ListViewEx1.Items(0).Selected = True
                                                       Raise(d.ListViewEx1, "DoubleClick")
                                                   End Sub)
                       End Sub, Function(f) f.ButtonItem_httpstatus.Visible))
        Assert.Equal({"Algebra basics"}, lessons)
        Assert.Equal({"Math", "Meeting"}, tabs)
        Assert.Equal({0}, pics)
        Assert.False(thumb.IsEmpty)
        Assert.Empty(other)
        Assert.Equal(lessons, back)
        Assert.Equal("C100", main.g_courseid)
        Assert.Equal("r1", main.my_room)
    End Sub

    ' Joining a meeting (isjoin, join, clientconfig.php) downloads its manifest and documents, a PDF and a zip
    ' kit, and each opens in a tab of its own; the server counts the user in, and the course's settings apply (quiz=0).
    <Fact>
    Public Sub JoiningDownloadsTheDocumentsIntoTabs()
        Dim tabs As String() = Nothing, pages As Integer() = Nothing, joined As String = Nothing, quiz As Boolean = True, start As Boolean = True
        InMeeting("C200", Sub(f)
                              tabs = f.TabStrip1.Tabs.Cast(Of DevComponents.DotNetBar.BaseItem).Select(Function(t) t.Text).ToArray()
                              pages = f.MdiChildren.OfType(Of FormDocument).Select(Function(d) d.PdfDocument1.PageCount).ToArray()
                              start = f.MdiChildren.OfType(Of FormWebBrowser).Any()
                              joined = Rest("isjoin", "<UserID>u1</UserID><CourseID>C200</CourseID>")
                              quiz = f.g_quizefunc
                          End Sub)
        Assert.Equal({"Agenda", "Notes"}, tabs)
        Assert.Equal({1, 1}, pages)
        Assert.Equal("true", joined)
        Assert.False(quiz)
        Assert.False(start) ' startpage_url configured empty
    End Sub

    ' Whiteboards: the annotation file of a whiteboard whose blank PDF is gone gets its pages made anew (as a
    ' shared whiteboard's does) rather than a request to find the PDF.
    <Fact>
    Public Sub WhiteboardWithoutItsPdfIsMadeAnew()
        WriteConfig()
        Dim name = Guid.NewGuid().ToString("N") & "_whitepage", restored As Boolean, pages As Integer, made As Boolean
        Run(Sub()
                PickServer(0)
                Answer(Of DialogLogin)(Sub(d) d.Close())
                Answer(Of Form)(Sub(m) m.DialogResult = DialogResult.No, Function(m) MsgText(m) IsNot Nothing)
            End Sub, Function(f) Not f.LabelItem_pagelabel.Visible,
            Sub(f)
                Dim x = f.g_ekitpath & name & ".xml"
                File.WriteAllText(x, "<telnoNorView_View FileName=""" & name & ".pdf"" CourseID=""C100"" Title=""Whiteboard"" PageCount=""2""><telnoNorView_Page page=""1""></telnoNorView_Page><telnoNorView_Page page=""2""></telnoNorView_Page></telnoNorView_View>")
                Dim d As New FormDocument With {.MdiParent = f, .frmForm1 = f}
                d.FormDocument_PreShown()
                d.Show()
                restored = f.restoreAnnotation(d, x, "")
                pages = d.PdfDocument1.PageCount
                made = File.Exists(f.g_ekitpath & name & ".pdf")
                d.DocumentChange = False
                d.Close()
                File.Delete(x)
                File.Delete(f.g_ekitpath & name & ".pdf")
            End Sub)
        Assert.True(restored)
        Assert.True(made)
        Assert.Equal(2, pages)
    End Sub

    ' A configured start page opens in a window of its own before the documents, on the first tab (Mono's
    ' WebBrowser has no engine: the page itself stays blank); the course opens on its default document, and the start
    ' page's tab shows it again.
    <Fact>
    Public Sub StartPageOpens()
        Dim start As Form = Nothing, tabs As String() = Nothing, first As String = Nothing, shown As Form = Nothing
        InMeeting("C100", Sub(f)
                              start = f.MdiChildren.FirstOrDefault(Function(c) TypeOf c Is FormWebBrowser)
                              tabs = f.TabStrip1.Tabs.Cast(Of DevComponents.DotNetBar.BaseItem).Select(Function(t) t.Text).ToArray()
                              first = f.ActiveMdiChild.Text
                              f.TabStrip1.SelectedTabIndex = 0
                              shown = f.ActiveMdiChild
                          End Sub, "startpage_url," & ServerUrl & "/start.html")
        Assert.NotNull(start)
        Assert.Equal({R.TITLE_STARTPAGE, "Introduction"}, tabs)
        Assert.Equal("Introduction", first)
        Assert.Same(start, shown)
    End Sub

    ' After joining, the status bar shows the meeting's elapsed time and cost (mode=cost), and Timer3 keeps them
    ' current.
    <Fact>
    Public Sub ElapsedTimeAndCostAreShownAndKeptCurrent()
        Dim first As String = Nothing, later As String = Nothing, running As Boolean
        InMeeting("C100", Sub(f)
                              first = f.LabelItem_MeetingStatus.Text
                              f.Timer3.Interval = 200
                              Pump(Function() f.LabelItem_MeetingStatus.Text <> first, 10)
                              later = f.LabelItem_MeetingStatus.Text
                              running = f.Timer3.Enabled
                          End Sub)
        Assert.StartsWith(R.TEXT_HAED_ELAPSE & "0:0", first)
        Assert.Contains(R.TEXT_HEAD_COST & R.TEXT_CURENCY, first)
        Assert.NotEqual(first, later)
        Assert.StartsWith(R.TEXT_HAED_ELAPSE, later)
        Assert.True(running)
    End Sub

    ' Closing the window leaves the meeting: the server hears mode=exit and the message relay mode=end, and the
    ' downloaded documents and the recovery list course.tmp are removed.
    <Fact>
    Public Sub ClosingLeavesTheMeetingAndCleansUp()
        Dim temps As String() = Nothing, courseTmp As String = Nothing, mark As Long
        Dim main = InMeeting("C100", Sub(f)
                                         temps = f.g_tempfiles.Cast(Of String).ToArray()
                                         courseTmp = Path.Combine(Path.GetTempPath(), Convert.ToBase64String(Encoding.UTF8.GetBytes(f.g_username)), "course.tmp")
                                         Assert.True(File.Exists(courseTmp) AndAlso temps.All(Function(t) File.Exists(t)))
                                         Assert.Equal("true", Rest("isjoin", "<UserID>u1</UserID><CourseID>C100</CourseID>"))
                                         mark = New FileInfo(Path.Combine(Environment.GetEnvironmentVariable("HOME"), "server", "requests.log")).Length
                                     End Sub)
        Assert.Equal("false", Rest("isjoin", "<UserID>u1</UserID><CourseID>C100</CourseID>"))
        Assert.Contains("/restmessage.php?mode=end&from=u1&group=r1", Requests(mark))
        Assert.NotEmpty(temps)
        Assert.DoesNotContain(temps, Function(t) File.Exists(t))
        Assert.False(File.Exists(courseTmp))
    End Sub
End Class
