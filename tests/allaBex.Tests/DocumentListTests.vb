Imports System.Collections.Specialized
Imports System.IO.Compression
Imports System.Net
Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Text
Imports System.Threading
Imports Microsoft.Win32
Imports R = allaBex.My.Resources.Resources

' Getting documents: course kits (CD, server list, local kit folder), annotations saved on the server, recovery,
' related documents, switching the meeting, and the hidden menu jobs New, Open, Close, Recent.
Public Class DocumentListTests
    Implements IDisposable
    Private Const Key As String = "Software\System Technology i\telnoNor Viewer"
    Private Shared ReadOnly Guest As String = "docs" & Process.GetCurrentProcess().Id
    ' The tests' files, and a folder outside the temp folder (documents there go to the Recent list); both are removed
    ' after each test with the guest's temp folder.
    Private Shared ReadOnly Work As String = Path.Combine(Path.GetTempPath(), "allaBexDocs" & Process.GetCurrentProcess().Id)
    Private Shared ReadOnly Own As String = "/var/tmp/allaBexDocs" & Process.GetCurrentProcess().Id
    Private ReadOnly Kits As String = Folder("kits")

    ' Starts Form1 with the config lines and the settings given (restored after; the kit folder is Kits), answers the
    ' dialogs on the way (answers), runs body once Load and Shown are done, then closes it.
    Private Sub Session(settings As String(), config As String(), answers As Action, body As Action(Of Form1))
        File.WriteAllLines(ConfigFile, config)
        Dim existed = Registry.CurrentUser.OpenSubKey(Key) IsNot Nothing
        Dim k As RegistryKey = Registry.CurrentUser.CreateSubKey(Key)
        Dim old = k.GetValueNames().ToDictionary(Function(n) n, Function(n) k.GetValue(n))
        Dim all = {"eKitPath", Kits & "\", "autoPath", "0"}.Concat(settings).ToArray()
        For i = 0 To all.Length - 1 Step 2
            k.SetValue(all(i), all(i + 1))
        Next
        k.Close()
        Dim err As Exception = Nothing
        Dim onErr As ThreadExceptionEventHandler = Sub(s, e) err = e.Exception
        Try
            OnUi(Sub()
                     AddHandler Application.ThreadException, onErr
                     If config.Contains("autoconfig,1") Then
                         Answer(Of DialogServer)(Sub(d)
                                                     d.ListBox1.SelectedIndex = 0
                                                     d.DialogResult = DialogResult.OK
                                                 End Sub)
                     End If
                     answers?.Invoke()
                     ' A message box left unanswered for 5 s fails the test (and is closed, as is every one after it).
                     Dim seen As New Dictionary(Of Form, Date), unexpected As Action = Nothing
                     unexpected = Sub() Answer(Of Form)(Sub(m)
                                                            If err Is Nothing Then err = New Exception("Unexpected message: " & MsgText(m))
                                                            m.Close()
                                                            unexpected()
                                                        End Sub, Function(m)
                                                                     If MsgText(m) Is Nothing Then Return False
                                                                     If Not seen.ContainsKey(m) Then seen(m) = Date.Now
                                                                     Return Date.Now > seen(m).AddSeconds(5)
                                                                 End Function)
                     unexpected()
                     Dim f As New Form1, shown = False
                     AddHandler f.Shown, Sub() shown = True
                     ' A dialog still open after 60 s (a broken job) is cancelled, so that the test fails instead of waiting.
                     Dim guard As New Windows.Forms.Timer With {.Interval = 60000, .Enabled = True}
                     AddHandler guard.Tick, Sub() Application.OpenForms.Cast(Of Form).Where(Function(o) o.Modal).ToList().ForEach(Sub(o) o.DialogResult = DialogResult.Cancel)
                     Try
                         f.Show()
                         Assert.True(Pump(Function() shown OrElse err IsNot Nothing, 60))
                         If err Is Nothing Then body(f)
                     Finally
                         For Each d In f.MdiChildren.OfType(Of FormDocument)()
                             d.DocumentChange = False
                         Next
                         f.Close()
                         guard.Dispose()
                         RemoveHandler Application.ThreadException, onErr
                     End Try
                 End Sub)
        Finally
            Registry.CurrentUser.DeleteSubKeyTree(Key)
            If existed Then
                k = Registry.CurrentUser.CreateSubKey(Key)
                For Each n As String In old.Keys : k.SetValue(n, old(n)) : Next
                k.Close()
            End If
        End Try
        If err IsNot Nothing Then Throw New Exception(err.Message & vbLf & err.StackTrace, err)
    End Sub

    Private Shared Function Served(ParamArray lines() As String) As String()
        Return {"autoconfig,1", "configserver_url," & ServerUrl}.Concat(lines).ToArray()
    End Function

    Private Shared Function Pdf(name As String) As String
        Return Path.Combine(RepoRoot, "stubs/server/data/docs", name)
    End Function

    Private Shared Function Folder(name As String) As String
        Dim d = Path.Combine(Work, name)
        If Directory.Exists(d) Then Directory.Delete(d, True)
        Return Directory.CreateDirectory(d).FullName
    End Function

    ' A kit folder: K1.xml naming a.pdf (2 pages) and b.pdf (the default), and any extra files.
    Private Shared Function KitFolder(dir As String) As String
        Directory.CreateDirectory(dir)
        File.Copy(Pdf("C100/intro.pdf"), Path.Combine(dir, "a.pdf"), True)
        File.Copy(Pdf("C200/agenda.pdf"), Path.Combine(dir, "b.pdf"), True)
        File.WriteAllText(Path.Combine(dir, "K1.xml"), "<telnoNor_Course id=""K1"" name=""Kit one""><telnoNor_eKit file=""a.pdf"" name=""Part A""/><telnoNor_eKit file=""b.pdf"" name=""Part B"" default=""true""/></telnoNor_Course>")
        Return dir
    End Function

    ' An annotation file as the program saves it, with a note on page 1.
    Private Shared Function NoteXml(file As String, course As String, note As String) As String
        Return "<?xml version=""1.0"" encoding=""utf-8""?><telnoNorView_View FileName=""" & file & """ CourseID=""" & course & """ CourseSchID="""" Title=""" & file &
            """><telnoNorView_Page page=""1""><telnoNorView_Annotations/><telnoNorView_Notes CreationDate=""2024/01/01 10:00:00"" ModifiedDate=""2024/01/01 10:00:00"">" & note &
            "</telnoNorView_Notes></telnoNorView_Page></telnoNorView_View>"
    End Function

    ' The kit on "CD": K1.iekit, the kit zip encrypted as Load_Contents decrypts it (DES, key and IV from the kit key).
    Private Shared Function CdWithKit() As String
        Dim cd = Folder("cd"), zip = Path.Combine(Work, "K1.zip")
        If File.Exists(zip) Then File.Delete(zip)
        ZipFile.CreateFromDirectory(KitFolder(Folder("kitsrc")), zip)
        Dim kb = Encoding.UTF8.GetBytes("YOUR-EKIT-KEY"), dk(7) As Byte
        For i = 0 To kb.Length - 1 : dk(i Mod 8) = dk(i Mod 8) Xor kb(i) : Next
        Using des As New DESCryptoServiceProvider With {.Key = dk, .IV = dk}, o = File.Create(Path.Combine(cd, "K1.iekit")), c As New CryptoStream(o, des.CreateEncryptor(), CryptoStreamMode.Write)
            Dim b = File.ReadAllBytes(zip)
            c.Write(b, 0, b.Length)
        End Using
        Return cd
    End Function

    ' Course kits from CD; the start page (shown beside the documents) is the stand-in server's.
    Private Shared Function CdConfig() As String()
        Return {"OpenCourse,1", "doc_url,cddrive", "startpage_url," & ServerUrl & "/"}
    End Function

    Private Shared Function UserTemp() As String
        Return Path.Combine(Path.GetTempPath(), Convert.ToBase64String(Encoding.UTF8.GetBytes(Guest)))
    End Function

    ' The CD kit confirmed in Dialog1 as a guest.
    Private Shared Sub AsGuest()
        Answer(Of Dialog1)(Sub(d)
                               d.TabControl1.SelectedTab = d.TabItem2
                               d.TextBox_Name.Text = Guest
                               d.OK_Button.PerformClick()
                           End Sub)
    End Sub

    Private Shared Sub LoginAlice()
        Answer(Of DialogLogin)(Sub(d)
                                   d.TextBox_LoginID.Text = "alice"
                                   d.TextBox_Password.Text = "alice1"
                                   d.Button1.PerformClick()
                               End Sub)
    End Sub

    ' Logs in through Dialog1 (as the teacher, whose temp folder other tests' alice does not share) and picks the course in
    ' DialogCourse (meeting mode); still being in the course from an earlier session is confirmed.
    Private Shared Sub Meeting(course As String, Optional loginFirst As Boolean = True)
        AnswerMsg(R.MSG_LOGIN_CONFIRM, DialogResult.Yes)
        If loginFirst Then
            Answer(Of Dialog1)(Sub(d)
                                   d.TextBox_LoginID.Text = "teacher"
                                   d.TextBox_Password.Text = "teach1"
                                   d.OK_Button.PerformClick()
                               End Sub)
        End If
        Answer(Of DialogCourse)(Sub(d)
                                    d.AdvTree1.SelectedNode = Nodes(d.AdvTree1.Nodes).First(Function(n) n.Text = course)
                                    d.ButtonX2.PerformClick()
                                End Sub)
    End Sub

    Private Shared Function Nodes(c As TreeNodeCollection) As IEnumerable(Of TreeNode)
        Return c.Cast(Of TreeNode).SelectMany(Function(n) {n}.Concat(Nodes(n.Nodes)))
    End Function

    ' Picks the first row of the next FormServerList for which row holds, by a double-click as a user does.
    Private Shared Sub PickRow(row As Func(Of ListViewItem, Boolean))
        Answer(Of FormServerList)(Sub(d)
                                      Dim it = d.ListViewEx1.Items.Cast(Of ListViewItem).First(row)
                                      d.ListViewEx1.SelectedItems.Clear()
                                      it.Selected = True
                                      Raise(d.ListViewEx1, "DoubleClick")
                                  End Sub)
    End Sub

    ' Answers the next message box that says text.
    Private Shared Sub AnswerMsg(text As String, result As DialogResult)
        Answer(Of Form)(Sub(m) m.DialogResult = result, Function(m) MsgText(m) = text)
    End Sub

    ' The text of a message box (Mono's MessageBoxForm), Nothing for other forms.
    Private Shared Function MsgText(f As Form) As String
        Return CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(f))
    End Function

    ' Picks file in the next open-file dialog (Mono's), as a user types the name and presses Open.
    Private Shared Sub AnswerFile(file As String)
        Answer(Of Form)(Sub(d)
                            All(d).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                            All(d).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
                        End Sub, Function(d) All(d).OfType(Of Button).Any(Function(b) b.Text.Replace("&", "") = "Open"))
    End Sub

    Private Shared Function All(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(All(x)))
    End Function

    Private Shared Sub Raise(c As Control, what As String)
        GetType(Control).GetMethod("On" & what, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    ' Clicks the menu item of that name (a DotNetBar item as shown, also a hidden one), as the menu does.
    Private Shared Sub Click(f As Control, name As String)
        Items(f).First(Function(i) i.Name = name).PerformClick()
    End Sub

    Private Shared Function Items(c As Control) As IEnumerable(Of ToolStripItem)
        Dim own = If(TypeOf c Is ToolStrip, DirectCast(c, ToolStrip).Items.Cast(Of ToolStripItem)(), Enumerable.Empty(Of ToolStripItem)())
        Return own.Concat(own.OfType(Of ToolStripDropDownItem).SelectMany(Function(d) Items(d.DropDown))).Concat(c.Controls.Cast(Of Control).SelectMany(Function(x) Items(x)))
    End Function

    Private Shared Function Docs(f As Form1) As FormDocument()
        Return f.MdiChildren.OfType(Of FormDocument)().ToArray()
    End Function

    Private Shared Function Tabs(f As Form1) As String()
        Return f.TabStrip1.Tabs.Cast(Of Object).Select(Function(t) CStr(CallByName(t, "Text", CallType.Get))).ToArray()
    End Function

    Private Shared Function OwnFolder() As String
        Return Directory.CreateDirectory(Own).FullName
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each d In {Work, Own, UserTemp()}
            If Directory.Exists(d) Then Directory.Delete(d, True)
        Next
    End Sub

    ' A course kit on CD opens a tab per document (the default one selected) after the guest confirms; the
    ' documents are listed in the user's course.tmp for recovery.
    <Fact>
    Public Sub CourseKitFromCdOpensItsDocuments()
        Session({"CDPath", CdWithKit()}, CdConfig(), AddressOf AsGuest,
                Sub(f)
                    Assert.Equal({"Part A", "Part B"}, Tabs(f))
                    Assert.Equal(1, f.TabStrip1.SelectedTabIndex)
                    Dim listed = File.ReadAllLines(Path.Combine(UserTemp(), "course.tmp"))
                    Assert.Equal({"a.pdf,Part A", "b.pdf,Part B"}, listed.Select(Function(l) l.Substring(l.IndexOf(","c) + 1)))
                    Assert.Equal(Docs(f).Select(Function(d) d.FileName).OrderBy(Function(x) x), listed.Select(Function(l) l.Split(","c)(0)).OrderBy(Function(x) x))
                End Sub)
    End Sub

    ' A note typed in a CD kit document is autosaved; after a crash (the files it left behind) the next start
    ' offers recovery and reopens the documents with the note.
    <Fact>
    Public Sub NoteOfACrashedSessionIsRecovered()
        Dim cd = CdWithKit(), kept = Folder("crash")
        Session({"CDPath", cd}, CdConfig(), AddressOf AsGuest,
                Sub(f)
                    Dim d = Docs(f).First(Function(x) x.Text = "Part A")
                    d.Activate()
                    d.RichTextBox1.Text = "remember this"
                    f.Timer_AutoSave.Interval = 50
                    Assert.True(Pump(Function() File.Exists(d.FileName & ".note"), 10))
                    For Each x In Directory.GetFiles(UserTemp())
                        File.Copy(x, Path.Combine(kept, Path.GetFileName(x)))
                    Next
                End Sub)
        For Each x In Directory.GetFiles(kept)
            File.Copy(x, Path.Combine(UserTemp(), Path.GetFileName(x)), True)
        Next
        Session({"CDPath", cd}, CdConfig(),
                Sub()
                    AsGuest()
                    AnswerMsg(R.MSG_CONF_RECOV, DialogResult.Yes)
                End Sub,
                Sub(f)
                    Assert.Equal({"Part A", "Part B"}, Tabs(f))
                    Assert.Equal("remember this", Docs(f).First(Function(x) x.Text = "Part A").notes_text(0))
                End Sub)
    End Sub

    ' A document added to the meeting (control-add-document from the presenter) joins the recovery list course.tmp
    ' beside the meeting's own.
    <Fact>
    Public Sub AddedDocumentJoinsTheRecoveryList()
        Session({}, Served("OpenCourse,1", "startpage_url,"), Sub() Meeting("C100"),
                Sub(f)
                    Dim b = "--b" & vbCrLf & "Content-Disposition: form-data; name=""{0}""" & vbCrLf & vbCrLf & "{1}" & vbCrLf
                    Using c As New WebClient
                        c.Headers(HttpRequestHeader.ContentType) = "multipart/form-data; boundary=b"
                        Dim head = String.Format(b, "loginid", "teacher") & String.Format(b, "password", "teach1") & String.Format(b, "eventid", "C100") &
                            "--b" & vbCrLf & "Content-Disposition: form-data; name=""upfile[]""; filename=""added.pdf""" & vbCrLf & vbCrLf
                        c.UploadData(ServerUrl & "/restupload.php", Encoding.ASCII.GetBytes(head).Concat(File.ReadAllBytes(Pdf("C200/agenda.pdf"))).Concat(Encoding.ASCII.GetBytes(vbCrLf & "--b--" & vbCrLf)).ToArray())
                        c.Headers(HttpRequestHeader.ContentType) = "application/x-www-form-urlencoded"
                        c.UploadString(ServerUrl & "/restmessage.php?mode=send&from=x1&to=r1", "xml=control-add-document%2Cr1%2C")
                    End Using
                    Try
                        Assert.True(Pump(Function() Docs(f).Any(Function(d) d.PdfFileName = "added.pdf"), 20))
                        Dim listed = File.ReadAllLines(Path.Combine(Path.GetTempPath(), Convert.ToBase64String(Encoding.UTF8.GetBytes(f.g_username)), "course.tmp"))
                        Assert.Equal({"intro.pdf", "added.pdf"}, listed.Select(Function(l) l.Split(","c)(1)))
                    Finally
                        Using c As New WebClient
                            c.UploadValues(ServerUrl & "/removeDoc.php", New NameValueCollection From {{"loginid", "teacher"}, {"password", "teach1"}, {"eventid", "C100"}, {"files", "added.pdf"}})
                        End Using
                    End Try
                End Sub)
    End Sub

    ' The server's course list (a row per course date) picks a course, whose zip is downloaded, unpacked and
    ' opened; another course kept in the kit folder does not stand in for it.
    <Fact>
    Public Sub CourseFromServerListIsDownloadedAndOpened()
        KitFolder(Path.Combine(Kits, "C200"))
        File.Move(Path.Combine(Kits, "C200", "K1.xml"), Path.Combine(Kits, "C200", "C200.xml"))
        Dim tomorrow = Date.Today.AddDays(1).ToString("yyyy/MM/dd")
        Session({}, Served("green_option,1"),
                Sub()
                    LoginAlice()
                    PickRow(Function(r) r.Text = "C100" AndAlso r.SubItems(2).Text.StartsWith(tomorrow))
                End Sub,
                Sub(f)
                    Assert.Equal({"Introduction"}, Tabs(f))
                    Assert.Equal(2, Docs(f).Single().PdfDocument1.PageCount)
                    Assert.Equal("Algebra basics", f.g_coursename)
                    Assert.False(Directory.Exists(Path.Combine(Kits, "C100")))
                End Sub)
        ' A download that fails (the server cannot read the course) is reported; nothing opens, and no empty folder
        ' is left to pass for the course later.
        Dim listing = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "server", "docs", "C100.xml")
        Directory.CreateDirectory(Path.GetDirectoryName(listing))
        File.WriteAllText(listing, "<telnoNor_Course")
        Try
            Session({}, Served("green_option,1"),
                    Sub()
                        LoginAlice()
                        PickRow(Function(r) r.Text = "C100")
                        AnswerMsg(R.MSG_ERR_SERVER1, DialogResult.OK)
                    End Sub,
                    Sub(f)
                        Assert.Empty(Tabs(f))
                        Assert.False(Directory.Exists(Path.Combine(Kits, "C100")))
                    End Sub)
        Finally
            File.Delete(listing)
        End Try
    End Sub

    ' Without a login the kits in the local kit folder are listed; the chosen one opens, a document with an
    ' annotation file next to it with that file's notes.
    <Fact>
    Public Sub LocalKitOpensWithItsAnnotations()
        Dim kit = KitFolder(Path.Combine(Kits, "K1"))
        File.WriteAllText(Path.Combine(kit, "a.xml"), NoteXml("a.pdf", "K1", "from last time"))
        Session({}, Served("green_option,1"),
                Sub()
                    For i = 1 To 3 ' at start, then again as each document opens with server sync
                        Answer(Of DialogLogin)(Sub(d) d.Close())
                    Next
                    PickRow(Function(r) r.Text = "K1")
                End Sub,
                Sub(f)
                    Assert.Equal(2, Docs(f).Length)
                    Assert.Equal("from last time", Docs(f).Single(Function(d) d.FileName.EndsWith("a.pdf")).notes_text(0))
                End Sub)
    End Sub

    ' The user's annotation files on the server are listed by course; the chosen course's are fetched and opened
    ' on the documents in the kit folder.
    <Fact>
    Public Sub AnnotationsSavedOnTheServerAreOpened()
        Directory.CreateDirectory(Path.Combine(Kits, "C100"))
        File.Copy(Pdf("C100/intro.pdf"), Path.Combine(Kits, "C100", "intro.pdf"))
        Using c As New WebClient
            c.UploadValues(ServerUrl & "/RestViewer.php?mode=save", New NameValueCollection From {
                           {"xml", "<XMLData><UserID>u1</UserID><CourseID>C100</CourseID><FileName>intro.pdf</FileName></XMLData>"},
                           {"xmldata", NoteXml("intro.pdf", "C100", "server note")}})
        End Using
        Session({}, Served(),
                Sub()
                    LoginAlice()
                    PickRow(Function(r) r.Text = "C100")
                End Sub,
                Sub(f)
                    Dim d = Docs(f).Single()
                    Assert.Equal(Path.Combine(Kits, "C100", "intro.pdf"), d.FileName.Replace("\", "/"))
                    Assert.Equal("server note", d.notes_text(0))
                End Sub)
    End Sub

    ' Reloading the meeting switches to another course, whose documents replace the old ones.
    <Fact>
    Public Sub ReloadSwitchesTheMeeting()
        Session({}, Served("OpenCourse,1", "startpage_url,"), Sub() Meeting("C200"),
                Sub(f)
                    Assert.Equal("C200", f.g_courseid)
                    Meeting("C100", False)
                    AnswerMsg(R.MSG_CHANGE_MEETING, DialogResult.Yes)
                    Click(f, "ButtonItem_ReloadDoc")
                    Assert.Equal("C100", f.g_courseid)
                    Assert.Equal({"intro.pdf"}, Docs(f).Select(Function(d) d.PdfFileName).Where(Function(n) n.EndsWith(".pdf")))
                End Sub)
    End Sub

    ' A document that the course lists and the server no longer has ends the opening with the server's answer
    ' (instead of waiting for it for ever), and the program closes as on any failed download.
    <Fact>
    Public Sub MissingCourseDocumentIsReported()
        Dim listing = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "server", "docs", "C100.xml"), told As String = Nothing
        Directory.CreateDirectory(Path.GetDirectoryName(listing))
        File.WriteAllText(listing, "<telnoNor_Course id=""C100"" name=""Algebra basics""><telnoNor_eKit file=""gone.pdf"" name=""Gone"" default=""true""/></telnoNor_Course>")
        Try
            Session({}, Served("OpenCourse,1", "startpage_url,"),
                    Sub()
                        Meeting("C100")
                        Answer(Of Form)(Sub(m)
                                            told = MsgText(m)
                                            m.DialogResult = DialogResult.OK
                                        End Sub, Function(m) If(MsgText(m), "").StartsWith(String.Format(R.MSG_ERR_EKITSERVER1, "", "").Trim()))
                    End Sub,
                    Sub(f)
                        Assert.False(f.Visible)
                        ' Form1_Shown goes on to join the room after the close (where the program's process ends); the event
                        ' stream that it starts is stopped, as it would hold a connection that the next tests need.
                        f.GetType().GetMethod("sseStop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
                    End Sub)
        Finally
            File.Delete(listing)
        End Try
        Assert.Equal(String.Format(R.MSG_ERR_EKITSERVER1, HttpStatusCode.NotFound, "Not Found"), told)
    End Sub

    ' A related document picked from the server's course list with documents is downloaded and opened beside
    ' the meeting's own.
    <Fact>
    Public Sub RelatedDocumentIsAdded()
        Session({}, Served("OpenCourse,1", "startpage_url,"), Sub() Meeting("C200"),
                Sub(f)
                    Dim before = Docs(f).Length
                    PickRow(Function(r) r.Text = "" AndAlso r.SubItems(1).Text = "Introduction")
                    Click(f, "ButtonItem_RefDoc")
                    Assert.Equal(before + 1, Docs(f).Length)
                    Assert.Equal(2, Docs(f).Single(Function(d) d.PdfFileName = "intro.pdf").PdfDocument1.PageCount)
                End Sub)
    End Sub

    ' The server's course list as Save (FormDocument's closing calls it) offers it for a document without a course,
    ' filtered to one training company: the row picked gives its own course's name and schedule, though a row the
    ' filter leaves out comes before it.
    <Fact>
    Public Sub CourseChosenFromAFilteredListIsTheOnePicked()
        Dim mine = Path.Combine(OwnFolder(), "corp.pdf")
        File.Copy(Pdf("C100/intro.pdf"), mine)
        Session({"OpenServerSync", "0"}, Served(),
                Sub()
                    Answer(Of DialogLogin)(Sub(d)
                                               d.TextBox_LoginID.Text = "dave"
                                               d.TextBox_Password.Text = "dave1"
                                               d.Button1.PerformClick()
                                           End Sub)
                End Sub,
                Sub(f)
                    AnswerFile(mine)
                    Click(f, "ButtonItem_New")
                    Answer(Of FormSelTrCorp)(Sub(c)
                                                 c.CheckBoxX2.Checked = True
                                                 c.ButtonX1.PerformClick()
                                             End Sub)
                    PickRow(Function(r) r.Text = "C200")
                    f.ButtonItem_Save_Click(Nothing, Nothing)
                    Assert.Equal({"C200", "Project meeting", "S200"}, {f.g_courseid, f.g_coursename, f.g_courseschid})
                End Sub)
    End Sub

    ' New opens a PDF picked in the open dialog in a tab of its own and puts it first in the Recent list.
    <Fact>
    Public Sub NewOpensAPdfAndRecordsIt()
        Dim mine = Path.Combine(OwnFolder(), "mine.pdf")
        File.Copy(Pdf("C100/intro.pdf"), mine)
        Session({"FileList1", "&1 /old.pdf"}, Served(), Sub() Answer(Of DialogLogin)(Sub(d) d.Close()),
                Sub(f)
                    AnswerFile(mine)
                    Answer(Of DialogLogin)(Sub(d) d.Close())
                    Click(f, "ButtonItem_New")
                    Assert.Equal({"mine.pdf"}, Tabs(f))
                    Dim k = Registry.CurrentUser.OpenSubKey(Key)
                    Assert.Equal({"&1 " & mine, "&2 /old.pdf"}, {k.GetValue("FileList1"), k.GetValue("FileList2")})
                    k.Close()
                End Sub)
    End Sub

    ' Open restores an annotation file picked in the open dialog onto its document in the kit folder.
    <Fact>
    Public Sub OpenRestoresAnAnnotationFile()
        Dim xml = Path.Combine(OwnFolder(), "a.xml")
        File.Copy(Pdf("C100/intro.pdf"), Path.Combine(Kits, "a.pdf"))
        File.WriteAllText(xml, NoteXml("a.pdf", "", "opened note"))
        Session({}, Served(), Sub() Answer(Of DialogLogin)(Sub(d) d.Close()),
                Sub(f)
                    AnswerFile(xml)
                    Click(f, "ButtonItem_Open")
                    Assert.Equal("opened note", Docs(f).Single().notes_text(0))
                End Sub)
    End Sub

    ' A file of the Recent list (as the list is kept) is offered at start and opens in a tab named after it.
    <Fact>
    Public Sub RecentFileReopens()
        Dim mine = Path.Combine(OwnFolder(), "recent.pdf")
        File.Copy(Pdf("C100/intro.pdf"), mine)
        Session({"FileList1", "&1 " & mine, "OpenServerSync", "0"}, Served(), Sub() Answer(Of DialogLogin)(Sub(d) d.Close()),
                Sub(f)
                    Items(f).First(Function(i) i.Text = "recent.pdf").PerformClick()
                    Assert.Equal({"recent.pdf"}, Tabs(f))
                    Assert.Equal(mine, Docs(f).Single().FileName)
                End Sub)
    End Sub

    ' Close closes the active document and removes its tab.
    <Fact>
    Public Sub CloseRemovesTheDocumentAndItsTab()
        Session({"CDPath", CdWithKit()}, CdConfig(), AddressOf AsGuest,
                Sub(f)
                    Dim active = f.GetFormDocument()
                    Click(f, "ButtonItem_Close")
                    Assert.Equal(1, Docs(f).Length)
                    Assert.DoesNotContain(active, Docs(f))
                    Assert.Equal(1, f.TabStrip1.Tabs.Count)
                End Sub)
    End Sub
End Class
