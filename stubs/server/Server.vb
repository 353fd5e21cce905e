' Stand-in for the lesson/meeting server that the allaBex client talks to (RestViewer.php, restmessage.php,
' eventstream.php and the other PHP endpoints, the course list, course manifests and PDFs under doc_url).
' An HttpListener on 127.0.0.1:<port>; users, rooms, courses and documents come from the data folder, saved XML,
' uploads and changed passwords go to the work folder, the message relay and who-is-in-which-course live in memory.
' Usage: mono allaBexServer.exe <port> [dataDir (default: data next to the exe)] [workDir (default: %TEMP%/allaBexServer-<port>)]
Imports System.Drawing
Imports System.Globalization
Imports System.IO
Imports System.IO.Compression
Imports System.Net
Imports System.Security
Imports System.Text
Imports System.Threading
Imports System.Xml

Module Server
    Private ReadOnly Utf8 As New UTF8Encoding(False)
    Private ReadOnly Latin1 As Encoding = Encoding.GetEncoding(28591)
    Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Private Base, DataDir, WorkDir As String
    Private Port As Integer
    ' Lk guards everything below; relay readers wait on it for new messages.
    Private ReadOnly Lk As New Object
    Private Users As List(Of String()) ' loginid,password,userid,username,custcd,custname,roles,email,change(1/0)
    Private Rooms As List(Of String())
    Private Courses As New XmlDocument
    Private Class Msg
        Public Seq As Integer, Key, From, Text As String
    End Class
    Private ReadOnly Msgs As New List(Of Msg)
    Private LastSeq As Integer
    Private ReadOnly Streams As New Dictionary(Of String, Object) ' the newest event stream of each reader; older ones stop
    Private ReadOnly Cursor As New Dictionary(Of String, Integer)
    Private Class Att
        Public Room As String, First, Since As Date, Total As Double, InCourse, Sync As Boolean
    End Class
    Private ReadOnly Present As New Dictionary(Of String, Att) ' key: course & vbTab & user
    Private LastUpload As String

    Sub Main(args As String())
        If args.Length < 1 OrElse Not Integer.TryParse(args(0), Port) Then
            Console.Error.WriteLine("usage: allaBexServer.exe <port> [dataDir] [workDir]")
            Environment.Exit(2)
        End If
        Base = "http://127.0.0.1:" & Port
        DataDir = Path.GetFullPath(If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data")))
        WorkDir = Path.GetFullPath(If(args.Length > 2, args(2), Path.Combine(Path.GetTempPath(), "allaBexServer-" & Port)))
        Directory.CreateDirectory(WorkDir)
        Users = ReadCsv(If(File.Exists(W("users.txt")), W("users.txt"), D("users.txt")))
        Rooms = ReadCsv(D("rooms.txt"))
        Courses.Load(D("courses.xml"))
        Dim l As New HttpListener
        l.Prefixes.Add(Base & "/")
        l.Start()
        Console.WriteLine("allaBexServer on " & Base & "/  data " & DataDir & "  work " & WorkDir)
        Do
            Dim c As HttpListenerContext = l.GetContext()
            Dim t As New Thread(Sub() Handle(c))
            t.IsBackground = True
            t.Start()
        Loop
    End Sub

    ' Requests and errors go to <workDir>/requests.log (stdout may be a pipe that nobody reads).
    Private Sub Log(s As String)
        SyncLock Lk
            File.AppendAllText(W("requests.log"), Date.Now.ToString("HH:mm:ss.fff ") & s & vbLf, Utf8)
        End SyncLock
    End Sub

    Private Function D(ParamArray p As String()) As String
        Return Path.Combine(DataDir, Path.Combine(p))
    End Function

    Private Function W(ParamArray p As String()) As String
        Return Path.Combine(WorkDir, Path.Combine(p))
    End Function

    ' One path segment for any string ("_" + URI escape, so "..", "/" and "\" cannot leave the folder).
    Private Function Seg(s As String) As String
        Return "_" & Uri.EscapeDataString(If(s, ""))
    End Function

    Private Function Unseg(s As String) As String
        Return Uri.UnescapeDataString(s.Substring(1))
    End Function

    Private Function ReadCsv(file As String) As List(Of String())
        Dim r As New List(Of String())
        For Each ln In System.IO.File.ReadAllLines(file, Utf8)
            If ln.Trim() <> "" AndAlso Not ln.StartsWith("#") Then r.Add(ln.Split(","c))
        Next
        Return r
    End Function

    Private Function ParseForm(s As String) As Dictionary(Of String, String)
        Dim r As New Dictionary(Of String, String)
        For Each kv In s.Split("&"c)
            If kv = "" Then Continue For
            Dim i As Integer = kv.IndexOf("="c)
            Dim k As String = WebUtility.UrlDecode(If(i < 0, kv, kv.Substring(0, i)))
            r(k) = WebUtility.UrlDecode(If(i < 0, "", kv.Substring(i + 1)))
        Next
        Return r
    End Function

    Private Function G(d As Dictionary(Of String, String), k As String) As String
        Dim v As String = Nothing
        If d IsNot Nothing AndAlso d.TryGetValue(k, v) Then Return v
        Return ""
    End Function

    ' The client's "xml" field: <?xml ... encoding="utf-16"?><XMLData><Name>value</Name>...</XMLData>.
    Private Function ParseXmlData(s As String) As Dictionary(Of String, String)
        Dim r As New Dictionary(Of String, String)
        If s.StartsWith("<?") Then s = s.Substring(s.IndexOf("?>") + 2)
        If s.Trim() = "" Then Return r
        Dim x As New XmlDocument With {.XmlResolver = Nothing}
        x.LoadXml(s)
        For Each n As XmlNode In x.DocumentElement.ChildNodes
            If TypeOf n Is XmlElement Then r(n.Name) = n.InnerText
        Next
        Return r
    End Function

    ' multipart/form-data: name -> value (text as UTF-8); file parts also give their bare file name in name & "|file".
    Private Function ParseMultipart(body As Byte(), cty As String) As Dictionary(Of String, String)
        Dim r As New Dictionary(Of String, String)
        Dim b As String = "--" & cty.Substring(cty.IndexOf("boundary=") + 9).Trim(""""c)
        For Each part In Latin1.GetString(body).Split(New String() {b}, StringSplitOptions.None)
            Dim h As Integer = part.IndexOf(vbCrLf & vbCrLf)
            If h < 0 Then Continue For
            Dim head As String = part.Substring(0, h), val As String = part.Substring(h + 4)
            If val.EndsWith(vbCrLf) Then val = val.Substring(0, val.Length - 2)
            Dim nm As String = Attr(head, "name")
            If nm Is Nothing Then Continue For
            Dim fn As String = Attr(head, "filename")
            If fn Is Nothing Then
                r(nm) = Utf8.GetString(Latin1.GetBytes(val))
            Else
                r(nm) = val
                fn = Utf8.GetString(Latin1.GetBytes(fn))
                r(nm & "|file") = fn.Substring(Math.Max(fn.LastIndexOf("/"c), fn.LastIndexOf("\"c)) + 1)
            End If
        Next
        Return r
    End Function

    Private Function Attr(head As String, n As String) As String
        Dim i As Integer = head.IndexOf(" " & n & "=""")
        If i < 0 Then i = head.IndexOf(";" & n & "=""")
        If i < 0 Then Return Nothing
        i += n.Length + 3
        Return head.Substring(i, head.IndexOf(""""c, i) - i)
    End Function

    Private Function X(name As String, value As String) As String
        Return "<" & name & ">" & SecurityElement.Escape(If(value, "")) & "</" & name & ">"
    End Function

    Private Sub Reply(rs As HttpListenerResponse, data As Byte(), cty As String, Optional head As Boolean = False)
        rs.ContentType = cty
        rs.ContentLength64 = data.Length
        If Not head Then rs.OutputStream.Write(data, 0, data.Length)
    End Sub

    Private Sub Reply(rs As HttpListenerResponse, text As String, Optional cty As String = "text/plain; charset=utf-8")
        Reply(rs, Utf8.GetBytes(text), cty)
    End Sub

    Private Sub Fail(rs As HttpListenerResponse, code As Integer, text As String)
        rs.StatusCode = code
        Reply(rs, text)
    End Sub

    Private Sub Handle(c As HttpListenerContext)
        Dim rq As HttpListenerRequest = c.Request, rs As HttpListenerResponse = c.Response
        Try
            Dim raw As String = rq.RawUrl, qi As Integer = raw.IndexOf("?"c)
            Dim p As String = Uri.UnescapeDataString(If(qi < 0, raw, raw.Substring(0, qi)))
            Dim q = ParseForm(If(qi < 0, "", raw.Substring(qi + 1)))
            Dim ms As New MemoryStream
            rq.InputStream.CopyTo(ms)
            Dim body As Byte() = ms.ToArray()
            Dim ct As String = If(rq.ContentType, "")
            Dim f = If(ct.StartsWith("multipart/"), ParseMultipart(body, ct), ParseForm(Utf8.GetString(body)))
            Dim name As String = p.Substring(p.LastIndexOf("/"c) + 1).ToLowerInvariant()
            Log(rq.HttpMethod & " " & raw)
            Select Case name
                Case "autolist.php"
                    ' One more server per data/autoconfig-<site>.txt: this one under /<site>, its settings added to autoconfig.txt's.
                    Dim s As String = "version=3|127.0.0.1:" & Port & ";allaBex server 127.0.0.1:" & Port
                    For Each fp In Directory.GetFiles(DataDir, "autoconfig-*.txt").OrderBy(Function(v) v)
                        Dim site As String = Path.GetFileNameWithoutExtension(fp).Substring(11)
                        s &= "|127.0.0.1:" & Port & "/" & site & ";allaBex " & site & " server 127.0.0.1:" & Port & "/" & site
                    Next
                    Reply(rs, s)
                Case "autoconfig.php"
                    Dim s As String = "version=3|server_type=2|server_url=" & Base & "|doc_url=" & Base & "/member/|control_url=" & Base &
                        "/control.php|relay_url=" & Base & "|msgserver_url=" & Base & "/restmessage.php"
                    For Each fp In {D("autoconfig.txt"), D("autoconfig-" & p.Split("/"c)(1) & ".txt")}
                        If Not File.Exists(fp) Then Continue For
                        For Each ln In File.ReadAllLines(fp)
                            If ln.Contains("=") Then s &= "|" & ln.Trim()
                        Next
                    Next
                    Reply(rs, s)
                Case "restmessage.php", "eventstream.php"
                    Relay(q, f, rs, name = "eventstream.php")
                Case "restoaboard.php"
                    Dim t As String = ""
                    SyncLock Lk
                        For i As Integer = Msgs.Count - 1 To 0 Step -1
                            If Msgs(i).Key = G(q, "room") AndAlso Msgs(i).From <> G(q, "from") Then t = Msgs(i).Text : Exit For
                        Next
                    End SyncLock
                    Reply(rs, t)
                Case "restroom.php"
                    Dim sb As New StringBuilder
                    If Login(G(f, "loginid"), G(f, "password")) IsNot Nothing Then
                        For Each r In Rooms
                            sb.Append(r(0) & "," & r(1) & vbLf)
                        Next
                    End If
                    Reply(rs, sb.ToString())
                Case "resteventmember.php"
                    Dim sb As New StringBuilder, co As XmlElement = Course(G(f, "eventid"))
                    If Login(G(f, "loginid"), G(f, "password")) IsNot Nothing AndAlso co IsNot Nothing Then
                        For Each u In CourseUsers(co)
                            sb.Append(u(2) & "," & u(3) & "," & u(7) & vbLf)
                        Next
                    End If
                    Reply(rs, sb.ToString())
                Case "eventactiveusers.php"
                    Dim l As New List(Of String), co As XmlElement = Course(G(q, "eventid"))
                    SyncLock Lk
                        For Each kv In Present
                            Dim k As String() = kv.Key.Split(vbTab)
                            Dim u As String() = UserBy(2, k(1))
                            If k(0) = G(q, "eventid") AndAlso u IsNot Nothing AndAlso (G(q, "roomid") = "" OrElse kv.Value.Room = G(q, "roomid")) Then
                                l.Add(If(kv.Value.InCourse, "1", "2") & "," & u(2) & "," & u(3) & If(kv.Value.Sync, " (sync)", ""))
                            End If
                        Next
                        If co IsNot Nothing Then
                            For Each u In CourseUsers(co)
                                If Not Present.ContainsKey(G(q, "eventid") & vbTab & u(2)) Then l.Add("0," & u(2) & "," & u(3))
                            Next
                        End If
                    End SyncLock
                    Reply(rs, String.Join("|", l))
                Case "getimage.php"
                    Dim co As XmlElement = Course(G(q, "eventid"))
                    If co Is Nothing Then Fail(rs, 404, "no such course") : Exit Select
                    Dim h As Integer = 0
                    For Each ch In co.GetAttribute("id")
                        h = (h * 31 + AscW(ch)) And &HFFFFFF
                    Next
                    Using bmp As New Bitmap(120, 90), gr As Graphics = Graphics.FromImage(bmp), png As New MemoryStream
                        gr.Clear(Color.FromArgb(64 + (h And 127), 64 + ((h >> 8) And 127), 64 + ((h >> 16) And 127)))
                        gr.DrawString(co.GetAttribute("name"), SystemFonts.DefaultFont, Brushes.White, New RectangleF(4, 4, 112, 82))
                        bmp.Save(png, Imaging.ImageFormat.Png)
                        Reply(rs, png.ToArray(), "image/png")
                    End Using
                Case "clientconfig.php"
                    Dim co As XmlElement = Course(G(ParseXmlData(G(f, "xml")), "EventID"))
                    Reply(rs, If(co Is Nothing, "", co.GetAttribute("config")))
                Case "restupload.php"
                    Reply(rs, AddDocument(f))
                Case "removedoc.php"
                    If Login(G(f, "loginid"), G(f, "password")) Is Nothing Then Fail(rs, 403, "login failed") : Exit Select
                    SyncLock Lk
                        For Each fl In G(f, "files").Split(","c)
                            RemoveDocument(G(f, "eventid"), fl.Trim())
                        Next
                    End SyncLock
                    Reply(rs, "OK")
                Case "upload.php"
                    If G(f, "upfile|file") = "" Then Fail(rs, 400, "no upfile") : Exit Select
                    Dim fp As String = W("files", Seg(G(f, "room")), Seg(G(f, "upfile|file")))
                    SyncLock Lk
                        Directory.CreateDirectory(Path.GetDirectoryName(fp))
                        File.WriteAllBytes(fp, Latin1.GetBytes(G(f, "upfile")))
                        LastUpload = fp
                    End SyncLock
                    Reply(rs, Base & "/getfile.php?room=" & Uri.EscapeDataString(G(f, "room")) & "&file=" & Uri.EscapeDataString(G(f, "upfile|file")))
                Case "getfile.php"
                    ' A room starting with "#" is cut off by the client as a URL fragment: then the latest upload is meant.
                    Dim fp As String = If(q.ContainsKey("file"), W("files", Seg(G(q, "room")), Seg(G(q, "file"))), LastUpload)
                    If fp Is Nothing OrElse Not File.Exists(fp) Then Fail(rs, 404, "no such file") : Exit Select
                    Reply(rs, File.ReadAllBytes(fp), "application/octet-stream")
                Case "control.php", "control.xml"
                    Reply(rs, CourseList(G(q, "uid"), name = "control.xml"), "text/xml; charset=utf-8")
                Case Else
                    If q.ContainsKey("uid") Then
                        Reply(rs, CourseList(G(q, "uid"), False), "text/xml; charset=utf-8")
                    ElseIf q.ContainsKey("mode") Then
                        RestViewer(G(q, "mode"), ParseXmlData(G(f, "xml")), f, rs)
                    Else
                        Dim fp As String = FindDoc(If(p.StartsWith("/member/"), p.Substring(8), p))
                        If fp Is Nothing Then Fail(rs, 404, "not found") : Exit Select
                        rs.Headers(HttpResponseHeader.LastModified) = File.GetLastWriteTimeUtc(fp).ToString("R")
                        Reply(rs, File.ReadAllBytes(fp), If(fp.EndsWith(".xml"), "text/xml", If(fp.EndsWith(".pdf"), "application/pdf", "application/octet-stream")), rq.HttpMethod = "HEAD")
                    End If
            End Select
        Catch ex As Exception
            Log(ex.ToString())
            Try
                Fail(rs, 500, ex.Message)
            Catch
            End Try
        Finally
            Try
                rs.Close()
            Catch
            End Try
        End Try
    End Sub

    '---- users, courses, documents

    Private Function UserBy(col As Integer, v As String) As String()
        SyncLock Lk
            For Each u In Users
                If u(col) = v Then Return u
            Next
        End SyncLock
        Return Nothing
    End Function

    Private Function Login(id As String, pw As String) As String()
        Dim u As String() = UserBy(0, id)
        Return If(u IsNot Nothing AndAlso u(1) = pw, u, Nothing)
    End Function

    Private Function Course(id As String) As XmlElement
        For Each c As XmlElement In Courses.DocumentElement.GetElementsByTagName("Course")
            If c.GetAttribute("id") = id Then Return c
        Next
        Return Nothing
    End Function

    Private Function IdList(c As XmlElement, a As String) As String()
        Return c.GetAttribute(a).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Private Function CourseUsers(c As XmlElement) As List(Of String())
        Dim r As New List(Of String())
        For Each id In IdList(c, "providers").Concat(IdList(c, "members")).Distinct()
            Dim u As String() = UserBy(2, id)
            If u IsNot Nothing Then r.Add(u)
        Next
        Return r
    End Function

    ' Courses the user takes part in (all of them for role admin or an empty user id).
    Private Function CoursesOf(uid As String) As List(Of XmlElement)
        Dim r As New List(Of XmlElement), u As String() = UserBy(2, uid)
        For Each c As XmlElement In Courses.DocumentElement.GetElementsByTagName("Course")
            If uid = "" OrElse (u IsNot Nothing AndAlso u(6) = "admin") OrElse IdList(c, "providers").Contains(uid) OrElse IdList(c, "members").Contains(uid) Then r.Add(c)
        Next
        Return r
    End Function

    ' The course's first day ("day" = days from today) plus add days, as yyyy/MM/dd.
    Private Function Day(c As XmlElement, Optional add As Integer = 0) As String
        Return Date.Today.AddDays(CInt(Val(c.GetAttribute("day"))) + add).ToString("yyyy/MM/dd", Inv)
    End Function

    Private Function RoomName(id As String) As String
        For Each r In Rooms
            If r(0) = id Then Return r(1)
        Next
        Return id
    End Function

    ' control.xml (all courses) or control.php?uid= (the user's courses): Cource elements as Form1.7.vb reads them.
    Private Function CourseList(uid As String, all As Boolean) As String
        Dim sb As New StringBuilder("<Cources>")
        For Each c In CoursesOf(If(all, "", uid))
            sb.AppendFormat("<Cource id=""{0}"" name=""{1}"" schid=""{2}"" room=""{3}"" roomname=""{4}"" date=""{5}"" dateend=""{6}"" start=""{7}"" end=""{8}"" category=""{9}"" provider=""{10}"">",
                            (From v In {c.GetAttribute("id"), c.GetAttribute("name"), c.GetAttribute("schid"), c.GetAttribute("room"), RoomName(c.GetAttribute("room")),
                                        Day(c), Day(c, CInt(Val(c.GetAttribute("days")))), c.GetAttribute("start"), c.GetAttribute("end"), c.GetAttribute("category"),
                                        If(IdList(c, "providers").Contains(uid), "true", "false")} Select CObj(SecurityElement.Escape(v))).ToArray())
            sb.Append(X("Description", c.InnerText))
            For Each u In CourseUsers(c)
                sb.Append(X("Member", u(3)))
            Next
            sb.Append("</Cource>")
        Next
        Return sb.Append("</Cources>").ToString()
    End Function

    ' Course documents: the work folder (uploads) first, then the data folder; a bare name is also looked for in the course folders.
    Private Function FindDoc(rel As String) As String
        rel = rel.Replace("\"c, "/"c).TrimStart("/"c)
        If rel = "" OrElse rel.Contains("..") Then Return Nothing
        For Each dd In {W("docs"), D("docs")}
            If File.Exists(Path.Combine(dd, rel)) Then Return Path.Combine(dd, rel)
        Next
        If rel.Contains("/") Then Return Nothing
        For Each dd In {W("docs"), D("docs")}
            If Directory.Exists(dd) Then
                For Each s In Directory.GetDirectories(dd)
                    If File.Exists(Path.Combine(s, rel)) Then Return Path.Combine(s, rel)
                Next
            End If
        Next
        Return Nothing
    End Function

    Private Function Manifest(cid As String) As XmlDocument
        Dim m As New XmlDocument, fp As String = FindDoc(cid & ".xml")
        If fp Is Nothing Then m.LoadXml("<telnoNor_Course id=""" & SecurityElement.Escape(cid) & """/>") Else m.Load(fp)
        Return m
    End Function

    ' restupload.php: stores upfile[] under the course and appends it to the course manifest.
    Private Function AddDocument(f As Dictionary(Of String, String)) As String
        Dim cid As String = G(f, "eventid"), fn As String = G(f, "upfile[]|file")
        If Login(G(f, "loginid"), G(f, "password")) Is Nothing OrElse Course(cid) Is Nothing OrElse fn = "" OrElse fn.Contains("..") Then Return "E004"
        SyncLock Lk
            RemoveDocument(cid, fn)
            Directory.CreateDirectory(W("docs", cid))
            File.WriteAllBytes(W("docs", cid, fn), Latin1.GetBytes(G(f, "upfile[]")))
            Dim m As XmlDocument = Manifest(cid), e As XmlElement = m.CreateElement("telnoNor_eKit")
            e.SetAttribute("file", fn)
            e.SetAttribute("name", If(G(f, "docname") <> "", G(f, "docname"), If(G(f, "docname[]") <> "", G(f, "docname[]"), fn)))
            m.DocumentElement.AppendChild(e)
            m.Save(W("docs", cid & ".xml"))
        End SyncLock
        Return "OK"
    End Function

    Private Sub RemoveDocument(cid As String, fn As String)
        If Course(cid) Is Nothing OrElse fn = "" OrElse fn.Contains("..") OrElse fn.Contains("/") Then Return
        Dim m As XmlDocument = Manifest(cid)
        For Each e As XmlElement In m.GetElementsByTagName("telnoNor_eKit").Cast(Of XmlElement).ToList()
            If e.GetAttribute("file") = fn Then e.ParentNode.RemoveChild(e)
        Next
        Directory.CreateDirectory(W("docs"))
        m.Save(W("docs", cid & ".xml"))
        If File.Exists(W("docs", cid, fn)) Then File.Delete(W("docs", cid, fn))
    End Sub

    '---- RestViewer.php?mode=… (and server_URL?mode=… for the other server types)

    Private Sub RestViewer(mode As String, px As Dictionary(Of String, String), f As Dictionary(Of String, String), rs As HttpListenerResponse)
        Dim uid As String = G(px, "UserID"), cid As String = G(px, "CourseID"), xml As String = Nothing
        Select Case mode
            Case "auth"
                Dim u As String() = Login(G(px, "LoginID"), G(px, "Password"))
                If u Is Nothing Then
                    xml = X("Message", "Login ID or password is wrong.")
                Else
                    xml = X("UserID", u(2)) & X("UserName", u(3)) & X("CustCD", u(4)) & X("CustName", u(5)) & X("Roles", u(6))
                    If u(8) = "1" Then xml &= X("RequireChangePassword", "true") & X("Message", "Please change your password.")
                End If
            Case "password"
                SyncLock Lk
                    Dim u As String() = UserBy(2, uid)
                    If u Is Nothing OrElse u(1) <> G(px, "OldPassword") Then
                        xml = X("Message", "The current password is wrong.")
                    ElseIf G(px, "NewPassword") = "" OrElse G(px, "NewPassword").Contains(",") Then
                        xml = X("Message", "The new password must not be empty or contain a comma.")
                    Else
                        u(1) = G(px, "NewPassword")
                        u(8) = "0"
                        File.WriteAllLines(W("users.txt"), Users.Select(Function(v) String.Join(",", v)), Utf8)
                        xml = X("Message", "")
                    End If
                End SyncLock
            Case "listpdf", "course"
                Dim cu As String() = UserBy(2, uid)
                For Each c In CoursesOf(uid)
                    If mode = "course" AndAlso G(px, "CustCourseOnly") = "true" AndAlso (cu Is Nothing OrElse cu(4) <> c.GetAttribute("corp")) Then Continue For
                    Dim days As New List(Of String), n As Integer = CInt(Val(c.GetAttribute("days")))
                    For i As Integer = 0 To If(mode = "course", 0, n)
                        days.Add(Day(c, i))
                    Next
                    Dim rep = Function(v As String) String.Join(",", Enumerable.Repeat(v.Replace(",", " "), days.Count))
                    xml &= "<Course>" & X("CourseID", c.GetAttribute("id")) & X("CourseName", c.GetAttribute("name")) & X("StartDate", String.Join(",", days)) &
                        X("CourseSchID", c.GetAttribute("schid"))
                    If mode = "course" Then
                        xml &= X("TrainingCorpCD", c.GetAttribute("corp"))
                    Else
                        xml &= X("StartTime", rep(c.GetAttribute("start"))) & X("EndTime", rep(c.GetAttribute("end"))) &
                            X("RoomName", rep(RoomName(c.GetAttribute("room")))) & X("RoomID", rep(c.GetAttribute("room")))
                        If G(px, "Documents") = "true" Then
                            xml &= "<Documents>"
                            For Each e As XmlElement In Manifest(c.GetAttribute("id")).GetElementsByTagName("telnoNor_eKit")
                                xml &= "<Document file=""" & SecurityElement.Escape(e.GetAttribute("file")) & """>" & SecurityElement.Escape(e.GetAttribute("name")) & "</Document>"
                            Next
                            xml &= "</Documents>"
                        End If
                    End If
                    xml &= "</Course>"
                Next
                If xml Is Nothing Then xml = X("Message", "No course for this user.")
            Case "list"
                Dim u As String() = UserBy(2, uid), ud As String = W("xml", Seg(uid))
                xml = ""
                If u IsNot Nothing AndAlso Directory.Exists(ud) Then
                    For Each cd In Directory.GetDirectories(ud).OrderBy(Function(s) s)
                        Dim c As XmlElement = Course(Unseg(Path.GetFileName(cd)))
                        ' Comment files of documents only; <CourseID>_Minutes.xml and the whiteboards are fetched by name.
                        For Each fi In New DirectoryInfo(cd).GetFiles().Where(Function(v) Not v.Name.EndsWith(".xml")).OrderBy(Function(v) v.Name)
                            xml &= "<File>" & X("CourseID", Unseg(Path.GetFileName(cd))) & X("CourseName", If(c Is Nothing, "", c.GetAttribute("name"))) &
                                X("UpdateDate", fi.LastWriteTime.ToString("yyyy/MM/dd HH:mm:ss", Inv)) & X("Size", fi.Length.ToString()) &
                                X("FileName", Unseg(fi.Name)) & X("User", u(3)) & X("UserID", uid) & "</File>"
                        Next
                    Next
                End If
            Case "get", "query", "save"
                Dim fp As String = W("xml", Seg(uid), Seg(cid), Seg(G(px, "FileName")))
                SyncLock Lk
                    If mode = "get" Then
                        xml = If(File.Exists(fp), File.ReadAllText(fp, Utf8), "")
                    ElseIf mode = "query" Then
                        xml = X("Response", If(File.Exists(fp), "FOUND", "NOTFOUND"))
                    ElseIf UserBy(2, uid) Is Nothing OrElse cid = "" OrElse G(px, "FileName") = "" Then
                        xml = X("Message", "Unknown user, course or file name.")
                    ElseIf G(f, "xmldata") = "" Then
                        xml = X("Message", "No data to save.")
                    Else
                        Directory.CreateDirectory(Path.GetDirectoryName(fp))
                        File.WriteAllText(fp, G(f, "xmldata"), Utf8)
                        xml = X("Message", "")
                    End If
                End SyncLock
                If mode = "get" Then Reply(rs, xml, "text/xml; charset=utf-8") : Return
            Case "getpdf"
                If Course(cid) Is Nothing Then Fail(rs, 404, "no such course") : Return
                Dim m As XmlDocument = Manifest(cid), zs As New MemoryStream
                Using z As New ZipArchive(zs, ZipArchiveMode.Create, True)
                    Using s As Stream = z.CreateEntry(cid & ".xml").Open()
                        m.Save(s)
                    End Using
                    For Each e As XmlElement In m.GetElementsByTagName("telnoNor_eKit")
                        Dim fp As String = FindDoc(cid & "/" & e.GetAttribute("file"))
                        If fp Is Nothing Then Continue For
                        Using s As Stream = z.CreateEntry(e.GetAttribute("file")).Open()
                            Dim b As Byte() = File.ReadAllBytes(fp)
                            s.Write(b, 0, b.Length)
                        End Using
                    Next
                End Using
                Reply(rs, zs.ToArray(), "application/zip")
                Return
            Case "join", "isjoin", "exit", "syncon", "syncoff", "cost"
                Reply(rs, Session(mode, uid, cid, G(px, "RoomID")))
                Return
            Case Else
                Fail(rs, 400, "unknown mode")
                Return
        End Select
        Reply(rs, "<XMLData>" & xml & "</XMLData>", "text/xml; charset=utf-8")
    End Sub

    ' Who is in which course; cost = person-hours of everyone who joined × the course's rate.
    Private Function Session(mode As String, uid As String, cid As String, room As String) As String
        Dim now As Date = Date.Now, k As String = cid & vbTab & uid, a As Att = Nothing
        SyncLock Lk
            Present.TryGetValue(k, a)
            Select Case mode
                Case "isjoin"
                    Return If(a IsNot Nothing AndAlso a.InCourse, "true", "false")
                Case "join"
                    If a Is Nothing Then a = New Att With {.First = now} : Present(k) = a
                    If Not a.InCourse Then a.InCourse = True : a.Since = now
                    a.Room = room
                Case "exit"
                    If a IsNot Nothing AndAlso a.InCourse Then a.Total += (now - a.Since).TotalHours : a.InCourse = False : a.Sync = False
                    If a IsNot Nothing AndAlso Not Present.Values.Any(Function(v) v.InCourse AndAlso v.Room = a.Room) Then Msgs.RemoveAll(Function(m) m.Key = a.Room)
                Case "syncon", "syncoff"
                    If a IsNot Nothing Then a.Sync = (mode = "syncon")
                Case "cost"
                    Dim all = Present.Where(Function(v) v.Key.StartsWith(cid & vbTab)).Select(Function(v) v.Value).ToList()
                    If all.Count = 0 Then Return ""
                    Dim el As TimeSpan = now - all.Min(Function(v) v.First)
                    Dim hours As Double = all.Sum(Function(v) v.Total + If(v.InCourse, (now - v.Since).TotalHours, 0))
                    Dim c As XmlElement = Course(cid)
                    Return CInt(Math.Floor(el.TotalHours)) & ":" & el.Minutes.ToString("00") & "|" &
                        (hours * If(c Is Nothing, 0, Val(c.GetAttribute("rate")))).ToString("N0", Inv)
            End Select
        End SyncLock
        Return ""
    End Function

    '---- message relay: restmessage.php?mode=send|recv|end, eventstream.php?mode=recv (server-sent events)

    ' Messages for the room/group or addressed to the user that the user has not had yet (one place per room and one for
    ' direct messages). A first read starts at the current end, or at the beginning of the meeting with reset=yes; the
    ' meeting's messages are dropped when its last reader ends or its last participant leaves. Call inside SyncLock Lk.
    Private Function Take(user As String, group As String, reset As Boolean) As List(Of String)
        Dim r As New List(Of String), last As Integer = LastSeq, keys As String() = {group, user}
        For Each k In keys
            If Not Cursor.ContainsKey(user & vbTab & k) Then Cursor(user & vbTab & k) = If(reset, 0, last)
        Next
        For Each m In Msgs
            If keys.Contains(m.Key) AndAlso m.From <> user AndAlso m.Seq > Cursor(user & vbTab & m.Key) Then r.Add(m.Text)
        Next
        For Each k In keys
            Cursor(user & vbTab & k) = last
        Next
        Return r
    End Function

    Private Sub Relay(q As Dictionary(Of String, String), f As Dictionary(Of String, String), rs As HttpListenerResponse, sse As Boolean)
        Dim user As String = G(q, "from"), group As String = G(q, "group"), reset As Boolean = G(q, "reset") = "yes", l As List(Of String)
        Select Case If(sse, "sse", G(q, "mode"))
            Case "send"
                If G(q, "to") = "" OrElse G(f, "xml") = "" Then Reply(rs, "no destination or message") : Return
                SyncLock Lk
                    LastSeq += 1
                    Msgs.Add(New Msg With {.Seq = LastSeq, .Key = G(q, "to"), .From = user, .Text = G(f, "xml")})
                    Monitor.PulseAll(Lk)
                End SyncLock
                Reply(rs, "")
            Case "recv"
                SyncLock Lk
                    l = Take(user, group, reset)
                End SyncLock
                Reply(rs, String.Join(vbLf, l))
            Case "end"
                SyncLock Lk
                    Cursor.Remove(user & vbTab & group)
                    Streams.Remove(user & vbTab & group)
                    If Not Cursor.Keys.Any(Function(k) k.EndsWith(vbTab & group)) Then Msgs.RemoveAll(Function(m) m.Key = group)
                End SyncLock
                Reply(rs, "")
            Case "sse"
                rs.ContentType = "text/event-stream; charset=utf-8"
                rs.SendChunked = True
                rs.Headers("Cache-Control") = "no-cache"
                Dim o As Stream = rs.OutputStream, s As String = ": open" & vbLf & vbLf, mine As New Object, k As String = user & vbTab & group
                SyncLock Lk
                    Streams(k) = mine
                End SyncLock
                Do
                    Dim b As Byte() = Utf8.GetBytes(s)
                    Try
                        o.Write(b, 0, b.Length)
                        o.Flush()
                    Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is HttpListenerException OrElse TypeOf ex Is ObjectDisposedException
                        Return ' reader gone; it keeps its place and gets the rest on its next call
                    End Try
                    SyncLock Lk
                        l = If(Streams.ContainsKey(k) AndAlso Streams(k) Is mine, Take(user, group, reset), Nothing)
                        If l IsNot Nothing AndAlso l.Count = 0 Then Monitor.Wait(Lk, 15000) : l = If(Streams.ContainsKey(k) AndAlso Streams(k) Is mine, Take(user, group, reset), Nothing)
                    End SyncLock
                    If l Is Nothing Then Return
                    s = If(l.Count = 0, ": ping" & vbLf, "data: " & String.Join(ChrW(2), l).Replace(vbCr, "").Replace(vbLf, "") & vbLf & vbLf)
                Loop
            Case Else
                Fail(rs, 400, "unknown mode")
        End Select
    End Sub
End Module
