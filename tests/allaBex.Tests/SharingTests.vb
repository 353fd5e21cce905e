Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Text
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDFView4NET.Annotations
Imports R = allaBex.My.Resources.Resources

' Sharing live with the room as users run it: the program joins a meeting on the stand-in server, and the server's relay
' carries what another participant's program posts (as its sendBroadcastMessage does), or takes what this one sends.
Public Class SharingTests

    ' Starts the program, logs in and joins the course; before runs on Form1 at the login, body (from Form1's message
    ' loop, so that the dialogs it opens are answered) once receiving has started (the stream is open: a message
    ' posted earlier could go to the stream of the last test's program); then Form1 is closed, which ends the
    ' session on the relay. Every 20 s open dialogs are cancelled, and forms closed unless body runs (Form1 closed under a
    ' dialog that body waits in never ends the program's message loop), so that a broken job fails instead of hanging.
    Private Shared Sub InRoom(id As String, course As String, body As Action(Of Form1), Optional before As Action(Of Form1) = Nothing, Optional config As String() = Nothing, Optional ready As Func(Of Form1, Boolean) = Nothing)
        File.WriteAllLines(ConfigFile, If(config, Auto()))
        Dim err As Exception = Nothing, ran = False, done = False
        OnUi(Sub()
                 OwnSyncContext()
                 Dim guard As New Windows.Forms.Timer With {.Interval = 20000, .Enabled = True}
                 AddHandler guard.Tick, Sub() Application.OpenForms.Cast(Of Form).Reverse().ToList().ForEach(Sub(o) If o.Modal Then o.DialogResult = DialogResult.Cancel Else If Not ran OrElse done Then o.Close())
                 Answer(Of DialogServer)(Sub(d)
                                             d.ListBox1.SelectedIndex = 0
                                             d.DialogResult = DialogResult.OK
                                         End Sub)
                 Answer(Of Dialog1)(Sub(d)
                                        before?.Invoke(d.frmForm1)
                                        d.TextBox_LoginID.Text = id
                                        d.TextBox_Password.Text = Split("alice:alice1 teacher:teach1").First(Function(u) u.StartsWith(id & ":")).Substring(id.Length + 1)
                                        d.OK_Button.PerformClick()
                                    End Sub)
                 Answer(Of DialogCourse)(Sub(d)
                                             d.AdvTree1.SelectedNode = Nodes(d.AdvTree1.Nodes).First(Function(n) n.Text = course)
                                             d.ButtonX2.PerformClick()
                                         End Sub)
                 Answer(Of Form)(Sub(m) m.DialogResult = DialogResult.Yes, Function(m) MsgText(m) = R.MSG_LOGIN_CONFIRM)
                 Answer(Of Form1)(Sub(f)
                                      ran = True
                                      f.BeginInvoke(New Action(Sub()
                                                                   Try
                                                                       body(f)
                                                                   Catch ex As Exception
                                                                       err = ex
                                                                   End Try
                                                                   done = True
                                                                   For Each d In f.MdiChildren.OfType(Of FormDocument)()
                                                                       d.DocumentChange = False
                                                                   Next
                                                                   f.Close()
                                                               End Sub))
                                  End Sub, Function(f) Not ran AndAlso If(ready, Function(x) x.ButtonItem_httpstatus.Visible AndAlso x.ButtonItem_httpstatus.Enabled)(f))
                 Try
                     Call New Global.allaBex.My.MyApplication().Run({})
                 Finally ' a program that failed leaves no forms or guard behind for the next test
                     guard.Dispose()
                     Application.OpenForms.Cast(Of Form).Reverse().ToList().ForEach(Sub(o) o.Close())
                 End Try
             End Sub)
        Assert.True(ran, "the meeting did not start")
        If err IsNot Nothing Then Throw New Exception(err.Message & vbLf & err.StackTrace, err)
    End Sub

    ' The config of a participant of the auto-configured server (no start page unless given).
    Private Shared Function Auto(ParamArray lines() As String) As String()
        Return {"autoconfig,1", "configserver_url," & ServerUrl, "OpenCourse,1", "startpage_url,"}.Concat(lines).ToArray()
    End Function

    Private Shared Function Nodes(c As TreeNodeCollection) As IEnumerable(Of TreeNode)
        Return c.Cast(Of TreeNode).SelectMany(Function(n) {n}.Concat(Nodes(n.Nodes)))
    End Function

    ' The text of a message box (Mono's MessageBoxForm), Nothing for other forms.
    Private Shared Function MsgText(f As Form) As String
        Return CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(f))
    End Function

    ' What another participant's program posts to the relay (sendBroadcastMessage): to the room, or to one user.
    Private Shared Sub Post(msg As String, Optional [to] As String = "r1", Optional from As String = "t1")
        Using c As New WebClient
            c.Headers(HttpRequestHeader.ContentType) = "application/x-www-form-urlencoded"
            Assert.Equal("", c.UploadString(ServerUrl & "/restmessage.php?mode=send&from=" & from & "&to=" & [to], "xml=" & WebUtility.UrlEncode(msg)))
        End Using
    End Sub

    ' The room's (or a user's) messages of the meeting so far, as another participant gets them on joining.
    Private Shared Function Relayed(Optional room As String = "r1") As String()
        Using c As New WebClient
            Dim q = ServerUrl & "/restmessage.php?from=spy&group=" & room
            Dim r = c.UploadString(q & "&mode=recv&reset=yes", "")
            c.UploadString(q & "&mode=end", "")
            Return r.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
        End Using
    End Function

    Private Shared Function Server(path As String, Optional body As String = "") As String
        Using c As New WebClient
            c.Headers(HttpRequestHeader.ContentType) = "application/x-www-form-urlencoded"
            Return c.UploadString(ServerUrl & path, body)
        End Using
    End Function

    Private Shared Function B64(s As String) As String
        Return Convert.ToBase64String(Encoding.UTF8.GetBytes(s))
    End Function

    ' Pumps until cond holds (at most 10 s) and gives its final value.
    Private Shared Function Seen(cond As Func(Of Boolean)) As Boolean
        Return Pump(cond, 10)
    End Function

    ' Clicks the tool strip item that shows a DotNetBar item, as a user's click does.
    Private Shared Sub Click(f As Form1, item As DevComponents.DotNetBar.BaseItem)
        Items(Controls(f).OfType(Of ToolStrip).SelectMany(Function(s) s.Items.Cast(Of ToolStripItem))).First(Function(i) i.Name = item.Name).PerformClick()
    End Sub

    Private Shared Function Controls(c As Control) As IEnumerable(Of Control)
        Return {c}.Concat(c.Controls.Cast(Of Control).SelectMany(Function(x) Controls(x)))
    End Function

    Private Shared Function Items(l As IEnumerable(Of ToolStripItem)) As IEnumerable(Of ToolStripItem)
        Return l.SelectMany(Function(i) {i}.Concat(If(TypeOf i Is ToolStripDropDownItem, Items(CType(i, ToolStripDropDownItem).DropDownItems.Cast(Of ToolStripItem)), {})))
    End Function

    Private Shared Function Opened(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T).FirstOrDefault()
    End Function

    ' With server version 3 the room's traffic comes as server-sent events: the presenter's page reaches the
    ' participant.
    <Fact>
    Public Sub ReceivesTheRoomsTrafficAsServerSentEvents()
        InRoom("alice", "C100", Sub(f)
                                    Post("control-page,1,intro.pdf,r1,")
                                    Assert.True(Seen(Function() f.GetFormDocument().PdfPageView1.PageNumber = 1))
                                End Sub)
    End Sub

    ' Below server version 3 Timer2 polls the relay (mode=recv) for the room's traffic.
    <Fact>
    Public Sub PollsTheRelayBelowVersion3()
        InRoom("alice", "C100", Sub(f)
                                    Assert.True(f.Timer2.Enabled)
                                    Post("control-page,1,intro.pdf,r1,")
                                    Assert.True(Seen(Function() f.GetFormDocument().PdfPageView1.PageNumber = 1))
                                    f.Timer2.Stop() ' Form1 never disposes its timers: this one would go on polling after the test
                                End Sub, Sub(f) GetType(Form1).GetField("g_serverversion", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, 2), ready:=Function(f) f.ButtonItem_httpstatus.Visible)
    End Sub

    ' With vnc_connect set (a class without message server), datagrams to the room's UDP port are followed; one
    ' from another machine is sent here from another loopback address.
    <Fact>
    Public Sub ReceivesDatagramsOnTheRoomsPortWhenVncConnectIsSet()
        Dim port = FreeUdpPort(), admin = FreeUdpPort()
        Dim config = {"OpenCourse,1", "server_url," & ServerUrl, "doc_url," & ServerUrl & "/member/", "control_url," & ServerUrl & "/", "startpage_url,",
                      "vnc_connect,127.0.0.1", "room_info1,""r1," & Environment.MachineName & "," & port & ",127.0.0.1," & admin & """"}
        InRoom("alice", "C100", Sub(f)
                                    Using u As New UdpClient(New IPEndPoint(IPAddress.Parse("127.0.0.2"), 0))
                                        Dim b = Encoding.ASCII.GetBytes("control-page,1,intro.pdf,r1,")
                                        u.Send(b, b.Length, "127.0.0.1", port)
                                    End Using
                                    Assert.True(Seen(Function() f.GetFormDocument().PdfPageView1.PageNumber = 1))
                                End Sub, config:=config, ready:=Function(f) f.TabStrip1.Tabs.Count > 0 AndAlso Not f.CircularProgress1.Visible)
    End Sub

    ' The participant follows the presenter's tab, zoom mode, page layouts and scrolling.
    <Fact>
    Public Sub FollowsThePresentersTabZoomLayoutAndScroll()
        InRoom("alice", "C200", Sub(f)
                                    Dim d = Function() f.GetFormDocument().PdfPageView1
                                    Post("control-tab,notes.pdf,r2,", "r2")
                                    Assert.True(Seen(Function() f.GetFormDocument().PdfFileName = "notes.pdf"))
                                    Post("layout_singlepage,agenda.pdf,r2,", "r2")
                                    Assert.True(Seen(Function() f.GetFormDocument().PdfFileName = "agenda.pdf" AndAlso d().PageDisplayLayout = PDFPageDisplayLayout.SinglePage))
                                    Post("control-scroll,0,-40,agenda.pdf,r2,", "r2")
                                    Assert.True(Seen(Function() d().ScrollPosition.Y = -40))
                                    Post("layout_twocolumnleft,agenda.pdf,r2,", "r2")
                                    Assert.True(Seen(Function() d().PageDisplayLayout = PDFPageDisplayLayout.TwoColumnLeft))
                                    ' The zoom mode the presenter chose (fit page) is set as the Fit page button sets it, one page at a time.
                                    Post("control-zoommode," & CInt(Form1.PAGE_ZOOM) & ",agenda.pdf,r2,", "r2")
                                    Assert.True(Seen(Function() d().PageDisplayLayout = PDFPageDisplayLayout.SinglePage))
                                End Sub)
    End Sub

    ' The presenter's full screen and pointer are shown to the participant, and taken away again.
    <Fact>
    Public Sub FollowsThePresenterIntoFullScreenWithThePointer()
        InRoom("alice", "C100", Sub(f)
                                    Post("control-fullscreen,intro.pdf,r1,")
                                    Assert.True(Seen(Function() Opened(Of FormFull)() IsNot Nothing))
                                    Post("control-pointer-set,100,200,1,intro.pdf,r1,")
                                    Assert.True(Seen(Function() f.GetFormDocument().pointerimg IsNot Nothing AndAlso Opened(Of FormFull)().pointerimg IsNot Nothing))
                                    Assert.Equal(1, f.GetFormDocument().PdfPageView1.PageNumber)
                                    Post("control-pointer-reset,1,intro.pdf,r1,")
                                    Assert.True(Seen(Function() f.GetFormDocument().pointerimg Is Nothing AndAlso Opened(Of FormFull)().pointerimg Is Nothing))
                                    Post("control-normalscreen,r1,")
                                    Assert.True(Seen(Function() Opened(Of FormFull)() Is Nothing))
                                End Sub)
    End Sub

    ' On the presenter's word the participant's own sync goes off (the server hears syncoff), a shared whiteboard
    ' page opens, and a document added to the meeting opens too.
    <Fact>
    Public Sub FollowsSyncOffTheSharedWhiteboardAndAnAddedDocument()
        InRoom("alice", "C100", Sub(f)
                                    Click(f, f.ButtonItem_Sync)
                                    Assert.Contains("(sync)", Server("/eventActiveUsers.php?eventid=C100"))
                                    Post("control-syncoff,r1,")
                                    Assert.True(Seen(Function() Not f.ButtonItem_Sync.Checked))
                                    Assert.DoesNotContain("(sync)", Server("/eventActiveUsers.php?eventid=C100"))
                                    Post("control-shared-whitepage,r1,")
                                    Assert.True(Seen(Function() f.MdiChildren.OfType(Of FormDocument).Any(Function(d) d.FileName.EndsWith("_whiteshare.pdf"))))
                                    Upload("added.pdf")
                                    Try
                                        Post("control-add-document,r1,")
                                        Assert.True(Seen(Function() f.MdiChildren.OfType(Of FormDocument).Any(Function(d) d.PdfFileName = "added.pdf")))
                                    Finally
                                        Server("/removeDoc.php", "loginid=teacher&password=teach1&eventid=C100&files=added.pdf")
                                    End Try
                                    ' Also with no window open.
                                    For Each d In f.MdiChildren.OfType(Of FormDocument)()
                                        d.DocumentChange = False
                                        d.Close()
                                    Next
                                    Click(f, f.ButtonItem_Sync)
                                    Assert.True(f.ButtonItem_Sync.Checked)
                                    Post("control-syncoff,r1,")
                                    Assert.True(Seen(Function() Not f.ButtonItem_Sync.Checked))
                                End Sub)
    End Sub

    ' A one-page PDF added to C100 through restupload.php, as the presenter's program adds it.
    Private Shared Sub Upload(name As String)
        Dim pdf = Path.Combine(Directory.CreateDirectory("share").FullName, name)
        Dim d As New PdfSharp.Pdf.PdfDocument()
        d.AddPage()
        d.Save(pdf)
        Using c As New WebClient
            Dim b = "--b" & vbCrLf & "Content-Disposition: form-data; name=""{0}""" & vbCrLf & vbCrLf & "{1}" & vbCrLf
            Dim head = String.Format(b, "loginid", "teacher") & String.Format(b, "password", "teach1") & String.Format(b, "eventid", "C100") &
                "--b" & vbCrLf & "Content-Disposition: form-data; name=""upfile[]""; filename=""" & name & """" & vbCrLf & vbCrLf
            c.Headers(HttpRequestHeader.ContentType) = "multipart/form-data; boundary=b"
            Dim r = c.UploadData(ServerUrl & "/restupload.php", Encoding.ASCII.GetBytes(head).Concat(File.ReadAllBytes(pdf)).Concat(Encoding.ASCII.GetBytes(vbCrLf & "--b--" & vbCrLf)).ToArray())
            Assert.Equal("OK", Encoding.ASCII.GetString(r))
        End Using
    End Sub

    ' The annotations that the presenter changes in the properties dialog.
    Private Shared Function Edited(a As PDFAnnotation) As Boolean
        Return TypeOf a Is PDFTextMarkupAnnotation OrElse TypeOf a Is PDFInkAnnotation OrElse TypeOf a Is PDFFreeTextAnnotation
    End Function

    ' What a presenter's program sends of each annotation type it sends (also through uploads and a long ink
    ' stroke through a file), of changes made in the properties dialog and of a deletion reaches a participant's page.
    <Fact>
    Public Sub AnnotationsChangesAndDeletionsOfOthersArrive()
        Dim sent As String() = Nothing, made As New List(Of PDFAnnotation)
        InRoom("teacher", "C100", Sub(f)
                                      Click(f, f.ButtonItem_Sync)
                                      Dim d = f.GetFormDocument()
                                      Dim cap = Directory.CreateDirectory(Path.Combine(f.g_screencapturepath, "share")).FullName & Path.DirectorySeparatorChar
                                      f.g_screencapturepath = cap
                                      Using b As New Drawing.Bitmap(8, 8)
                                          b.Save(cap & "photo.png", Drawing.Imaging.ImageFormat.Png)
                                      End Using
                                      File.WriteAllBytes(cap & "clip.mp4", {1, 2, 3})
                                      Dim ink As New PDFInkAnnotation, inkLong As New PDFInkAnnotation
                                      ink.Points.Add({100, 100, 120, 130})
                                      inkLong.Points.Add(Enumerable.Range(0, 200).Select(Function(i) 100.5 + i).ToArray())
                                      Dim link As New PDFLinkAnnotation With {.Action = New Actions.PDFUriAction("http://127.0.0.1/x")}
                                      Dim pic As New PDFStampAnnotation With {.IconName = "Picture"}, video As New PDFStampAnnotation With {.IconName = "VideoFile"}
                                      made.AddRange({New PDFRectangleAnnotation, New PDFEllipseAnnotation, New PDFLineAnnotation, ink, inkLong, New PDFHighlightAnnotation,
                                                     New PDFStrikeOutAnnotation, New PDFUnderlineAnnotation, New PDFSquigglyAnnotation, New PDFTextAnnotation,
                                                     New PDFFreeTextAnnotation With {.Font = New Graphics.Fonts.TrueTypeFont(New Drawing.Font("Arial", 12), True, True)},
                                                     New PDFStampAnnotation With {.IconName = "Approved"}, link, pic, video,
                                                     New PDFFileAttachmentAnnotation With {.FileName = "notes.txt", .Data = {65, 66}}})
                                      For i = 0 To made.Count - 1
                                          Dim a = made(i)
                                          a.PDFRectangle = New PDFRectangle(50 + 20 * i, 300, 65 + 20 * i, 320)
                                          a.Contents = "c" & i
                                          d.PdfDocument1.Pages(0).Annotations.Add(a)
                                          If a Is pic Then d.ha_annotation.Add(a.ID, "photo.png")
                                          If a Is video Then d.ha_annotation.Add(a.ID, cap & "clip.mp4")
                                          f.AfterAnnotationAdd(d.PdfPageView1, CType(Activator.CreateInstance(GetType(AfterAnnotationAddEventArgs), BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {a}, Nothing), AfterAnnotationAddEventArgs), d)
                                      Next
                                      For Each a In made.Where(Function(x) Edited(x))
                                          Answer(Of Form2)(Sub(m)
                                                               m.TextBox_Contents.Text = "changed"
                                                               m.DialogResult = DialogResult.OK
                                                           End Sub)
                                          d.selected_annotation = a
                                          f.AnnotationDoubleClick(Nothing, Nothing, d)
                                      Next
                                      d.selected_annotation = made(0)
                                      f.delete_Annotation_Object(d)
                                      sent = Relayed()
                                  End Sub, config:=Auto("viewer_admin,1"))
        Dim got As PDFAnnotation() = Nothing
        InRoom("alice", "C100", Sub(f)
                                    For Each m In sent
                                        Post(m)
                                    Next
                                    Dim page = Function() f.GetFormDocument().PdfDocument1.Pages(0).Annotations
                                    Seen(Function() page().Count = made.Count - 1 AndAlso page().Select(Function(a) a.Contents).SequenceEqual(made.Skip(1).Select(Function(a) If(Edited(a), "changed", a.Contents))))
                                    got = page().ToArray()
                                    ' The video that came with a stamp is played from the capture folder on a double-click.
                                    Dim d = f.GetFormDocument()
                                    d.selected_annotation = got.OfType(Of PDFStampAnnotation).Single(Function(a) a.IconName = "VideoFile")
                                    f.AnnotationDoubleClick(Nothing, Nothing, d)
                                    Dim player = Opened(Of FormVideoPlay)()
                                    Assert.Equal({CByte(1), CByte(2), CByte(3)}, File.ReadAllBytes(f.g_screencapturepath & player.Text))
                                    Assert.DoesNotContain("not found", player.Label1.Text)
                                End Sub)
        ' Free text is shown as a text stamp, as the program makes its own.
        Assert.Equal(made.Skip(1).Select(Function(a) If(a.Type = PDFAnnotationType.FreeText, PDFAnnotationType.Stamp, a.Type)), got.Select(Function(a) a.Type))
        Assert.Equal(made.Skip(1).Select(Function(a) If(Edited(a), "changed", a.Contents)), got.Select(Function(a) a.Contents))
        Assert.Equal(made.Skip(1).Select(Function(a) a.PDFRectangle.LLX), got.Select(Function(a) a.PDFRectangle.LLX))
    End Sub

    ' The presenter's message pops up; the lock screen hides the documents (also with the start page open) until the
    ' presenter lifts it; a shown image covers the screen until the presenter ends it.
    <Fact>
    Public Sub ShowsMessagesTheLockScreenAndShownImages()
        InRoom("alice", "C100", Sub(f)
                                    Post("control-msg," & B64("Page 2, please") & ",r1,")
                                    Assert.True(Seen(Function() Opened(Of FormMessage)() IsNot Nothing))
                                    Assert.Equal("Page 2, please", Opened(Of FormMessage)().TextBox1.Text)
                                    Opened(Of FormMessage)().Close()
                                    Assert.Contains(f.MdiChildren, Function(c) TypeOf c Is FormWebBrowser)
                                    Post("control-lockon," & B64("pw") & ",r1,")
                                    Assert.True(Seen(Function() Opened(Of FormLock)() IsNot Nothing))
                                    Assert.False(f.GetFormDocument().PdfPageView1.Visible)
                                    Post("control-lockoff,r1,")
                                    Assert.True(Seen(Function() Opened(Of FormLock)() Is Nothing))
                                    Assert.True(f.GetFormDocument().PdfPageView1.Visible)
                                    Post("annotation-showfile," & ServerUrl & "/getImage.php?eventid=C100,r1,")
                                    Assert.True(Seen(Function() Opened(Of FormFileShow)() IsNot Nothing))
                                    Assert.Equal(120, Opened(Of FormFileShow)().PictureBox1.Image.Width)
                                    Post("annotation-showend," & ServerUrl & "/getImage.php?eventid=C100,r1,")
                                    Assert.True(Seen(Function() Opened(Of FormFileShow)() Is Nothing))
                                End Sub, config:=Auto("startpage_url," & ServerUrl & "/start.html"))
    End Sub

    ' The presenter switches sync on (the server hears syncon): pages go to the room; switched off (syncoff),
    ' they no longer do.
    <Fact>
    Public Sub PresentsInSync()
        Dim sent As String() = Nothing
        InRoom("teacher", "C100", Sub(f)
                                      Click(f, f.ButtonItem_Sync)
                                      Assert.Contains("(sync)", Server("/eventActiveUsers.php?eventid=C100"))
                                      f.GetFormDocument().PdfPageView1.PageNumber = 1
                                      sent = Relayed()
                                      Click(f, f.ButtonItem_Sync)
                                      Assert.DoesNotContain("(sync)", Server("/eventActiveUsers.php?eventid=C100"))
                                      f.GetFormDocument().PdfPageView1.PageNumber = 0
                                      Assert.Equal(sent, Relayed())
                                  End Sub, config:=Auto("viewer_admin,1"))
        Assert.Equal("control-page,1,intro.pdf,r1,", sent.Last())
    End Sub

    ' While receiving is stopped the room's traffic is not followed; after resuming it is again.
    <Fact>
    Public Sub StopsAndResumesReceiving()
        InRoom("alice", "C100", Sub(f)
                                    Click(f, f.MetroTabItem_Home)
                                    f.ButtonItem_NoRecieve.PerformClick()
                                    Assert.True(f.ButtonItem_NoRecieve.Checked)
                                    Post("control-page,1,intro.pdf,r1,")
                                    Assert.False(Pump(Function() f.GetFormDocument().PdfPageView1.PageNumber = 1, 2))
                                    f.ButtonItem_NoRecieve.PerformClick()
                                    Post("control-page,1,intro.pdf,r1,")
                                    Assert.True(Seen(Function() f.GetFormDocument().PdfPageView1.PageNumber = 1))
                                End Sub)
    End Sub

    ' Reconnecting (confirmed) opens one new stream instead of the old one: each message is handled once, and the
    ' program's own requests do not wait for a free connection.
    <Fact>
    Public Sub ReconnectsReceiving()
        InRoom("alice", "C100", Sub(f)
                                    Answer(Of Form)(Sub(m) m.DialogResult = DialogResult.Yes, Function(m) MsgText(m) = R.MSG_RECV_CONFIRM)
                                    Assert.True(Seen(Function() f.ButtonItem_httpstatus.Enabled))
                                    Click(f, f.ButtonItem_httpstatus)
                                    Assert.True(Seen(Function() f.ButtonItem_httpstatus.Enabled))
                                    Post("note_text," & B64("read this") & ",intro.pdf,0,r1,")
                                    Assert.True(Seen(Function() f.GetFormDocument().RichTextBox1.Text.Contains("read this")))
                                    Pump(Function() False, 1)
                                    Assert.Single(f.GetFormDocument().RichTextBox1.Lines, "read this")
                                    Dim t = Date.Now
                                    Click(f, f.ButtonItem_Sync)
                                    Assert.InRange((Date.Now - t).TotalSeconds, 0, 5)
                                End Sub)
    End Sub

    ' The OA board button fetches the room's latest presenter action and follows it (here with receiving stopped).
    <Fact>
    Public Sub OaBoardFollowsTheRoomsLatestAction()
        InRoom("alice", "C100", Sub(f)
                                    Click(f, f.MetroTabItem_Home)
                                    f.ButtonItem_NoRecieve.PerformClick()
                                    Post("control-page,1,intro.pdf,r1,")
                                    Pump(Function() False, 1)
                                    Assert.Equal(0, f.GetFormDocument().PdfPageView1.PageNumber)
                                    Click(f, f.MetroTabItem_Admin)
                                    Assert.True(f.ButtonItem_OABoard.Visible)
                                    f.ButtonItem_OABoard.PerformClick()
                                    Assert.Equal(1, f.GetFormDocument().PdfPageView1.PageNumber)
                                End Sub)
    End Sub

    ' With a group set, traffic for another group is passed over and traffic for mine (or all) is followed.
    <Fact>
    Public Sub FollowsOnlyMyGroupsTraffic()
        InRoom("alice", "C100", Sub(f)
                                    f.TextBox_Group.Text = "A"
                                    Post("control-page,1,intro.pdf,r1,B")
                                    Post("control-pointer-set,10,10,0,intro.pdf,r1,A")
                                    Assert.True(Seen(Function() f.GetFormDocument().pointerimg IsNot Nothing))
                                    Assert.Equal(0, f.GetFormDocument().PdfPageView1.PageNumber)
                                    Post("control-page,1,intro.pdf,r1,A")
                                    Assert.True(Seen(Function() f.GetFormDocument().PdfPageView1.PageNumber = 1))
                                End Sub)
    End Sub

    ' The presenter adds a PDF to the meeting: it is uploaded (restupload.php) into the course, opens in a tab of
    ' its own, and on the presenter's yes the room is told to fetch it.
    <Fact>
    Public Sub AddsADocumentToTheMeeting()
        Dim pdf = Path.Combine(Directory.CreateDirectory("share").FullName, "handout.pdf")
        Dim d As New PdfSharp.Pdf.PdfDocument()
        d.AddPage()
        d.Save(pdf)
        Try
            InRoom("teacher", "C100", Sub(f)
                                          Answer(Of Form)(Sub(o)
                                                              Controls(o).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = pdf
                                                              Controls(o).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
                                                          End Sub, Function(o) o.Text = R.TITLE_ADD_DOC)
                                          Answer(Of Form)(Sub(m) m.DialogResult = DialogResult.Yes, Function(m) MsgText(m) = R.MSG_ADDDOC_SYNC)
                                          Click(f, f.MetroTabItem_Admin)
                                          f.ButtonItem_AddDoc.PerformClick()
                                          Assert.Equal({"intro.pdf", "handout.pdf"}, f.MdiChildren.OfType(Of FormDocument).Select(Function(x) x.PdfFileName).ToArray())
                                          Assert.Equal(f.ActiveMdiChild.Text, f.TabStrip1.SelectedTab.Text) ' the new document's tab is the highlighted one
                                          Assert.Contains("control-add-document,r1,", Relayed())
                                      End Sub)
            Using c As New WebClient
                Assert.Contains("handout.pdf", c.DownloadString(ServerUrl & "/member/C100.xml"))
            End Using
        Finally
            Server("/removeDoc.php", "loginid=teacher&password=teach1&eventid=C100&files=handout.pdf")
        End Try
    End Sub

    ' A message posted to the presenter shows in the message window with its sender and the Reply menu, first
    ' (newest) above the one kept from last December; the presenter's reply (DialogSendMsg) goes to that sender.
    <Fact>
    Public Sub ReadsPostedMessagesAndReplies()
        Dim row As String = Nothing, sent As String() = Nothing
        InRoom("teacher", "C100", Sub(f)
                                      Post("control-to-msg,t1," & B64("May I ask?") & "," & B64("Alice Sato") & ",u1,", "t1", "u1")
                                      Assert.True(Seen(Function() Opened(Of FormPostMsg)() IsNot Nothing AndAlso Opened(Of FormPostMsg)().DataGridViewX1.RowCount > 0))
                                      Assert.Same(Opened(Of FormPostMsg)().ContextMenuStrip1, Opened(Of FormPostMsg)().ContextMenuStrip)
                                      Dim g = Opened(Of FormPostMsg)().DataGridViewX1
                                      row = g.Rows(0).Cells(1).Value & "|" & g.Rows(0).Cells(2).Value & "|" & g.Rows(0).Cells(1).Tag
                                      Answer(Of DialogSendMsg)(Sub(m)
                                                                   m.TextBoxX_Msg.Text = "Yes, go ahead"
                                                                   m.ButtonX1.PerformClick()
                                                               End Sub)
                                      Opened(Of FormPostMsg)().ToolStripMenuItem_Replay.PerformClick()
                                      sent = Relayed("u1")
                                  End Sub, Sub(f)
                                               f.g_ekitpath = Directory.CreateDirectory("kit").FullName & "/"
                                               File.WriteAllText(f.g_ekitpath & "messagedata.dat", String.Join(Chr(1), B64("Bob Suzuki"), B64("Earlier"), "u2", B64(CStr(New Date(Now.Year - 1, 12, 31, 10, 0, 0))), "") & vbCrLf)
                                           End Sub, Auto("viewer_admin,1"))
        Assert.Equal("Alice Sato|May I ask?|u1", row)
        Assert.Equal({"control-to-msg,u1," & B64("Yes, go ahead") & "," & B64("Tanaka Sensei") & ",t1,"}, sent)
    End Sub

    Private Shared Function FreeUdpPort() As Integer
        Using u As New UdpClient(0)
            Return CType(u.Client.LocalEndPoint, IPEndPoint).Port
        End Using
    End Function
End Class
