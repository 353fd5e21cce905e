' Signs the user in and picks the course or room that the viewer works on, and reopens files
' chosen from the recent-file menu. Download_Login has two paths. When g_servertype is 2 it may
' first authenticate the Windows user against the server. It then downloads the control XML and
' parses it differently by server type: a single course for type 0, or a table of courses shown in
' a lesson or course dialog for type 2. The login and course state lives in shared g_ fields that
' the rest of the form reads, so the dialogs' results reach the viewer only through those fields.
' ButtonItem_File_Click strips the menu prefix from a recent path and hands the file to the New or
' Open handler by its extension.
Imports System.Text
Imports System
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices
Imports allaBex.Personal_Class
Imports System.Xml
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Metro
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDFRender4NET
Imports O2S.Components.PDF4NET

Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    ''' <summary>
    ''' Returns False when a dialog is cancelled, the Windows login fails or no course is found for
    ''' server type 0. Otherwise it returns True, including after an exception caught at the end.
    ''' </summary>
    Private Function Download_Login() As Boolean
        Dim sim As String
        ' The same Dialog1 instance is used twice: as the login dialog on the non-Windows path and
        ' as the course confirmation dialog for server type 0.
        Dim frm As Dialog1 = New Dialog1
        Dim xmlUserID As XmlNodeList
        Dim xmlUserName As XmlNodeList
        Dim xmldoc As XmlDocument
        Dim xmlDocRoot As XmlElement

        frm.frmForm1 = Me

        If viewerlogo IsNot Nothing Then
            frm.PictureBox1.Image = viewerlogo
        End If
        ' This is the default control address. For server type 2 it is replaced by the uid query
        ' built after the login.
        sim = control_url + "control.xml"

        If g_servertype = 2 Then
            'ies login 処理...
            If g_windows_auth Then
                'windows auth
                g_iesLoginID = System.Environment.UserName
                ' With a domain configured, the ID becomes user@domain. Otherwise it is the bare
                ' OS user name.
                If g_windows_domain <> "" Then
                    g_iesLoginID = System.Environment.UserName + "@" + g_windows_domain

                End If


                ' For Windows authentication the password field is a fixed string rather than user
                ' input, and the success flag is cleared until the server confirms the user.
                g_iesPassword = "********"
                g_iesSucess = False
                Dim xmlauth As String
                xmlauth = server_URL + "?mode=auth"
                ' This check always holds inside the outer server type 2 block, so the auth
                ' request always goes to RestViewer.php.
                If g_servertype = 2 Then
                    xmlauth = server_URL + "/RestViewer.php?mode=auth"
                End If
                Dim mywebClient = New System.Net.WebClient()
                ' A False g_ProxySetting selects the configured g_Proxy and True selects the
                ' system default proxy. The HttpWebRequest and the lesson WebClient below follow
                ' the same rule.
                If g_ProxySetting = False Then
                    mywebClient.Proxy = g_Proxy
                Else
                    mywebClient.Proxy = System.Net.WebRequest.DefaultWebProxy

                End If

                ' An empty locale falls back to Japanese, so the server always receives an
                ' Accept-Language header.
                If g_Locale = "" Then
                    mywebClient.Headers.Add("Accept-Language", "ja")
                Else
                    mywebClient.Headers.Add("Accept-Language", g_Locale)
                End If


                Dim reqparm = New System.Collections.Specialized.NameValueCollection()


                ' The request body is an XMLData document with LoginID and Password children. It
                ' is posted as the form field "xml".
                Dim wr As New StringWriter
                Dim xw As New XmlTextWriter(wr)

                xw.WriteStartDocument()
                xw.WriteStartElement("XMLData")
                Common.writeElement(xw, "LoginID", g_iesLoginID)
                Common.writeElement(xw, "Password", g_iesPassword)

                xw.WriteEndElement()
                xw.WriteEndDocument()
                xw.Flush()
                ' The writer is closed before wr.ToString() so that the closing tags are already
                ' in the buffer.
                xw.Close()
                reqparm.Add("xml", wr.ToString())
                Dim responebytes As Byte()
                ' Any upload failure is reduced to Nothing and reported below. Finally disposes
                ' the client on both outcomes.
                Try
                    responebytes = mywebClient.UploadValues(xmlauth, reqparm)
                Catch ex As Exception

                    responebytes = Nothing
                Finally
                    mywebClient.Dispose()
                End Try

                If responebytes Is Nothing Then
                    Me.Cursor = Cursors.Default
                    MsgBox(My.Resources.MSG_ERROR_WINDOWSLOGIN, MsgBoxStyle.OkOnly, oTitle)
                    Return False
                End If
                Dim response As String
                response = System.Text.Encoding.UTF8.GetString(responebytes)
                xmldoc = New XmlDocument()
                ' With no resolver, DTDs or external entities referenced by the response are not
                ' fetched while it is parsed.
                xmldoc.XmlResolver = Nothing
                Try
                    xmldoc.InnerXml = response

                Catch ex As Exception
                    Me.Cursor = Cursors.Default
                    MsgBox(My.Resources.MSG_ERROR_WINDOWSLOGIN, MsgBoxStyle.OkOnly, oTitle)
                    Return False
                End Try

                xmlDocRoot = xmldoc.DocumentElement
                xmlUserID = xmlDocRoot.GetElementsByTagName("UserID")
                xmlUserName = xmlDocRoot.GetElementsByTagName("UserName")
                ' A reply without a UserID element counts as a failed login.
                If xmlUserID.Count = 0 Then
                    'no user
                    Me.Cursor = Cursors.Default
                    MsgBox(My.Resources.MSG_ERROR_WINDOWSLOGIN, MsgBoxStyle.OkOnly, oTitle)
                    Return False
                End If
                ' Only exactly one UserID is accepted. With several, none of the login fields are
                ' set and g_iesSucess stays False, yet the method continues to the control
                ' download.
                If xmlUserID.Count = 1 Then
                    g_iesUserID = xmlUserID.Item(0).InnerText
                    g_iesCustCD = xmlDocRoot.GetElementsByTagName("CustCD").Item(0).InnerText
                    ' This always leaves g_username equal to the server's UserName. If the
                    ' condition is false, g_username already equals that name. For example, a name
                    ' that matches neither the OS user nor the server is replaced.
                    If g_username = System.Environment.UserName Or g_username <> xmlUserName.Item(0).InnerText Then
                        g_username = xmlUserName.Item(0).InnerText
                    End If
                    ' Roles is optional and becomes "" when absent. It is compared with "admin"
                    ' after the course dialog.
                    If xmlDocRoot.GetElementsByTagName("Roles").Count > 0 Then
                        g_roles = xmlDocRoot.GetElementsByTagName("Roles").Item(0).InnerText
                    Else
                        g_roles = ""
                    End If

                    g_iesSucess = True
                    g_iesUserName = xmlUserName.Item(0).InnerText
                End If
            Else
                ' Non-Windows path: the login dialog is pre-filled with the room and shown only
                ' while no login has succeeded.
                frm.TextBox_Room.Text = my_room

                If g_iesSucess = False Then
                    ' Cancelling returns False. For the three meeting viewer types it first
                    ' disables the seven document buttons.
                    If frm.ShowDialog(Me) = System.Windows.Forms.DialogResult.Cancel Then
                        If g_viewertype = ViewerType.Meeting Or g_viewertype = ViewerType.Meeting_Easy Or g_viewertype = ViewerType.Meeting_SuperEasy Then
                            Me.ButtonItem_New.Enabled = False
                            Me.ButtonItem_Open.Enabled = False
                            Me.ButtonItem_OnlySync.Enabled = False
                            Me.ButtonItem_RefDoc.Enabled = False
                            Me.ButtonItem_NewSharePage.Enabled = False
                            Me.ButtonItem_NewWhitePage.Enabled = False
                            Me.ButtonItem_Recent.Enabled = False


                        End If
                        Return False

                    End If
                    ' g_iesSucess is read again after the dialog closes, and the buttons are
                    ' enabled only when it is True at that point.
                    If g_iesSucess Then
                        Me.ButtonItem_New.Enabled = True
                        Me.ButtonItem_Open.Enabled = True
                        Me.ButtonItem_OnlySync.Enabled = True
                        Me.ButtonItem_RefDoc.Enabled = True
                        Me.ButtonItem_NewSharePage.Enabled = True
                        Me.ButtonItem_NewWhitePage.Enabled = True
                        Me.ButtonItem_Recent.Enabled = True


                    End If
                End If

            End If

            ' For server type 2 the control data is requested by user ID instead of the static
            ' control.xml.
            sim = control_url + "?uid=" + g_iesUserID

        End If

        LabelItem_Status.Text = ""


        Dim wc As String
        wc = ""

        Dim wreq As System.Net.HttpWebRequest
        wreq = System.Net.WebRequest.Create(sim)


        If g_ProxySetting = False Then
            wreq.Proxy = g_Proxy
        Else
            wreq.Proxy = System.Net.WebRequest.DefaultWebProxy

        End If


        If g_Locale = "" Then
            wreq.Headers.Add("Accept-Language", "ja")
        Else
            wreq.Headers.Add("Accept-Language", g_Locale)
        End If

        ' Clearing these first lets the server type 0 branch detect an empty result through
        ' g_courseid.
        g_courseid = ""

        g_coursename = ""
        Try
            Dim wres As System.Net.HttpWebResponse
            wres = wreq.GetResponse()
            Dim st As IO.Stream
            st = wres.GetResponseStream()

            Dim xr As XmlReader
            ' Each server type branch below reads this single forward-only reader once, from its
            ' current position.
            xr = XmlReader.Create(st)


            If g_servertype = 0 Then
                'mediaserver 処理...

                Do While xr.Read
                    ' Every Cource element overwrites the course fields, and the loop stops at the
                    ' first one whose room equals my_room. If none matches, the fields keep the
                    ' values of the last Cource read.
                    If xr.NodeType = XmlNodeType.Element AndAlso xr.Name = "Cource" Then
                        xr.ReadAttributeValue()
                        wc = xr.GetAttribute("room")
                        g_courseid = xr.GetAttribute("id")
                        g_coursename = xr.GetAttribute("name")
                        g_courseschid = xr.GetAttribute("schid")

                        If wc = my_room Then
                            Exit Do
                        End If
                    End If
                Loop
                st.Close()

                ' This is empty when the file had no Cource element or its id attribute was
                ' missing, since a missing attribute compares equal to "".
                If g_courseid = "" Then

                    MsgBox(My.Resources.MSG_NOCOURSE, MsgBoxStyle.OkOnly, oTitle)
                    ' The main form is closed in this case, not only the login.
                    Me.Close()
                    Return False
                End If


                frm.TextBox_Cource.Text = g_coursename
                frm.TextBox_Room.Text = my_room
                ' Centres the dialog over the form. For example, a form at Left 100 with Width 800
                ' and a dialog 300 wide gives 100 + 400 - 150 = 350.
                frm.Left = Me.Left + Me.Width / 2 - frm.Width / 2
                frm.Top = Me.Top + Me.Height / 2 - frm.Height / 2
                If frm.ShowDialog(Me) = System.Windows.Forms.DialogResult.Cancel Then
                    Return False
                End If
                ' The e-mail address typed in the confirmation dialog is kept for later use.
                g_Email = frm.TextBox_Email.Text

            End If


            If g_servertype = 2 Then

                ' These arrays hold indexes 0 to 100 and are filled from the restroom.php reply in
                ' the course branch. Each room gets a flag so it is added to the room combo box at
                ' most once.
                Dim cource_name(100) As String
                Dim cource_id(100) As String
                Dim cource_flag(100) As Boolean
                Dim cource_cnt As Integer
                cource_cnt = 0
                ' Lesson viewer types get the tabbed DialogLesson. All other types get the
                ' DialogCourse tree.
                If g_viewertype = ViewerType.Lesson Or g_viewertype = ViewerType.Lesson_Easy Then
                    Dim mywebClient As New System.Net.WebClient
                    If g_ProxySetting = False Then
                        mywebClient.Proxy = g_Proxy
                    Else
                        mywebClient.Proxy = System.Net.WebRequest.DefaultWebProxy

                    End If

                    Dim frm2 As DialogLesson = New DialogLesson

                    ' Rows are written at tbl_cnt after incrementing it, so the first course lands
                    ' at index 1. Index 5000 is the highest row these tables can hold.
                    ReDim frm2.tbl_roomid(5000)
                    ReDim frm2.tbl_courseid(5000)
                    ReDim frm2.tbl_coursename(5000)
                    ReDim frm2.tbl_coursedate(5000)
                    ReDim frm2.tbl_coursedateend(5000)
                    ReDim frm2.tbl_category(5000)
                    ' TabHash records categories that already have a tab. Each distinct category
                    ' therefore gets one tab, in order of first appearance.
                    Dim TabHash As Hashtable = New Hashtable

                    frm2.ListViewEx1.Items.Clear()

                    frm2.SuperTabStrip1.Tabs.Clear()
                    Do While xr.Read
                        If xr.NodeType = XmlNodeType.Element AndAlso xr.Name = "Cource" Then

                            xr.ReadAttributeValue()
                            wc = xr.GetAttribute("room")
                            g_courseid = xr.GetAttribute("id")
                            g_coursename = xr.GetAttribute("name")
                            g_courseschid = xr.GetAttribute("schid")
                            frm2.tbl_cnt = frm2.tbl_cnt + 1

                            frm2.tbl_roomid(frm2.tbl_cnt) = wc
                            frm2.tbl_courseid(frm2.tbl_cnt) = g_courseid
                            frm2.tbl_coursename(frm2.tbl_cnt) = g_coursename
                            frm2.tbl_coursedate(frm2.tbl_cnt) = xr.GetAttribute("date")
                            frm2.tbl_coursedateend(frm2.tbl_cnt) = xr.GetAttribute("dateend")
                            frm2.tbl_category(frm2.tbl_cnt) = xr.GetAttribute("category")
                            If TabHash.Contains(frm2.tbl_category(frm2.tbl_cnt)) = False Then
                                Dim t As SuperTabItem = New SuperTabItem
                                ' An empty category is labelled with TEXT_NOCAT but tagged "", so
                                ' it still matches the category comparison below.
                                If frm2.tbl_category(frm2.tbl_cnt) = "" Then
                                    t.Text = My.Resources.TEXT_NOCAT
                                    t.Tag = ""
                                Else
                                    t.Text = frm2.tbl_category(frm2.tbl_cnt)
                                    t.Tag = frm2.tbl_category(frm2.tbl_cnt)
                                End If

                                frm2.SuperTabStrip1.Tabs.Add(t)
                                TabHash.Add(frm2.tbl_category(frm2.tbl_cnt), "1")
                            End If


                            ' Today is written as "yyyy/MM/dd" whatever the culture, so the server's
                            ' date strings must use that same separator and zero padding. Only then
                            ' does string comparison follow date order, as in "2/01" sorting before
                            ' "10/01" only when written "02/01".
                            If frm2.SuperTabStrip1.Tabs(0).Tag = frm2.tbl_category(frm2.tbl_cnt) _
                            And frm2.tbl_coursedate(frm2.tbl_cnt) <= Now.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture) _
                            And frm2.tbl_coursedateend(frm2.tbl_cnt) >= Now.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture) _
                            Then

                                ' Only courses in the first tab's category, which is the first
                                ' category met in the file, and running today get a list item
                                ' here.
                                Dim sim2 As String

                                sim2 = ""
                                If g_servertype = 2 Then
                                    sim2 = Me.server_URL + "/getImage.php?eventid=" + g_courseid
                                End If

                                ' One picture is downloaded per listed course from getImage.php by
                                ' event id. ImageIndex points at the image just added, so each
                                ' item pairs with its own picture.
                                Dim st2 As IO.MemoryStream = New System.IO.MemoryStream(mywebClient.DownloadData(sim2))
                                frm2.ImageList1.Images.Add(System.Drawing.Image.FromStream(st2))
                                Dim lvi As New ListViewItem
                                lvi.Text = g_coursename
                                lvi.ImageIndex = frm2.ImageList1.Images.Count - 1

                                lvi.Font = New Font(frm2.Font.FontFamily, 10)
                                ' The row index in Tag lets the dialog look up the course's stored
                                ' fields for the chosen item.
                                lvi.Tag = frm2.tbl_cnt

                                frm2.ListViewEx1.Items.Add(lvi)

                            End If


                        End If


                    Loop


                    ' The reader is closed before its underlying response stream.
                    xr.Close()
                    st.Close()

                    frm2.SuperTabStrip1.SelectedTabIndex = 0
                    frm2.frmForm1 = Me
                    frm2.program_flag = False
                    If frm2.ShowDialog(Me) = System.Windows.Forms.DialogResult.Cancel Then
                        Return False
                    End If

                Else
                    Dim frm2 As DialogCourse = New DialogCourse
                    frm2.frmForm1 = Me
                    ' A zero expand width and button size hide the tree's expand glyphs.
                    frm2.AdvTree1.ExpandWidth = 0
                    frm2.AdvTree1.ExpandButtonSize = New Size(0, 0)

                    ' For this one OEM value, ElementStyle3 is drawn with a flat light-gray
                    ' background.
                    If g_OEMVender = "@meeting" Then
                        frm2.ElementStyle3.BackColor = Color.LightGray
                        frm2.ElementStyle3.BackColor2 = Color.LightGray

                    End If



                    Dim sim3 As String

                    ' The room list comes from restroom.php, posted with the login ID and password
                    ' obtained above.
                    sim3 = server_URL + "/restroom.php"
                    Dim reqparm = New System.Collections.Specialized.NameValueCollection()
                    reqparm.Add("loginid", g_iesLoginID)
                    reqparm.Add("password", g_iesPassword)
                    frm2.ComboBoxEx_Room.Items.Clear()
                    Dim item0 As DevComponents.DotNetBar.ComboBoxItem
                    item0 = New DevComponents.DotNetBar.ComboBoxItem()
                    ' The first combo entry stands for no room and carries an empty tag.
                    item0.Text = My.Resources.TEXT_NONE
                    item0.Tag = ""
                    frm2.ComboBoxEx_Room.Items.Add(item0)

                    ' Any failure while fetching or parsing the room list is swallowed, leaving
                    ' the combo with the "none" entry and the rooms read so far.
                    Try
                        Dim wresponse As String
                        wresponse = HTTPSend_PostData(sim3, reqparm, -1)
                        If wresponse Is Nothing = False Then
                            Dim lines As String()
                            ' The reply holds one room per LF-separated line, as id,name. Lines
                            ' with fewer than two comma fields, such as a trailing blank line, are
                            ' skipped.
                            lines = wresponse.Split(Chr(10))
                            Dim q As ComboBoxItem
                            q = Nothing
                            For ii As Integer = 0 To lines.Length - 1
                                Dim s As String = lines(ii)
                                Dim fields As String()
                                fields = s.Split(",")
                                If fields.Length > 1 Then

                                    ' For example, the line "12,Room A" stores id "12" and name
                                    ' "Room A".
                                    cource_name(cource_cnt) = fields(1)
                                    cource_id(cource_cnt) = fields(0)
                                    cource_flag(cource_cnt) = False
                                    ' More than 101 such lines would raise an index error on the
                                    ' arrays, which the empty Catch absorbs, keeping the first 101
                                    ' rooms.
                                    cource_cnt = cource_cnt + 1

                                End If


                            Next
                            If q Is Nothing = False Then
                                frm2.ComboBoxEx_Room.SelectedItem = q
                            End If

                        End If
                    Catch ex As Exception

                    End Try

                    ' The dialog receives a reference to the response stream before the stream is
                    ' read and closed below.
                    frm2.st = st
                    frm2.AdvTree1.Nodes.Clear()
                    ' program_flag is True while the tables and tree are filled. It is set back to
                    ' False before the dialog is shown.
                    frm2.program_flag = True
                    ' The count and tables are reset so that rows again start at index 1.
                    frm2.tbl_cnt = 0
                    ReDim frm2.tbl_roomid(5000)
                    ReDim frm2.tbl_courseid(5000)
                    ReDim frm2.tbl_coursename(5000)
                    ReDim frm2.tbl_coursedate(5000)
                    ReDim frm2.tbl_coursestart(5000)
                    ReDim frm2.tbl_courseend(5000)
                    ReDim frm2.tbl_provider(5000)
                    ReDim frm2.tbl_description(5000)
                    ReDim frm2.tbl_roomname(5000)
                    ReDim frm2.tbl_member(5000)

                    ' Three group nodes are built. The today and future groups join the tree only
                    ' when their first course arrives, so empty groups never appear.
                    Dim pNode As DevComponents.AdvTree.Node
                    pNode = New DevComponents.AdvTree.Node
                    pNode.Style = frm2.ElementStyle2
                    pNode.Text = My.Resources.TEXT_PASTDAY
                    pNode.Cells.Add(New DevComponents.AdvTree.Cell(""))
                    pNode.Cells.Add(New DevComponents.AdvTree.Cell(""))

                    Dim tNode As DevComponents.AdvTree.Node
                    tNode = New DevComponents.AdvTree.Node
                    tNode.Style = frm2.ElementStyle2
                    tNode.Text = My.Resources.TEXT_TODAY
                    tNode.Cells.Add(New DevComponents.AdvTree.Cell(""))
                    tNode.Cells.Add(New DevComponents.AdvTree.Cell(""))

                    Dim fNode As DevComponents.AdvTree.Node
                    fNode = New DevComponents.AdvTree.Node
                    fNode.Style = frm2.ElementStyle2
                    fNode.Text = My.Resources.TEXT_WEEKDAY
                    fNode.Cells.Add(New DevComponents.AdvTree.Cell(""))
                    fNode.Cells.Add(New DevComponents.AdvTree.Cell(""))


                    Do While xr.Read
                        If xr.NodeType = XmlNodeType.Element Then
                            If xr.Name = "Cource" Then
                                Trace.WriteLine("p:" + xr.Name)
                                xr.ReadAttributeValue()
                                wc = xr.GetAttribute("room")
                                g_courseid = xr.GetAttribute("id")
                                g_coursename = xr.GetAttribute("name")
                                g_courseschid = xr.GetAttribute("schid")
                                frm2.tbl_cnt = frm2.tbl_cnt + 1
                                frm2.tbl_roomid(frm2.tbl_cnt) = wc
                                frm2.tbl_courseid(frm2.tbl_cnt) = g_courseid
                                frm2.tbl_coursename(frm2.tbl_cnt) = g_coursename
                                frm2.tbl_coursedate(frm2.tbl_cnt) = xr.GetAttribute("date")
                                frm2.tbl_coursestart(frm2.tbl_cnt) = xr.GetAttribute("start")
                                frm2.tbl_courseend(frm2.tbl_cnt) = xr.GetAttribute("end")
                                frm2.tbl_roomname(frm2.tbl_cnt) = xr.GetAttribute("roomname")
                                ' A missing provider attribute compares equal to "" and is stored
                                ' as an empty string instead of Nothing.
                                If xr.GetAttribute("provider") <> "" Then
                                    frm2.tbl_provider(frm2.tbl_cnt) = xr.GetAttribute("provider")
                                Else
                                    frm2.tbl_provider(frm2.tbl_cnt) = ""
                                End If
                                ' Description and member start empty. Child elements read later in
                                ' the loop fill them.
                                frm2.tbl_description(frm2.tbl_cnt) = ""
                                frm2.tbl_member(frm2.tbl_cnt) = ""
                                Trace.WriteLine(frm2.tbl_courseid(frm2.tbl_cnt) + "|" + CStr(frm2.tbl_cnt))

                                ' The start picker is reset to the current time for every course
                                ' read.
                                frm2.DateTimeInput_Start.Value = Now

                                ' A room reaches the combo only if its id also came from
                                ' restroom.php, and the flag adds each room once. For example, two
                                ' courses in room "12" produce a single "Room A" entry.
                                For ii As Integer = 0 To cource_cnt - 1
                                    If wc = cource_id(ii) And cource_flag(ii) = False Then
                                        cource_flag(ii) = True
                                        Dim item As New DevComponents.DotNetBar.ComboBoxItem
                                        item.Text = cource_name(ii)
                                        item.Tag = wc
                                        frm2.ComboBoxEx_Room.Items.Add(item)
                                    End If
                                Next


                                '指定された日付かチェック
                                If frm2.tbl_coursedate(frm2.tbl_cnt) >= Now.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture) Then

                                    ' Courses dated today or later become tree nodes. Earlier ones
                                    ' exist only in the tables. The node's Tag is the row index.
                                    Dim wnode As New DevComponents.AdvTree.Node
                                    wnode.Style = frm2.ElementStyle1
                                    wnode.Text = g_courseid
                                    wnode.Tag = frm2.tbl_cnt
                                    wnode.Cells.Add(New DevComponents.AdvTree.Cell(g_coursename))
                                    ' The second cell shows the date and start time, then
                                    ' TEXT_FROM, then the end time.
                                    wnode.Cells.Add(New DevComponents.AdvTree.Cell(frm2.tbl_coursedate(frm2.tbl_cnt) + " " + frm2.tbl_coursestart(frm2.tbl_cnt) + My.Resources.TEXT_FROM + frm2.tbl_courseend(frm2.tbl_cnt)))

                                    ' A date equal to today goes under the today group and a later
                                    ' date under the future group, using the same string
                                    ' comparison as above.
                                    If frm2.tbl_coursedate(frm2.tbl_cnt) = Now.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture) Then
                                        tNode.Nodes.Add(wnode)
                                        tNode.ExpandAll()
                                        If frm2.AdvTree1.Nodes.Contains(tNode) = False Then
                                            frm2.AdvTree1.Nodes.Add(tNode)
                                        End If

                                    End If

                                    If frm2.tbl_coursedate(frm2.tbl_cnt) > Now.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture) Then
                                        fNode.Nodes.Add(wnode)
                                        fNode.ExpandAll()
                                        If frm2.AdvTree1.Nodes.Contains(fNode) = False Then
                                            frm2.AdvTree1.Nodes.Add(fNode)
                                        End If

                                    End If

                                End If


                            ElseIf xr.Name = "Description" Then
                                ' Description belongs to the most recent Cource row. Before any
                                ' Cource it would land in row 0.
                                frm2.tbl_description(frm2.tbl_cnt) = xr.ReadString()
                            ElseIf xr.Name = "Member" Then
                                If frm2.tbl_member(frm2.tbl_cnt) <> "" Then
                                    frm2.tbl_member(frm2.tbl_cnt) = frm2.tbl_member(frm2.tbl_cnt) & ","
                                End If
                                ' Several Member elements are joined with commas. For example,
                                ' members "a" and "b" give "a,b".
                                frm2.tbl_member(frm2.tbl_cnt) = frm2.tbl_member(frm2.tbl_cnt) & xr.ReadString()
                            End If
                        End If
                    Loop
                    xr.Close()
                    st.Close()
                    frm2.program_flag = False
                    If frm2.ShowDialog(Me) = System.Windows.Forms.DialogResult.Cancel Then
                        Return False
                    End If
                    '授業一覧へ
                    Dim isProvider As Boolean
                    isProvider = False

                    ' Add-document is hidden unless the role is "admin" or g_provider is "true".
                    ' Either condition alone shows it.
                    ButtonItem_AddDoc.Visible = False
                    If g_roles = "admin" Then
                        ButtonItem_AddDoc.Visible = True
                    End If
                    If g_provider = "true" Then
                        ButtonItem_AddDoc.Visible = True
                    End If

                End If

            End If
            frm.Dispose()


        Catch ex As Exception
            ' An exception anywhere in the download or the dialogs is shown as a message, and
            ' execution then falls through to Return True.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, oTitle)

        End Try

        Return True
    End Function

    ''' <summary>
    ''' Handles a click on a recent-file menu entry whose Tag holds the file path.
    ''' </summary>
    Private Sub ButtonItem_File_Click(sender As Object, e As EventArgs)
        ButtonItem_Menu.ClosePopup()
        Dim tag = CStr(CType(sender, DevComponents.DotNetBar.ButtonItem).Tag)


        ' Entries without a tag are ignored.
        If tag Is Nothing Then Exit Sub

        ' Removes the numbered menu prefix. For example, "&2 report.pdf" becomes "report.pdf".
        ' Only the prefixes &1 to &4 are stripped.
        tag = tag.Replace("&1 ", "")
        tag = tag.Replace("&2 ", "")
        tag = tag.Replace("&3 ", "")
        tag = tag.Replace("&4 ", "")



        preview_click = False

        If IO.File.Exists(tag) Then
            'ファイルが存在する

            If IO.Path.GetExtension(tag) = ".pdf" Then
                ' Only an exact lowercase ".pdf" extension takes this route. Any other extension,
                ' including ".PDF", is opened through g_xml_filename instead.
                g_filename = tag
                g_pdf_filename = tag

                ' The New handler receives the original sender and event args, while Open is
                ' called with Nothing for both.
                ButtonItem_New_Click(sender, e)

            Else
                g_xml_filename = tag

                ButtonItem_Open_Click(Nothing, Nothing)


            End If
        Else
            ' A path that no longer exists only produces a message. The entry stays in the menu.
            MsgBox(My.Resources.MSG_ERR_FILE_NOTFOUND, MsgBoxStyle.OkOnly, oTitle)
        End If


    End Sub

End Class
