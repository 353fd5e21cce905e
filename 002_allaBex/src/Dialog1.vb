' Runs the viewer's sign-in dialog, which either takes a plain display name or logs in against the
' server and hands the results to frmForm1 as g_ fields. Login_Process drives a small state
' machine kept in OK_Button.Tag: 0 is a fresh login, 1 means the server returned several accounts
' and one must be picked, and 2 means a password change is required. Each state is reached by a
' server reply and finished by the next OK click. The XmlNodeList fields hold the latest auth
' reply between those clicks. The login ID is read from the current user's registry when the
' dialog is shown and written back when it closes.
Imports System.Collections.Specialized
Imports System.Xml
Imports System.Net
Imports System.IO

Public Class Dialog1
    Inherits DevComponents.DotNetBar.Metro.MetroForm
    ''' <summary>
    ''' Must be assigned before the dialog is shown, because Load, Shown, FormClosed and every OK
    ''' path dereference it without a check.
    ''' </summary>
    Public frmForm1 As Form1
    ''' <summary>
    ''' Parallel lists taken from the auth reply. The combo box index is used as an index into node,
    ''' node_CustCD and node_UserName alike, so the server's elements are assumed to come in
    ''' matching order.
    ''' </summary>
    Dim node_CustCD As XmlNodeList
    Dim node_CustName As XmlNodeList
    Dim node_UserName As XmlNodeList
    Dim node_ReqChnagePass As XmlNodeList
    Dim node As XmlNodeList
    ''' <summary>
    ''' Window message and sub-command used with ImmGetDefaultIMEWnd to switch the input method off
    ''' for a focused box, since lParam 0 closes it.
    ''' </summary>
    Const WM_IME_CONTROL As Integer = &H283
    Const IMC_SETOPENSTATUS = 6

    Private Declare Function ImmGetDefaultIMEWnd Lib "Imm32.dll" (ByVal hwnd As Integer) As Integer

    Public Sub New()
        ' Runs before InitializeComponent, so any locale it applies is already in effect when the
        ' designer code builds the controls.
        Call Common.setLocale()
        InitializeComponent()
    End Sub

    ' OK ボタンが押された時に
    ' 入力されていないテキストボックスがあれば
    ' メッセージ ボックスを開く
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The two tab checks run one after the other. Closing from TabItem2 does not change
        ' SelectedTab, so the TabItem1 block below is then skipped.
        If TabControl1.SelectedTab.Name = "TabItem2" Then
            If TextBox_Name.Text = "" Then
                MsgBox(My.Resources.MSG_NAME_REQ, MsgBoxStyle.OkOnly, frmForm1.oTitle)
                TextBox_Name.Focus()
                Exit Sub
            End If
            ' The name-only path clears both server-sync flags, because there is no server login
            ' behind this name.
            frmForm1.g_username = TextBox_Name.Text
            frmForm1.g_iesUserName = frmForm1.g_username
            frmForm1.g_Open_ServerSync = False
            frmForm1.g_Save_ServerSync = False
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()

        End If
        If TabControl1.SelectedTab.Name = "TabItem1" Then
            ' The dialog closes only when Login_Process returns True. Branches that close the
            ' dialog themselves return False so that the close is not repeated here.
            Dim bLogin As Boolean = Login_Process()
            If bLogin Then
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Dialog1_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Same viewer-type test as in Shown. The login ID is saved whenever the dialog closes,
        ' including on Cancel. Nothing is written if the key does not already exist, because
        ' OpenSubKey returns Nothing for a missing key.
        If frmForm1.g_opencourse = False _
        Or frmForm1.g_viewertype = Form1.ViewerType.Meeting Or frmForm1.g_viewertype = Form1.ViewerType.Meeting_Easy Or frmForm1.g_viewertype = Form1.ViewerType.Meeting_SuperEasy _
        Or frmForm1.g_viewertype = Form1.ViewerType.Lesson Or frmForm1.g_viewertype = Form1.ViewerType.Lesson_Easy Then
            Dim key As Microsoft.Win32.RegistryKey
            ' Get the key.
            key = _
              Microsoft.Win32.Registry.CurrentUser.OpenSubKey( _
              "Software\System Technology i\telnoNor Viewer", True)
            If Not key Is Nothing Then
                key.SetValue("LoginID", TextBox_LoginID.Text)
                key.Close()
            End If

        End If
    End Sub

    Private Sub Dialog1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' At a dpiSaclae of 1.5 the inline keyboard and the logo are enlarged. The logo becomes
        ' 180x180 and uses the larger icon resource.
        If frmForm1.dpiSaclae = 1.5 Then
            TouchKeyboard1.Size = New Size(1110, 375)
            PictureBox1.Width = 180
            PictureBox1.Height = 180
            PictureBox1.Image = My.Resources.icon_viewer_90_15
        End If
        ' The dialog starts in plain login mode: the customer picker and the new-password fields
        ' are hidden, and Tag 0 routes the first OK click to authentication.
        ComboBox_CustCD.Visible = False
        Label_CustCD.Visible = False
        'button
        OK_Button.Tag = 0
        LabelX_Password_New.Visible = False
        LabelX_Password_New2.Visible = False
        LabelX_OldPassword.Visible = False
        TextBox_Password_New.Visible = False
        TextBox_Password_New2.Visible = False
        ' Copies whichever logo was chosen above, either the scaled one or the designer default.
        Me.PictureBox2.Image = Me.PictureBox1.Image

        If frmForm1.g_touchdivice = True Then
            ButtonX_keyboard.Visible = True

        Else
            ButtonX_keyboard.Visible = False
        End If
    End Sub

    Private Sub Dialog1_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Meeting and lesson viewers show only the login tab. The tab control is then stretched to
        ' fill the client area: with a client height of 400, Height = 400 - 25 - 55 = 320.
        If frmForm1.g_viewertype = Form1.ViewerType.Meeting Or frmForm1.g_viewertype = Form1.ViewerType.Meeting_Easy Or frmForm1.g_viewertype = Form1.ViewerType.Meeting_SuperEasy _
        Or frmForm1.g_viewertype = Form1.ViewerType.Lesson Or frmForm1.g_viewertype = Form1.ViewerType.Lesson_Easy Then
            LabelX3.Visible = False
            TextBox_Cource.Visible = False
            LabelX5.Visible = False
            TextBox_Room.Visible = False
            TabItem1.Text = ""
            TabItem2.Visible = False
            TabControl1.Top = 25
            TabControl1.Height = Me.ClientSize.Height - TabControl1.Top - 55

            TabControl1.TabsVisible = False

        End If
        If TabControl1.SelectedTab.Name = "TabItem2" Then
            TextBox_Name.Focus()
        End If

        If TabControl1.SelectedTab.Name = "TabItem1" Then
            ' The stored ID is only loaded under the same condition that FormClosed uses to save
            ' it. The key is opened read-only here.
            If frmForm1.g_opencourse = False _
              Or frmForm1.g_viewertype = Form1.ViewerType.Meeting Or frmForm1.g_viewertype = Form1.ViewerType.Meeting_Easy Or frmForm1.g_viewertype = Form1.ViewerType.Meeting_SuperEasy _
              Or frmForm1.g_viewertype = Form1.ViewerType.Lesson Or frmForm1.g_viewertype = Form1.ViewerType.Lesson_Easy Then
                Dim key As Microsoft.Win32.RegistryKey
                ' Get the key.
                key = _
                  Microsoft.Win32.Registry.CurrentUser.OpenSubKey( _
                  "Software\System Technology i\telnoNor Viewer", False)
                If Not key Is Nothing Then
                    TextBox_LoginID.Text = key.GetValue("LoginID", "")
                    key.Close()
                End If
            End If

            ' Focus goes to the first empty field. With a remembered ID, the cursor lands straight
            ' in the password box.
            If TextBox_LoginID.Text = "" Then
                TextBox_LoginID.Focus()
            Else
                TextBox_Password.Focus()
            End If
        End If
    End Sub

    Private Function Login_Process() As Boolean
        ' Sent as Accept-Language on both requests. An empty locale falls back to "ja".
        Dim Locale As String = Common.getLocale()

        ' 必須項目チェック
        ' ログインID
        If TextBox_LoginID.Text = "" Then
            MessageBox.Show(My.Resources.MSG_LOGIN_REQ, frmForm1.oTitle, _
            MessageBoxButtons.OK, MessageBoxIcon.Information)
            TextBox_LoginID.Focus()
            Return False
        End If
        ' Password
        If TextBox_Password.Text = "" Then
            MessageBox.Show(My.Resources.MSG_PASSWORD_REQ, frmForm1.oTitle, _
            MessageBoxButtons.OK, MessageBoxIcon.Information)
            TextBox_Password.Focus()
            Return False
        End If

        ' Tag 2 means the server asked for a new password on the previous click. The current
        ' password box keeps the old password, and the request below goes to mode=password instead
        ' of mode=auth.
        If CInt(OK_Button.Tag) = 2 Then
            ' Password New
            If TextBox_Password_New.Text = "" Then
                MessageBox.Show(My.Resources.MSG_PASSWORD_REQ, frmForm1.oTitle, _
                MessageBoxButtons.OK, MessageBoxIcon.Information)
                TextBox_Password_New.Focus()
                Return False
            End If
            ' Password New2
            If TextBox_Password_New2.Text = "" Then
                MessageBox.Show(My.Resources.MSG_PASSWORD_REQ, frmForm1.oTitle, _
                MessageBoxButtons.OK, MessageBoxIcon.Information)
                TextBox_Password_New2.Focus()
                Return False
            End If
            ' A confirmation that equals the current password is rejected before the match check
            ' on the two new entries.
            If TextBox_Password_New2.Text = TextBox_Password.Text Then
                MessageBox.Show(My.Resources.MSG_ERROR_REQNEWPASS, frmForm1.oTitle, _
                MessageBoxButtons.OK, MessageBoxIcon.Information)
                TextBox_Password_New.Focus()
                Return False
            End If
            If TextBox_Password_New.Text <> TextBox_Password_New2.Text Then
                MessageBox.Show(My.Resources.MSG_ERROR_CONFPASS, frmForm1.oTitle, _
                MessageBoxButtons.OK, MessageBoxIcon.Information)
                TextBox_Password_New.Focus()
                Return False
            End If

            ' The customer choice is only required when the previous reply listed more than one
            ' account.
            If ComboBox_CustCD.Visible = True And ComboBox_CustCD.SelectedIndex = -1 Then
                MessageBox.Show(My.Resources.MSG_REQ_SELECTCUST, frmForm1.oTitle, _
                MessageBoxButtons.OK, MessageBoxIcon.Information)
                ComboBox_CustCD.Focus()
                Return False
            End If

            ' When g_CustCourseOnly is set, the account whose CustCD is "PER" cannot be chosen.
            If frmForm1.g_CustCourseOnly = True And ComboBox_CustCD.Visible = True Then
                '個人モードは不可
                If node_CustCD.Item(ComboBox_CustCD.SelectedIndex).InnerText = "PER" Then
                    MessageBox.Show(My.Resources.MSG_LIMITPERS, frmForm1.oTitle, _
                     MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ComboBox_CustCD.Focus()
                    Return False
                End If
            End If
            If ComboBox_CustCD.Visible = True Then
                frmForm1.g_iesCustCD = node_CustCD.Item(ComboBox_CustCD.SelectedIndex).InnerText
                frmForm1.g_iesUserID = node.Item(ComboBox_CustCD.SelectedIndex).InnerText
                ' Either side of the Or is true whenever the names differ. So, for example, a
                ' local name X and a server name Y end as Y, and g_username always ends equal to
                ' the server's UserName.
                If frmForm1.g_username = Environment.UserName Or (Not frmForm1.g_username = node_UserName.Item(ComboBox_CustCD.SelectedIndex).InnerText) Then
                    frmForm1.g_username = node_UserName.Item(ComboBox_CustCD.SelectedIndex).InnerText
                End If
                frmForm1.g_iesUserName = node_UserName.Item(ComboBox_CustCD.SelectedIndex).InnerText
            End If

            ' Set up the data to be posted.
            Dim postUrl As String = frmForm1.server_URL & "?mode=password"
            ' Server type 2 uses the RestViewer.php endpoint under server_URL. Other types append
            ' the mode query directly to server_URL.
            If frmForm1.g_servertype = 2 Then
                postUrl = frmForm1.server_URL & "/RestViewer.php?mode=password"
            End If
            Dim req As WebClient = New WebClient
            ' When g_ProxySetting is False the app's own g_Proxy is used; otherwise the system
            ' default proxy is used.
            If frmForm1.g_ProxySetting = False Then
                req.Proxy = frmForm1.g_Proxy
            Else
                req.Proxy = System.Net.WebRequest.DefaultWebProxy
            End If
            If Locale = "" Then
                req.Headers.Add("Accept-Language", "ja")
            Else
                req.Headers.Add("Accept-Language", Locale)
            End If

            ' Send Params
            Dim reqparam As New System.Collections.Specialized.NameValueCollection
            ' The parameters are written as an XMLData document into a string and posted as the
            ' single form field "xml".
            Dim strWriter As New System.IO.StringWriter
            Dim writer As New XmlTextWriter(strWriter)
            writer.WriteStartDocument()
            writer.WriteStartElement("XMLData")
            Call Common.writeElement(writer, "UserID", frmForm1.g_iesUserID)
            Call Common.writeElement(writer, "OldPassword", TextBox_Password.Text)
            Call Common.writeElement(writer, "NewPassword", TextBox_Password_New.Text)
            writer.WriteEndElement()
            writer.WriteEndDocument()
            writer.Flush()
            writer.Close()
            reqparam.Add("xml", strWriter.ToString)
            Dim rspdata() As Byte = Nothing
            ' NOTE: ポストでなくても、アクセス要求は可能。
            Try
                ' UploadValues posts the form. Any exception, such as a network or HTTP error,
                ' becomes Nothing and is reported below as "no server".
                rspdata = req.UploadValues(postUrl, reqparam)
            Catch ex As Exception
                rspdata = Nothing
            Finally
                req.Dispose()
            End Try
            ' Receive Data
            If rspdata Is Nothing Then
                Me.Cursor = Cursors.Default
                Label_Message.Text = My.Resources.STATUS_ERR_NOSERVER
                Return False
            End If
            ' 受信文字コードはUTF-8である
            Dim response As String = System.Text.Encoding.UTF8.GetString(rspdata)

            'After reading the XML file response from the server, it parses. 
            Dim xmlDoc As New XmlDocument()
            ' Clearing the resolver stops the parser from fetching DTDs or other external
            ' resources named in the reply.
            xmlDoc.XmlResolver = Nothing

            Try
                ' A reply that is not well-formed XML is treated the same way as no reply.
                xmlDoc.InnerXml = response
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                Label_Message.Text = My.Resources.STATUS_ERR_NOSERVER
                Return False
            End Try

            Dim rtElement As System.Xml.XmlElement = xmlDoc.DocumentElement

            'Fetch the Nodes with name defined in the XML.    
            Dim nList As XmlNodeList = rtElement.GetElementsByTagName("Message")
            ' Failure is signalled by exactly one non-empty Message element. A reply with no
            ' Message, or an empty one, falls through to success.
            If nList.Count = 1 Then      'meaning, there is a record. 
                If rtElement.GetElementsByTagName("Message").Item(0).InnerText <> "" Then
                    Dim stFAILD As String = rtElement.GetElementsByTagName("Message").Item(0).InnerText
                    Label_Message.Text = stFAILD
                    TextBox_LoginID.Focus()
                    Me.DialogResult = Windows.Forms.DialogResult.None
                    Me.Cursor = Cursors.Default
                    Return False
                End If

            End If
            frmForm1.g_iesSucess = True
            ' After a successful change, the new password replaces the one frmForm1 will use.
            frmForm1.g_iesPassword = TextBox_Password_New.Text
            frmForm1.g_messagefirst = False
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
            TextBox_LoginID.ReadOnly = False
            Return False
        End If
        ' Tag 1 with a customer picked completes login from the stored lists without another
        ' request. With no selection, the code falls through and authenticates again.
        If CInt(OK_Button.Tag) = 1 And ComboBox_CustCD.SelectedIndex > -1 Then
            frmForm1.g_iesCustCD = node_CustCD.Item(ComboBox_CustCD.SelectedIndex).InnerText
            frmForm1.g_iesUserID = node.Item(ComboBox_CustCD.SelectedIndex).InnerText
            If frmForm1.g_username = Environment.UserName Or (Not frmForm1.g_username = node_UserName.Item(ComboBox_CustCD.SelectedIndex).InnerText) Then
                frmForm1.g_username = node_UserName.Item(ComboBox_CustCD.SelectedIndex).InnerText
            End If

            frmForm1.g_iesSucess = True
            frmForm1.g_iesUserName = node_UserName.Item(ComboBox_CustCD.SelectedIndex).InnerText

            frmForm1.g_messagefirst = False
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
            TextBox_LoginID.ReadOnly = False
            Return False

        End If
        ' The wait cursor is reset on each return that leaves the dialog open.
        Me.Cursor = Cursors.WaitCursor
        frmForm1.g_iesSucess = False
        Dim authurl As String = frmForm1.server_URL & "?mode=auth"
        If frmForm1.g_servertype = 2 Then
            authurl = frmForm1.server_URL & "/RestViewer.php?mode=auth"
        End If
        Dim req2 As WebClient = New WebClient
        If frmForm1.g_ProxySetting = False Then
            req2.Proxy = frmForm1.g_Proxy
        Else
            req2.Proxy = System.Net.WebRequest.DefaultWebProxy
        End If
        If Locale = "" Then
            req2.Headers.Add("Accept-Language", "ja")
        Else
            req2.Headers.Add("Accept-Language", Locale)
        End If


        ' Send Params
        Dim reqparam2 As New System.Collections.Specialized.NameValueCollection
        Dim strWriter2 As New System.IO.StringWriter
        Dim writer2 As New XmlTextWriter(strWriter2)
        writer2.WriteStartDocument()
        writer2.WriteStartElement("XMLData")
        Call Common.writeElement(writer2, "LoginID", TextBox_LoginID.Text)
        Call Common.writeElement(writer2, "Password", TextBox_Password.Text)
        ' The machine's MAC address from Common.getMacAddr is sent along with the credentials.
        Call Common.writeElement(writer2, "MacAddr", Common.getMacAddr())
        writer2.WriteEndElement()
        writer2.WriteEndDocument()
        writer2.Flush()
        writer2.Close()
        reqparam2.Add("xml", strWriter2.ToString)

        Dim rspdata2() As Byte = Nothing
        ' NOTE: ポストでなくても、アクセス要求は可能。
        Try
            ' Same failure handling as the password request: any exception becomes Nothing and
            ' then the "no server" status.
            rspdata2 = req2.UploadValues(authurl, reqparam2)
        Catch ex As Exception
            rspdata2 = Nothing
        Finally
            req2.Dispose()
        End Try
        ' Receive Data
        If rspdata2 Is Nothing Then
            Me.Cursor = Cursors.Default
            Label_Message.Text = My.Resources.STATUS_ERR_NOSERVER
            Return False
        End If
        ' 受信文字コードはUTF-8である
        Dim response2 As String = System.Text.Encoding.UTF8.GetString(rspdata2)

        'After reading the XML file response from the server, it parses. 
        Dim xmlDoc2 As New XmlDocument()
        xmlDoc2.XmlResolver = Nothing

        Try
            xmlDoc2.InnerXml = response2
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            Label_Message.Text = My.Resources.STATUS_ERR_NOSERVER
            Return False
        End Try

        ' The typed ID and password are stored on frmForm1 before the reply is inspected, so a
        ' rejected login still leaves them there.
        frmForm1.g_iesLoginID = TextBox_LoginID.Text
        frmForm1.g_iesPassword = TextBox_Password.Text

        Dim rtElement2 As System.Xml.XmlElement = xmlDoc2.DocumentElement
        ' These lists are kept in fields because the Tag 1 and Tag 2 branches on the next OK click
        ' index into them.
        node = rtElement2.GetElementsByTagName("UserID")
        node_UserName = rtElement2.GetElementsByTagName("UserName")
        node_ReqChnagePass = rtElement2.GetElementsByTagName("RequireChangePassword")
        Dim Cnt As Integer
        ' A RequireChangePassword element takes priority over the account count. The form switches
        ' to change mode and shows the server's Message. The first account's IDs are recorded for
        ' now.
        If node_ReqChnagePass.Count >= 1 Then
            frmForm1.g_iesUserID = node.Item(0).InnerText
            Label_Message.Text = rtElement2.GetElementsByTagName("Message").Item(0).InnerText
            LabelX_Password.Visible = False
            LabelX_Password_New.Visible = True
            LabelX_Password_New2.Visible = True
            LabelX_OldPassword.Visible = True
            TextBox_Password_New.Visible = True
            TextBox_Password_New2.Visible = True
            TextBox_Password_New.Focus()
            frmForm1.g_iesCustCD = rtElement2.GetElementsByTagName("CustCD").Item(0).InnerText
            If frmForm1.g_username = Environment.UserName Or (Not frmForm1.g_username = node_UserName.Item(0).InnerText) Then
                frmForm1.g_username = node_UserName.Item(0).InnerText
            End If

            frmForm1.g_iesSucess = True
            frmForm1.g_iesUserName = node_UserName.Item(0).InnerText
            ' When several accounts come back along with the change request, the picker is filled
            ' as well. Its selection then overrides the first account in the Tag 2 branch.
            If node.Count > 1 Then
                ComboBox_CustCD.Visible = True
                Label_CustCD.Visible = True

                node_CustCD = rtElement2.GetElementsByTagName("CustCD")
                node_CustName = rtElement2.GetElementsByTagName("CustName")
                ComboBox_CustCD.Items.Clear()
                For Cnt = 0 To node_CustName.Count - 1
                    ComboBox_CustCD.Items.Add(node_CustName.Item(Cnt).InnerText)
                Next
            End If
            OK_Button.Tag = 2
            ' The ID is locked while the follow-up step relies on the lists from this reply. The
            ' background is kept white so the box still looks editable.
            TextBox_LoginID.ReadOnly = True
            TextBox_LoginID.BackColor = Color.White
            Me.Cursor = Cursors.Default
            Return False

        End If

        ' No UserID elements means the login was refused. The server's Message is shown and the
        ' dialog stays open.
        If node.Count = 0 Then
            Label_Message.Text = rtElement2.GetElementsByTagName("Message").Item(0).InnerText
            TextBox_LoginID.Focus()
            Me.Cursor = Cursors.Default

            Return False
        End If
        ' A single account completes login at once. Roles is copied only when the reply contains
        ' it.
        If node.Count = 1 Then      'meaning, there is a record. 
            frmForm1.g_iesUserID = node.Item(0).InnerText
            frmForm1.g_iesCustCD = rtElement2.GetElementsByTagName("CustCD").Item(0).InnerText
            If frmForm1.g_username = Environment.UserName Or (Not frmForm1.g_username = node_UserName.Item(0).InnerText) Then
                frmForm1.g_username = node_UserName.Item(0).InnerText
            End If

            frmForm1.g_iesSucess = True
            frmForm1.g_iesUserName = node_UserName.Item(0).InnerText
            If rtElement2.GetElementsByTagName("Roles").Count > 0 Then frmForm1.g_roles = rtElement2.GetElementsByTagName("Roles").Item(0).InnerText
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
            Return True
        End If
        ' Several accounts put the dialog into Tag 1. The combo box lists CustName values in reply
        ' order, so the selected index lines up with the parallel node lists.
        If node.Count > 1 Then
            TextBox_LoginID.ReadOnly = True
            TextBox_LoginID.BackColor = Color.White
            ComboBox_CustCD.Visible = True
            Label_CustCD.Visible = True
            node_CustCD = rtElement2.GetElementsByTagName("CustCD")
            node_CustName = rtElement2.GetElementsByTagName("CustName")
            ComboBox_CustCD.Items.Clear()
            For Cnt = 0 To node_CustName.Count - 1
                ComboBox_CustCD.Items.Add(node_CustName.Item(Cnt).InnerText)
            Next
            Label_Message.Text = My.Resources.STATUS_REQ_CUST
            ComboBox_CustCD.Focus()

            OK_Button.Tag = 1
            Me.Cursor = Cursors.Default

            Return False
        End If
        Me.Cursor = Cursors.Default

        Return True
    End Function

    Private Sub TabItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabItem2.Click
        TextBox_Name.Focus()
    End Sub

    Private Sub TabItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabItem1.Click
        ' Same focus rule as in Shown: the first empty login field gets focus.
        If TextBox_LoginID.Text = "" Then
            TextBox_LoginID.Focus()
        Else
            TextBox_Password.Focus()
        End If
    End Sub

    Private Sub TextBox_LoginID_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox_LoginID.Enter
        ' Only when running on a touch device with the keyboard toggle on. The IME is switched off
        ' for the box so keys arrive as plain characters, and the inline touch keyboard is
        ' attached to it.
        If frmForm1.g_touchdivice = True And ButtonX_keyboard.Checked = True Then
            Dim hIMEWnd As Integer = ImmGetDefaultIMEWnd(CInt(Me.TextBox_LoginID.Handle))
            Common.SendMessage(CType(hIMEWnd, IntPtr), WM_IME_CONTROL, IMC_SETOPENSTATUS, 0)
            TouchKeyboard1.SetShowTouchKeyboard(TextBox_LoginID, DevComponents.DotNetBar.Keyboard.TouchKeyboardStyle.Inline)
        End If

    End Sub

    Private Sub TextBox_Password_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox_Password.Enter
        ' Same treatment as the login ID box, applied to the password box.
        If frmForm1.g_touchdivice = True And ButtonX_keyboard.Checked = True Then
            Dim hIMEWnd As Integer = ImmGetDefaultIMEWnd(CInt(Me.TextBox_Password.Handle))
            Common.SendMessage(CType(hIMEWnd, IntPtr), WM_IME_CONTROL, IMC_SETOPENSTATUS, 0)
            TouchKeyboard1.SetShowTouchKeyboard(TextBox_Password, DevComponents.DotNetBar.Keyboard.TouchKeyboardStyle.Inline)
        End If

    End Sub

    Private Sub ButtonX_keyboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX_keyboard.Click
        ' Turning the keyboard on moves focus into an empty field, which fires that box's Enter
        ' handler and shows the keyboard. If both boxes are empty, the password box gets focus
        ' because it is focused last.
        If ButtonX_keyboard.Checked = True Then
            ButtonX_keyboard.Checked = False
        Else
            ButtonX_keyboard.Checked = True
            If TextBox_LoginID.Text = "" Then
                TextBox_LoginID.Focus()
            End If
            If TextBox_Password.Text = "" Then
                TextBox_Password.Focus()
            End If
        End If
    End Sub
End Class
