' Runs a login dialog that posts the entered credentials as XML to a server and copies the
' accepted account details into fields of the owning Form1. Load puts the dialog in its first mode
' (Button1.Tag = 0) and hides the optional controls. Shown pre-fills the login ID from the current
' user's registry key. The OK handler then moves between modes: an auth request may switch it to
' password-change mode (Tag 2) or account-selection mode (Tag 1), which reuse the node lists kept
' from that response. FormClosed writes the login ID back to the registry.
Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Collections.Specialized
Imports System.Security.Cryptography
Imports System.Xml
Imports System.Text

Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Metro
Imports DevComponents.DotNetBar.Rendering
Imports System.IO
Imports Microsoft.Win32

Public Class DialogLogin
    Inherits MetroForm

    ''' <summary>
    ''' Owning form that every handler reads and writes; the caller must set it before the dialog
    ''' loads, or the first access fails.
    ''' </summary>
    Public frmForm1 As Form1

    '一覧
    Dim node_CustCD As XmlNodeList
    ''' <summary>
    ''' Account display names from the last auth response; combo item i comes from item i here and
    ''' is matched by index with node_CustCD, node and node_UserName, so the server must list these
    ''' elements in parallel order.
    ''' </summary>
    Dim node_CustName As XmlNodeList
    Dim node_UserName As XmlNodeList
    ''' <summary>
    ''' Any element here in the auth response switches the dialog into password-change mode.
    ''' </summary>
    Dim node_ReqChnagePass As XmlNodeList
    'UserID
    Dim node As XmlNodeList
    ''' <summary>
    ''' ANSI ShellExecute from shell32, used only by LabelX3_Click; its show argument 3 is the Win32
    ''' SW_SHOWMAXIMIZED value.
    ''' </summary>
    Public Declare Function ShellExecute Lib "shell32.dll" _
        Alias "ShellExecuteA" (ByVal hwnd As Integer, _
        ByVal lpOperation As String, _
        ByVal lpFile As String, _
        ByVal lpParameters As String, _
        ByVal lpDirectory As String, _
        ByVal nShowCmd As Integer) As Integer

    Public Sub New()

        ' Runs before InitializeComponent, so whatever it sets is already in place while the
        ' designer code builds the controls.
        Call Common.setLocale()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    ''' <summary>
    ''' Login ID and password are required in every mode; after that, Button1.Tag selects the path:
    ''' 2 sends a password change, 1 accepts the chosen account without a new request, and anything
    ''' else (0, or 1 with no selection) sends an auth request.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        '必須チェック
        If TextBox_LoginID.Text = "" Then

            Call MessageBox.Show(My.Resources.Resources.MSG_LOGIN_REQ, frmForm1.oTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

            Call TextBox_LoginID.Focus()
            Exit Sub
        End If

        If TextBox_Password.Text = "" Then

            Call MessageBox.Show(My.Resources.Resources.MSG_PASSWORD_REQ, frmForm1.oTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

            Call TextBox_Password.Focus()
            Exit Sub
        End If

        'パスワード変更処理
        If CInt(Button1.Tag) = 2 Then

            '必須チェック
            If TextBox_Password_New.Text = "" Then

                ' Password-change mode: both new-password boxes must be filled before the pair is
                ' compared.
                Call MessageBox.Show(My.Resources.Resources.MSG_PASSWORD_REQ, frmForm1.oTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

                Call TextBox_Password_New.Focus()
                Exit Sub
            End If
            '必須チェック
            If TextBox_Password_New2.Text = "" Then

                Call MessageBox.Show(My.Resources.Resources.MSG_PASSWORD_REQ, frmForm1.oTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

                Call TextBox_Password_New2.Focus()
                Exit Sub
            End If

            '今までのパスワードと異なるパスワードを入力してください
            If TextBox_Password_New2.Text = TextBox_Password.Text Then

                ' The new password is compared with the current one through the confirmation box,
                ' so this message can appear even when the two new boxes still differ.
                Call MessageBox.Show(My.Resources.Resources.MSG_ERROR_REQNEWPASS, frmForm1.oTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

                Call TextBox_Password_New.Focus()
                Exit Sub
            End If
            '新しいパスワード確認が間違ってます。
            If TextBox_Password_New.Text <> TextBox_Password_New2.Text Then

                Call MessageBox.Show(My.Resources.Resources.MSG_ERROR_CONFPASS, frmForm1.oTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

                Call TextBox_Password_New.Focus()
                Exit Sub
            End If

            '企業を選択してください
            If ComboBox_CustCD.Visible = True And ComboBox_CustCD.SelectedIndex = -1 Then

                ' The combo is visible only when the auth response held several accounts, and then
                ' one must be picked.
                Call MessageBox.Show(My.Resources.Resources.MSG_REQ_SELECTCUST, frmForm1.oTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Call ComboBox_CustCD.Focus()
                Exit Sub
            End If
            'パーソナルでコース再生で解除の指定があればパーソナルの権限を阻止する
            If frmForm1.g_CustCourseOnly AndAlso ComboBox_CustCD.Visible AndAlso node_CustCD.Item(ComboBox_CustCD.SelectedIndex).InnerText = "PER" Then

                ' With g_CustCourseOnly set, the entry whose CustCD text is "PER" is refused.
                Call MessageBox.Show(My.Resources.Resources.MSG_LIMITPERS, frmForm1.oTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

                Call ComboBox_CustCD.Focus()
                Exit Sub

            End If

            If ComboBox_CustCD.Visible Then
                ' The combo index is used directly on the parallel node lists, which fixes the
                ' account for the request below.
                frmForm1.g_iesCustCD = node_CustCD.Item(ComboBox_CustCD.SelectedIndex).InnerText
                frmForm1.g_iesUserID = node.Item(ComboBox_CustCD.SelectedIndex).InnerText
                ' If g_username differs from the account's UserName it is replaced, and if it is
                ' equal it is already that value, so in every case it ends up equal to the
                ' account's UserName.
                If frmForm1.g_username = Environment.UserName Or Not frmForm1.g_username = node_UserName.Item(ComboBox_CustCD.SelectedIndex).InnerText Then
                    frmForm1.g_username = node_UserName.Item(ComboBox_CustCD.SelectedIndex).InnerText
                End If
                frmForm1.g_iesUserName = node_UserName.Item(ComboBox_CustCD.SelectedIndex).InnerText
            End If

            ' Server type 2 puts "/RestViewer.php" between the base URL and the query; other types
            ' append the query to server_URL directly.
            Dim URI2 As String = frmForm1.server_URL & "?mode=password"
            If frmForm1.g_servertype = 2 Then
                URI2 = frmForm1.server_URL & "/RestViewer.php?mode=password"
            End If

            Dim webClient2 As System.Net.WebClient = New System.Net.WebClient
            ' When g_ProxySetting is False the proxy configured on Form1 is used; when it is True
            ' the system default proxy is used.
            If frmForm1.g_ProxySetting = False Then
                webClient2.Proxy = frmForm1.g_Proxy
            Else
                webClient2.Proxy = System.Net.WebRequest.DefaultWebProxy
            End If
            If frmForm1.g_Locale = "" Then
                webClient2.Headers.Add("Accept-Language", "ja") '多言語対応
            Else
                webClient2.Headers.Add("Accept-Language", frmForm1.g_Locale) '多言語対応
            End If
            ' The XML is sent as the single form field "xml"; UploadValues posts it form-encoded.
            Dim myNameValueCollection2 As NameValueCollection = New NameValueCollection()
            Dim sw2 As New StringWriter
            Dim xw2 As New XmlTextWriter(sw2)
            xw2.WriteStartDocument()
            xw2.WriteStartElement("XMLData")
            Call Common.writeElement(xw2, "UserID", frmForm1.g_iesUserID)
            Call Common.writeElement(xw2, "OldPassword", TextBox_Password.Text)
            Call Common.writeElement(xw2, "NewPassword", TextBox_Password_New.Text)
            xw2.WriteEndElement()
            xw2.WriteEndDocument() ' 開いたタグをすべて閉じる
            xw2.Flush()
            xw2.Close()
            myNameValueCollection2.Add("xml", sw2.ToString())
            Dim responsebytes2 As Byte()
            Try
                ' Any exception, including an HTTP error status, leaves the bytes as Nothing and
                ' is reported as server unreachable below.
                responsebytes2 = webClient2.UploadValues(URI2, myNameValueCollection2)
            Catch ex As Exception
                responsebytes2 = Nothing
            Finally
                webClient2.Dispose()
            End Try

            'なにも返ってこない場合（サーバ不調）
            If responsebytes2 Is Nothing Then

                Me.Cursor = System.Windows.Forms.Cursors.Default
                Label_Message.Text = My.Resources.Resources.STATUS_ERR_NOSERVER

                Exit Sub
            End If

            Dim responsebody2 As String = System.Text.Encoding.UTF8.GetString(responsebytes2)
            Dim responsexml2 As XmlDocument = New XmlDocument
            ' With no resolver, the parser does not fetch external DTDs or entities referenced by
            ' the response.
            responsexml2.XmlResolver = Nothing
            Try
                ' A body that is not well-formed XML is treated the same as no response.
                responsexml2.InnerXml = responsebody2
            Catch ex As Exception
                Me.Cursor = System.Windows.Forms.Cursors.Default
                Label_Message.Text = My.Resources.Resources.STATUS_ERR_NOSERVER
                Exit Sub
            End Try
            Dim response2 As XmlElement = responsexml2.DocumentElement
            Dim elements As XmlNodeList
            elements = response2.GetElementsByTagName("Message")
            ' A non-empty text in exactly one Message element means the change was refused, and
            ' the dialog stays open; no Message element, or an empty one, counts as success.
            If elements.Count = 1 Then

                If Not response2.GetElementsByTagName("Message").Item(0).InnerText = "" Then

                    Label_Message.Text = response2.GetElementsByTagName("Message").Item(0).InnerText

                    Call TextBox_LoginID.Focus()
                    Me.DialogResult = System.Windows.Forms.DialogResult.None

                    Cursor = System.Windows.Forms.Cursors.Default
                    Exit Sub

                End If
            End If

            'IESサーバとユーザー認証に成功した
            frmForm1.g_iesSucess = True

            ' Cleared on each path that closes the dialog with OK.
            frmForm1.g_messagefirst = False '2021.6.16

            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()

            ' Close does not leave the method, so this line still runs afterwards.
            TextBox_LoginID.ReadOnly = False

            Exit Sub

        End If

        'パスワード有りの端末にログインする場合にCustCDでアカウントを選択した場合にVerifyAccountに誘導するための処理
        If CInt(Button1.Tag) = 1 And ComboBox_CustCD.SelectedIndex > -1 Then

            ' This branch runs only in selection mode with an entry picked. It copies that entry's
            ' values into Form1 and closes without contacting the server; with nothing picked,
            ' execution falls through to a fresh auth request.
            frmForm1.g_iesCustCD = node_CustCD.Item(ComboBox_CustCD.SelectedIndex).InnerText
            frmForm1.g_iesUserID = node.Item(ComboBox_CustCD.SelectedIndex).InnerText

            If frmForm1.g_username = Environment.UserName Or Not frmForm1.g_username = node_UserName.Item(ComboBox_CustCD.SelectedIndex).InnerText Then
                frmForm1.g_username = node_UserName.Item(ComboBox_CustCD.SelectedIndex).InnerText
            End If
            'IESサーバとユーザー認証に成功した
            frmForm1.g_iesSucess = True
            frmForm1.g_iesUserName = node_UserName.Item(ComboBox_CustCD.SelectedIndex).InnerText

            frmForm1.g_messagefirst = False '2021.6.16

            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()

            TextBox_LoginID.ReadOnly = False
            Exit Sub
        End If

        ' The checkbox turns off both server-sync flags before the auth attempt, as the Cancel
        ' handler also does.
        If CheckBoxX1.Checked Then
            frmForm1.g_Open_ServerSync = False
            frmForm1.g_Save_ServerSync = False
        End If
        Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' Set to False before the request, so any early exit below leaves authentication marked as
        ' failed.
        frmForm1.g_iesSucess = False 'iESサーバ認証が失敗した場合にFalseになる

        Dim URI As String = frmForm1.server_URL & "?mode=auth"
        If frmForm1.g_servertype = 2 Then
            URI = frmForm1.server_URL & "/RestViewer.php?mode=auth"
        End If
        Dim webClient As System.Net.WebClient = New System.Net.WebClient
        If frmForm1.g_ProxySetting = False Then
            webClient.Proxy = frmForm1.g_Proxy
        Else
            webClient.Proxy = System.Net.WebRequest.DefaultWebProxy
        End If
        If frmForm1.g_Locale = "" Then
            webClient.Headers.Add("Accept-Language", "ja") '多言語対応
        Else
            webClient.Headers.Add("Accept-Language", frmForm1.g_Locale) '多言語対応
        End If
        Dim myNameValueCollection As NameValueCollection = New NameValueCollection()
        Dim sw As New StringWriter
        Dim xw As New XmlTextWriter(sw)
        xw.WriteStartDocument()
        xw.WriteStartElement("XMLData")
        Call Common.writeElement(xw, "LoginID", TextBox_LoginID.Text)
        Call Common.writeElement(xw, "Password", TextBox_Password.Text)
        ' The request also carries the MAC address returned by Common.getMacAddr.
        Call Common.writeElement(xw, "MacAddr", Common.getMacAddr)
        xw.WriteEndElement()
        xw.WriteEndDocument() ' 開いたタグをすべて閉じる
        xw.Flush()
        xw.Close()
        myNameValueCollection.Add("xml", sw.ToString())
        Dim responsebytes() As Byte
        Try
            responsebytes = webClient.UploadValues(URI, myNameValueCollection)
        Catch ex As Exception
            responsebytes = Nothing

        Finally
            webClient.Dispose()

        End Try

        'なにも返ってこない場合（サーバ不調）
        If responsebytes Is Nothing Then

            Me.Cursor = System.Windows.Forms.Cursors.Default
            Label_Message.Text = My.Resources.Resources.STATUS_ERR_NOSERVER

            Exit Sub
        End If

        Dim responsebody As String = System.Text.Encoding.UTF8.GetString(responsebytes)
        Dim responsexml As XmlDocument = New XmlDocument
        responsexml.XmlResolver = Nothing
        Try
            responsexml.InnerXml = responsebody
        Catch ex As Exception
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Label_Message.Text = My.Resources.Resources.STATUS_ERR_NOSERVER
            Exit Sub
        End Try
        ' The credentials are stored as soon as the response parses, before the code checks
        ' whether it accepted the login.
        frmForm1.g_iesLoginID = TextBox_LoginID.Text
        frmForm1.g_iesPassword = TextBox_Password.Text

        Dim response As XmlElement = responsexml.DocumentElement
        '複数の場合
        node = response.GetElementsByTagName("UserID")
        ' GetElementsByTagName searches all descendants, so these lists collect matching elements
        ' at any depth of the response.
        node_UserName = response.GetElementsByTagName("UserName")
        node_ReqChnagePass = response.GetElementsByTagName("RequireChangePassword")

        'パスワード切れ
        If node_ReqChnagePass.Count >= 1 Then

            ' The first UserID is used for the change request. At least one UserID and one Message
            ' element must be present here, or Item(0) returns Nothing and the access fails.
            frmForm1.g_iesUserID = node.Item(0).InnerText

            'メッセージ１～４まで
            Label_Message.Text = response.GetElementsByTagName("Message").Item(0).InnerText

            ' Swaps the registration label for the new-password labels and boxes that mode 2
            ' validates.
            LabelX2.Visible = False

            LabelX4.Visible = True
            LabelX5.Visible = True
            LabelX6.Visible = True
            TextBox_Password_New.Visible = True
            TextBox_Password_New2.Visible = True

            Call TextBox_Password_New.Focus()

            'CustCDをセット
            frmForm1.g_iesCustCD = response.GetElementsByTagName("CustCD").Item(0).InnerText

            If frmForm1.g_username = Environment.UserName Or Not frmForm1.g_username = node_UserName.Item(0).InnerText Then
                frmForm1.g_username = node_UserName.Item(0).InnerText
            End If

            '2021.4.12
            'IESサーバとユーザー認証に成功した
            frmForm1.g_iesSucess = True
            frmForm1.g_iesUserName = node_UserName.Item(0).InnerText

            ' With several accounts the combo is filled here as well, so mode 2 also requires a
            ' selection and applies the PER check.
            If node.Count > 1 Then
                ComboBox_CustCD.Visible = True
                Label_CustCD.Visible = True

                node_CustCD = response.GetElementsByTagName("CustCD")
                node_CustName = response.GetElementsByTagName("CustName")

                ComboBox_CustCD.Items.Clear()
                For i = 0 To node_CustName.Count - 1
                    ComboBox_CustCD.Items.Add(node_CustName.Item(i).InnerText)
                Next

            End If

            ' Locking the login ID keeps the change request tied to the account just
            ' authenticated.
            Button1.Tag = 2
            TextBox_LoginID.ReadOnly = True
            TextBox_LoginID.BackColor = Color.White

            Me.Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        ' Zero UserID elements means the login was rejected; the server's first Message is shown
        ' and the dialog stays open.
        If node.Count = 0 Then

            Label_Message.Text = response.GetElementsByTagName("Message").Item(0).InnerText

            Call TextBox_LoginID.Focus()
            Me.DialogResult = System.Windows.Forms.DialogResult.None

            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        'ログインID、パスワードが正しかった時
        If node.Count = 1 Then

            ' Exactly one account: its values are copied into Form1, then the dialog closes with
            ' OK. Execution then reaches the cursor reset at the end of the method.
            frmForm1.g_iesUserID = node.Item(0).InnerText

            'CustCDをセット
            frmForm1.g_iesCustCD = response.GetElementsByTagName("CustCD").Item(0).InnerText

            If frmForm1.g_username = Environment.UserName Or Not frmForm1.g_username = node_UserName.Item(0).InnerText Then
                frmForm1.g_username = node_UserName.Item(0).InnerText
            End If

            '2021.4.12
            'IESサーバとユーザー認証に成功した
            frmForm1.g_iesSucess = True
            frmForm1.g_iesUserName = node_UserName.Item(0).InnerText

            frmForm1.g_messagefirst = False '2021.6.16

            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If

        '複数の場合
        If node.Count > 1 Then
            ' Several accounts: the ID is locked, the combo is filled from CustName, and Tag 1
            ' makes the next OK click accept the chosen entry.
            TextBox_LoginID.ReadOnly = True
            TextBox_LoginID.BackColor = Color.White

            ComboBox_CustCD.Visible = True
            Label_CustCD.Visible = True

            node_CustCD = response.GetElementsByTagName("CustCD")
            node_CustName = response.GetElementsByTagName("CustName")
            ComboBox_CustCD.Items.Clear()
            For i = 0 To node_CustName.Count - 1
                ComboBox_CustCD.Items.Add(node_CustName.Item(i).InnerText)
            Next

            Label_Message.Text = My.Resources.Resources.STATUS_REQ_CUST

            Call ComboBox_CustCD.Focus()
            Button1.Tag = 1
            Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        ' Also reached after the single-account close, where it only resets the cursor.
        Me.Cursor = System.Windows.Forms.Cursors.Default

        Exit Sub
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' Same sync-flag rule as the OK path, applied even though no login was attempted.
        If CheckBoxX1.Checked Then
            frmForm1.g_Open_ServerSync = False
            frmForm1.g_Save_ServerSync = False
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    ''' <summary>
    ''' Runs on every close, OK or Cancel. The ID is saved only when g_opencourse is False and the
    ''' subkey already exists, because OpenSubKey does not create the subkey.
    ''' </summary>
    Private Sub DialogLogin_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If Not frmForm1.g_opencourse Then
            Dim regkey As Microsoft.Win32.RegistryKey
            regkey = Registry.CurrentUser.OpenSubKey("Software\PririLix\telnoNor Viewer", True)
            If Not regkey Is Nothing Then
                regkey.SetValue("LoginID", TextBox_LoginID.Text)
                regkey.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Starts each display in mode 0 with the combo and the password-change controls hidden;
    ''' OK_Button_Click shows them when the server response calls for them.
    ''' </summary>
    Private Sub DialogLogin_Load(sender As Object, e As EventArgs) Handles Me.Load
        ComboBox_CustCD.Visible = False
        Label_CustCD.Visible = False
        Button1.Tag = 0

        LabelX3.Text = My.Resources.Resources.LABEL_REGIST_MSG

        ' The registration label is hidden when g_greenoption is set or g_OEMVender matches the
        ' fixed string below.
        If frmForm1.g_greenoption Then
            LabelX3.Visible = False
        End If

        If frmForm1.g_OEMVender = "Pelvitia" Then
            LabelX3.Visible = False
        End If

        LabelX4.Visible = False
        LabelX5.Visible = False
        LabelX6.Visible = False
        TextBox_Password_New.Visible = False
        TextBox_Password_New2.Visible = False
    End Sub

    Private Sub DialogLogin_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        If Not frmForm1.g_opencourse Then
            Dim regkey As Microsoft.Win32.RegistryKey
            regkey = Registry.CurrentUser.OpenSubKey("Software\PririLix\telnoNor Viewer", False)
            If Not regkey Is Nothing Then
                ' Restores the saved ID under the same rule FormClosed uses when writing it. Focus
                ' then goes to the password box when an ID is present, and to the ID box
                ' otherwise.
                TextBox_LoginID.Text = regkey.GetValue("LoginID", "")
                regkey.Close()
            End If
        End If

        If TextBox_LoginID.Text = "" Then
            TextBox_LoginID.Focus()
        Else
            TextBox_Password.Focus()
        End If

    End Sub

    Private Sub LabelX3_Click(sender As Object, e As EventArgs) Handles LabelX3.Click
        ' Opens the address in ondemand_server with the shell's default handler, passing the
        ' dialog's window handle as the parent.
        ShellExecute(Me.Handle.ToInt32, "open", frmForm1.ondemand_server, "", "", 3)
    End Sub
End Class
