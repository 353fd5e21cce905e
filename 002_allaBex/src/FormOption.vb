' Checks and applies the settings entered in this options dialog when Button1 is clicked. All
' input checks run first, and each one that fails shows a message and returns early, so nothing is
' written unless every check passes; most of them also switch to the tab holding the field. After
' that, each setting is written to a per-user registry key, and most are also copied into a
' matching field on frmForm1 so the running program uses them without a restart. Some changes
' trigger extra work on frmForm1: a new capture key re-registers the hotkey, any proxy change
' calls setProxyServer once, and the comment option is pushed to open document windows. The dialog
' ends by setting DialogResult to OK.
Partial Public Class FormOption
    Inherits DevComponents.DotNetBar.Metro.MetroForm

    ''' <summary>
    ''' When a check fails, the dialog stays open with focus on the field to correct; on success the
    ''' registry key is closed and DialogResult is set.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click

        If (TextBoxDropDown_WorkPath.Text = "") Then
            MsgBox(My.Resources.MSG_ERR_PDFFOLDER, , frmForm1.oTitle)
            TabControl1.SelectedTab = TabItem1
            TextBoxDropDown_WorkPath.Focus()
            Return
        End If

        ' Upper-cases only the first character and keeps the rest, so "c:\work" becomes "C:\work".
        ' The text is known to be non-empty here, so Len - 1 is at least zero.
        TextBoxDropDown_WorkPath.Text = UCase(Mid(TextBoxDropDown_WorkPath.Text, 1, 1)) & Mid(TextBoxDropDown_WorkPath.Text, 2, Len(TextBoxDropDown_WorkPath.Text) - 1)

        ' The save folder is required only when the box stored below as NewPDFasSave is checked.
        If (CheckBox_pdf_saved.Checked = True) Then
            If (TextBoxDropDown_SavePath.Text = "") Then
                MsgBox(My.Resources.MSG_ERR_SAVEFOLDER, , frmForm1.oTitle)
                TabControl1.SelectedTab = TabItem1
                TextBoxDropDown_SavePath.Focus()
                Return
            End If
        End If

        ' An image tool path is optional, but when given it must name an existing file;
        ' File.Exists returns False for a folder path.
        If (TextBoxDropDown_ImgTool.Text <> "") Then
            If (IO.File.Exists(TextBoxDropDown_ImgTool.Text) = False) Then
                MsgBox(My.Resources.MSG_ERR_NOPAINT_TOOL, , frmForm1.oTitle)
                TabControl1.SelectedTab = TabItem1
                TextBoxDropDown_ImgTool.Focus()
                Return
            End If
        End If

        ' The folders entered must exist, before any setting is written.
        If (TextBoxDropDown_WorkPath.Text <> "" AndAlso System.IO.Directory.Exists(TextBoxDropDown_WorkPath.Text) = False) Then
            MsgBox(My.Resources.MSG_ERR_NOTFOUND_FOLDER, , frmForm1.oTitle)
            TabControl1.SelectedTab = TabItem1
            TextBoxDropDown_WorkPath.Focus()
            Return
        End If
        If (TextBoxDropDown_SavePath.Text <> "" AndAlso System.IO.Directory.Exists(TextBoxDropDown_SavePath.Text) = False) Then
            MsgBox(My.Resources.MSG_ERR_NOTFOUND_FOLDER, , frmForm1.oTitle)
            TabControl1.SelectedTab = TabItem1
            TextBoxDropDown_SavePath.Focus()
            Return
        End If
        If (TextBoxDropDown_ImgPath.Text <> "" AndAlso System.IO.Directory.Exists(TextBoxDropDown_ImgPath.Text) = False) Then
            MsgBox(My.Resources.MSG_ERR_NOTFOUND_FOLDER, , frmForm1.oTitle)
            TabControl1.SelectedTab = TabItem1
            TextBoxDropDown_ImgPath.Focus()
            Return
        End If

        '
        '       プロキシ　設定
        '
        If CheckBox_intopt.Checked = False Then
            If (TextBox_Proxy_Addr.Text = "") Then
                MsgBox(My.Resources.MSG_ERR_PROXY_REQ, , frmForm1.oTitle)
                TabControl1.SelectedTab = TabItem2
                TextBox_Proxy_Addr.Focus()
                Return
            ElseIf (TextBox_Proxy_Addr.Text <> "") Then
                If (Mid(TextBox_Proxy_Addr.Text, 1, 7) <> "http://") Then
                    MsgBox(My.Resources.MSG_ERR_PROXY_HTTP, , frmForm1.oTitle)
                    TabControl1.SelectedTab = TabItem2
                    TextBox_Proxy_Addr.Focus()
                    Return
                End If
            End If
            If (TextBox_Proxy_Port.Text = "") Then
                MsgBox(My.Resources.MSG_ERR_PROXY_PORT, , frmForm1.oTitle)
                TabControl1.SelectedTab = TabItem2
                TextBox_Proxy_Port.Focus()
                Return
            End If
        End If

        '       HTTP Tunnel LocalPort

        If CheckBox_tunnel.Checked = True Then
            ' The local port is required only while the HTTP tunnel is on, but it is saved further
            ' down either way.
            If (TextBox_LocalPort.Text = "") Then
                MsgBox(My.Resources.MSG_ERR_PROXY_LOCALPORT, , frmForm1.oTitle)
                TabControl1.SelectedTab = TabItem2
                TextBox_LocalPort.Focus()
                Return
            End If
        End If

        If TextBoxX_configserver.Text <> "" Then
            Try
                ' The Uri is built only to test the text: the constructor throws for malformed or
                ' relative text such as "server/config", and that rejects it. Unlike the other
                ' checks, no tab is selected here.
                Dim myUri As Uri = New Uri(TextBoxX_configserver.Text)
            Catch e0 As Exception
                MsgBox(My.Resources.MSG_ERR_INVALID_URL, , frmForm1.oTitle)
                TextBoxX_configserver.Focus()
                Return
            End Try
        End If

        '   レジストリー　設定

        Dim regkeyV2 As Microsoft.Win32.RegistryKey
        ' CreateSubKey opens the key under HKEY_CURRENT_USER for writing, creating it if absent;
        ' it stays open until Close near the end.
        regkeyV2 = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\System Technology i\telnoNor Viewer")

        If SwitchButton_Repeate.Value = True Then
            regkeyV2.SetValue("SwitchButton_Repeate", "1")
        Else
            regkeyV2.SetValue("SwitchButton_Repeate", "0")
        End If

        ' The four capture-mode boxes are tested in order and each checked one overwrites the one
        ' before, so if both primary and area were checked, "4" is what is stored. With none
        ' checked, neither the registry nor g_screencapturemode changes.
        If (CheckBox_primary.Checked = True) Then
            regkeyV2.SetValue("ScreenCaptureMode", "1")
            frmForm1.g_screencapturemode = "1"
        End If
        If (CheckBox_second.Checked = True) Then
            regkeyV2.SetValue("ScreenCaptureMode", "2")
            frmForm1.g_screencapturemode = "2"
        End If
        If (CheckBox_active.Checked = True) Then
            regkeyV2.SetValue("ScreenCaptureMode", "3")
            frmForm1.g_screencapturemode = "3"
        End If
        If (CheckBox_area.Checked = True) Then
            regkeyV2.SetValue("ScreenCaptureMode", "4")
            frmForm1.g_screencapturemode = "4"
        End If

        If (CheckBox_sync_saved.Checked = True) Then
            regkeyV2.SetValue("SaveServerSync", "1")
            frmForm1.g_Save_ServerSync = True
        Else
            regkeyV2.SetValue("SaveServerSync", "0")
            frmForm1.g_Save_ServerSync = False
        End If
        If (CheckBox_sybc_new.Checked = True) Then
            regkeyV2.SetValue("OpenServerSync", "1")
            frmForm1.g_Open_ServerSync = True
        Else
            regkeyV2.SetValue("OpenServerSync", "0")
            frmForm1.g_Open_ServerSync = False
        End If

        If (CheckBoxX_SyncScroll.Checked = True) Then
            regkeyV2.SetValue("SyncScroll", "1")
            frmForm1.g_SyncScroll = True
        Else
            regkeyV2.SetValue("SyncScroll", "0")
            frmForm1.g_SyncScroll = False
        End If

        ' PageView, and later Thumbnail, oaboard, windows_auth and windows_domain, are only
        ' written to the registry; no frmForm1 field is set for them here.
        If (CheckBoxX_PageView.Checked = True) Then
            regkeyV2.SetValue("PageView", "1")
        Else
            regkeyV2.SetValue("PageView", "0")
        End If

        If (CheckBox_windows8_start.Checked = True) Then
            regkeyV2.SetValue("BackToWindowsStart", "1")
            frmForm1.g_BackToWindowsStart = True
        Else
            regkeyV2.SetValue("BackToWindowsStart", "0")
            frmForm1.g_BackToWindowsStart = False
        End If

        ' The folders were checked above, before any setting was written.
        If (TextBoxDropDown_WorkPath.Text <> "") Then
            ' A trailing backslash is added so paths can be joined directly: "C:\Work" becomes
            ' "C:\Work\".
            If (TextBoxDropDown_WorkPath.Text.EndsWith("\") = False) Then
                frmForm1.g_ekitpath = TextBoxDropDown_WorkPath.Text & "\"
            Else
                frmForm1.g_ekitpath = TextBoxDropDown_WorkPath.Text
            End If
            regkeyV2.SetValue("eKitPath", frmForm1.g_ekitpath)
        End If

        If (TextBoxDropDown_SavePath.Text <> "") Then
            If (TextBoxDropDown_SavePath.Text.EndsWith("\") = False) Then
                frmForm1.g_savepath = TextBoxDropDown_SavePath.Text & "\"
            Else
                frmForm1.g_savepath = TextBoxDropDown_SavePath.Text
            End If
            regkeyV2.SetValue("savePath", frmForm1.g_savepath)
        End If

        If (TextBoxDropDown_ImgPath.Text <> "") Then
            ' The folder's own separator, as Form1_Load adds it when it reads the path back.
            If (TextBoxDropDown_ImgPath.Text.EndsWith(IO.Path.DirectorySeparatorChar) = False) Then
                frmForm1.g_screencapturepath = TextBoxDropDown_ImgPath.Text & IO.Path.DirectorySeparatorChar
            Else
                frmForm1.g_screencapturepath = TextBoxDropDown_ImgPath.Text
            End If
            regkeyV2.SetValue("ScreenCapturePath", frmForm1.g_screencapturepath)
        End If

        ' With no item selected, the stored key and the registered hotkey are left as they are.
        If ComboBoxEx_ScreenCaptureKey.SelectedItem IsNot Nothing Then
            regkeyV2.SetValue("ScreenCaptureKey", ComboBoxEx_ScreenCaptureKey.GetItemText(ComboBoxEx_ScreenCaptureKey.SelectedItem))
            ' The hotkey is re-registered only when the choice differs from the current one: the
            ' old one is released under the same id if one was set, then one of the two known key
            ' texts is registered. Any other text leaves no hotkey registered but is still stored.
            If (frmForm1.g_screencapturekey <> ComboBoxEx_ScreenCaptureKey.GetItemText(ComboBoxEx_ScreenCaptureKey.SelectedItem)) Then
                If (frmForm1.g_screencapturekey <> "") Then
                    frmForm1.UnregisterHotKey(frmForm1.Handle, frmForm1.id)
                End If
                If (ComboBoxEx_ScreenCaptureKey.GetItemText(ComboBoxEx_ScreenCaptureKey.SelectedItem) = "Ctrl+Alt+Space") Then
                    frmForm1.RegisterHotKey(frmForm1.Handle, frmForm1.id, Form1.KeyModifiers.Control Or Form1.KeyModifiers.Alt, Keys.Space)
                End If
                If (ComboBoxEx_ScreenCaptureKey.GetItemText(ComboBoxEx_ScreenCaptureKey.SelectedItem) = "ALT+F12") Then
                    frmForm1.RegisterHotKey(frmForm1.Handle, frmForm1.id, Form1.KeyModifiers.Alt, Keys.F12)
                End If
            End If

            ' The field is updated after the comparison above, so the next save compares against
            ' this choice.
            frmForm1.g_screencapturekey = ComboBoxEx_ScreenCaptureKey.GetItemText(ComboBoxEx_ScreenCaptureKey.SelectedItem)
        End If

        If (CheckBox_pdf_saved.Checked = True) Then
            regkeyV2.SetValue("NewPDFasSave", "1")
            frmForm1.g_NewPDFasSave = True
        Else
            regkeyV2.SetValue("NewPDFasSave", "0")
            frmForm1.g_NewPDFasSave = False
        End If

        ' SelectedIndex is an Integer, so it is stored as a number rather than "1"/"0" text; with
        ' nothing selected it is -1.
        regkeyV2.SetValue("PrintMode", ComboBoxEx_PrintMode.SelectedIndex)

        Dim tmpPrintFont() As String
        ' The font text is expected as a name and a size joined by one comma: "Serif,10" gives
        ' name "Serif" and size "10". Any space after the comma stays with the size, and parts
        ' beyond the second are ignored.
        tmpPrintFont = TextBoxX_FontName.Text.Split(","c)
        regkeyV2.SetValue("PrintFontName", tmpPrintFont(0))
        regkeyV2.SetValue("PrintFontSize", tmpPrintFont(1))

        frmForm1.g_printMode = ComboBoxEx_PrintMode.SelectedIndex
        frmForm1.g_printFontName = tmpPrintFont(0)
        frmForm1.g_printFontSize = tmpPrintFont(1)

        ' The server URL field is saved only when frmForm1.server_URL_option is set; otherwise its
        ' text is ignored.
        If (frmForm1.server_URL_option = True) Then
            frmForm1.server_URL = TextBox_ServerURL.Text
            regkeyV2.SetValue("server_URL", frmForm1.server_URL)
        End If


        '           ProxySetting

        Dim setproxy As Boolean = False

        ' Each proxy value is compared with the live value on frmForm1 and written only if it
        ' differs. setproxy records whether any of the six changed, so setProxyServer runs at most
        ' once, after all fields hold their new values.
        If frmForm1.g_ProxySetting <> CheckBox_intopt.Checked Then
            If CheckBox_intopt.Checked Then
                regkeyV2.SetValue("ProxySetting", "1")
                frmForm1.g_ProxySetting = True
            Else
                regkeyV2.SetValue("ProxySetting", "0")
                frmForm1.g_ProxySetting = False
            End If
            setproxy = True
        End If

        If (frmForm1.g_ProxyAddr <> TextBox_Proxy_Addr.Text) Then
            regkeyV2.SetValue("ProxyAddr", TextBox_Proxy_Addr.Text)
            frmForm1.g_ProxyAddr = TextBox_Proxy_Addr.Text
            setproxy = True
        End If

        If (frmForm1.g_ProxyPort <> TextBox_Proxy_Port.Text) Then
            regkeyV2.SetValue("ProxyPort", TextBox_Proxy_Port.Text)
            frmForm1.g_ProxyPort = TextBox_Proxy_Port.Text
            setproxy = True
        End If
        If (frmForm1.g_ProxyUser <> TextBox_Proxy_User.Text) Then
            regkeyV2.SetValue("ProxyUser", TextBox_Proxy_User.Text)
            frmForm1.g_ProxyUser = TextBox_Proxy_User.Text
            setproxy = True
        End If
        If (frmForm1.g_ProxyPass <> TextBox_Proxy_Pass.Text) Then
            ' The registry gets the password passed through Common.EncodeBase64, while g_ProxyPass
            ' keeps the text as typed, so the comparison above is against the plain text.
            regkeyV2.SetValue("ProxyPass", Common.EncodeBase64(TextBox_Proxy_Pass.Text))
            frmForm1.g_ProxyPass = TextBox_Proxy_Pass.Text
            setproxy = True
        End If

        If (frmForm1.g_ProxyDomman <> CheckBoxX_ProxyDomain.Checked) Then
            If (CheckBoxX_ProxyDomain.Checked) Then
                regkeyV2.SetValue("ProxyDomain", "1")
                frmForm1.g_ProxyDomman = True
            Else
                regkeyV2.SetValue("ProxyDomain", "0")
                frmForm1.g_ProxyDomman = False
            End If
            setproxy = True
        End If

        If setproxy Then
            frmForm1.setProxyServer()
        End If

        If (TextBoxDropDown_ImgTool.Text <> "") Then
            regkeyV2.SetValue("PaintPath", TextBoxDropDown_ImgTool.Text)
            frmForm1.g_PaintPath = TextBoxDropDown_ImgTool.Text
        End If

        If (CheckBox_Thumbnail.Checked = True) Then
            regkeyV2.SetValue("Thumbnail", "1")
        Else
            regkeyV2.SetValue("Thumbnail", "0")
        End If

        '           ファイル　保存時確認のチェックを入れている場合
        If (CheckBox_Save_Confirm.Checked = True) Then
            regkeyV2.SetValue("SaveConfirm", "1")
            frmForm1.g_saveConfirm = True
        Else
            regkeyV2.SetValue("SaveConfirm", "0")
            frmForm1.g_saveConfirm = False
        End If

        If (CheckBox_tunnel.Checked = True) Then
            regkeyV2.SetValue("HTTPTunnel", "1")
            frmForm1.g_httptunnel = True
        Else
            regkeyV2.SetValue("HTTPTunnel", "0")
            frmForm1.g_httptunnel = False
        End If
        ' The tunnel port is stored even when the tunnel is off, and may then be empty.
        regkeyV2.SetValue("HTTPTunnelPort", TextBox_LocalPort.Text)
        frmForm1.g_tunnelport = TextBox_LocalPort.Text

        '           VLabパスワード設定
        regkeyV2.SetValue("VLabPass", TextBox_VLab_Pass.Text)
        frmForm1.g_vlabpass = TextBox_VLab_Pass.Text

        '           コメント　表示
        If (CheckBox_Comment.Checked = True) Then
            regkeyV2.SetValue("ShowComment", "1")
            frmForm1.g_ShowComment = True
        Else
            regkeyV2.SetValue("ShowComment", "0")
            frmForm1.g_ShowComment = False
        End If

        Dim iFrm As Form
        Dim ichilddocument As FormDocument

        ' Open document windows are found by their form Name. ShowAnnotations is assigned only
        ' where it differs, so windows that already match are left untouched.
        For Each iFrm In frmForm1.MdiChildren
            If (iFrm.Name = "FormDocument") Then
                ichilddocument = DirectCast(iFrm, FormDocument)
                If (ichilddocument.PdfPageView1.ShowAnnotations <> CheckBox_Comment.Checked) Then
                    ichilddocument.PdfPageView1.ShowAnnotations = CheckBox_Comment.Checked
                End If
            End If
        Next

        ' Only Color.Empty counts as no chosen color and is saved as "-1". Any other color becomes
        ' six hex digits RRGGBB with alpha dropped, so R=255, G=128, B=0 gives "FF8000". The same
        ' pattern repeats for each tool below.
        If (ColorPickerButton_Line.SelectedColor = System.Drawing.Color.Empty) Then
            frmForm1.g_Default_Line_Color = "-1"
        Else
            frmForm1.g_Default_Line_Color = String.Format("{0:X2}{1:X2}{2:X2}", ColorPickerButton_Line.SelectedColor.R, ColorPickerButton_Line.SelectedColor.G, ColorPickerButton_Line.SelectedColor.B)
        End If
        regkeyV2.SetValue("Default_Line_Color", frmForm1.g_Default_Line_Color)
        frmForm1.g_Default_Line_Width = DoubleInput_Line.Value
        ' Widths are kept as Double on frmForm1 but stored as text from CStr, which follows the
        ' current culture's decimal separator, giving for example "1.5" or "1,5".
        regkeyV2.SetValue("Default_Line_Width", CStr(DoubleInput_Line.Value))

        If (ColorPickerButton_FreeLine.SelectedColor = System.Drawing.Color.Empty) Then
            frmForm1.g_Default_FreeLine_Color = "-1"
        Else
            frmForm1.g_Default_FreeLine_Color = String.Format("{0:X2}{1:X2}{2:X2}", ColorPickerButton_FreeLine.SelectedColor.R, ColorPickerButton_FreeLine.SelectedColor.G, ColorPickerButton_FreeLine.SelectedColor.B)
        End If
        regkeyV2.SetValue("Default_FreeLine_Color", frmForm1.g_Default_FreeLine_Color)
        frmForm1.g_Default_FreeLine_Width = DoubleInput_FreeLine.Value
        regkeyV2.SetValue("Default_FreeLine_Width", CStr(DoubleInput_FreeLine.Value))

        ' Underline, strike-out and highlight have a color only; no width is saved for them.
        If (ColorPickerButton_UnderLine.SelectedColor = System.Drawing.Color.Empty) Then
            frmForm1.g_Default_UnderLine_Color = "-1"
        Else
            frmForm1.g_Default_UnderLine_Color = String.Format("{0:X2}{1:X2}{2:X2}", ColorPickerButton_UnderLine.SelectedColor.R, ColorPickerButton_UnderLine.SelectedColor.G, ColorPickerButton_UnderLine.SelectedColor.B)
        End If
        regkeyV2.SetValue("Default_UnderLine_Color", frmForm1.g_Default_UnderLine_Color)

        If (ColorPickerButton_StrikeOut.SelectedColor = System.Drawing.Color.Empty) Then
            frmForm1.g_Default_StrikeOut_Color = "-1"
        Else
            frmForm1.g_Default_StrikeOut_Color = String.Format("{0:X2}{1:X2}{2:X2}", ColorPickerButton_StrikeOut.SelectedColor.R, ColorPickerButton_StrikeOut.SelectedColor.G, ColorPickerButton_StrikeOut.SelectedColor.B)
        End If
        regkeyV2.SetValue("Default_StrikeOut_Color", frmForm1.g_Default_StrikeOut_Color)

        If (ColorPickerButton_Rect_Line.SelectedColor = System.Drawing.Color.Empty) Then
            frmForm1.g_Default_Rectangle_Color = "-1"
        Else
            frmForm1.g_Default_Rectangle_Color = String.Format("{0:X2}{1:X2}{2:X2}", ColorPickerButton_Rect_Line.SelectedColor.R, ColorPickerButton_Rect_Line.SelectedColor.G, ColorPickerButton_Rect_Line.SelectedColor.B)
        End If
        regkeyV2.SetValue("Default_Rectangle_Color", frmForm1.g_Default_Rectangle_Color)
        If (ColorPickerButton_Rect_BackColor.SelectedColor = System.Drawing.Color.Empty) Then
            frmForm1.g_Default_Rectangle_BackColor = "-1"
        Else
            frmForm1.g_Default_Rectangle_BackColor = String.Format("{0:X2}{1:X2}{2:X2}", ColorPickerButton_Rect_BackColor.SelectedColor.R, ColorPickerButton_Rect_BackColor.SelectedColor.G, ColorPickerButton_Rect_BackColor.SelectedColor.B)
        End If
        regkeyV2.SetValue("Default_Rectangle_BackColor", frmForm1.g_Default_Rectangle_BackColor)
        frmForm1.g_Default_Rectangle_Width = DoubleInput_Rectangle.Value
        regkeyV2.SetValue("Default_Rectangle_Width", CStr(DoubleInput_Rectangle.Value))

        If (ColorPickerButton_Ellipse_Line.SelectedColor = System.Drawing.Color.Empty) Then
            frmForm1.g_Default_Ellipse_Color = "-1"
        Else
            frmForm1.g_Default_Ellipse_Color = String.Format("{0:X2}{1:X2}{2:X2}", ColorPickerButton_Ellipse_Line.SelectedColor.R, ColorPickerButton_Ellipse_Line.SelectedColor.G, ColorPickerButton_Ellipse_Line.SelectedColor.B)
        End If
        regkeyV2.SetValue("Default_Ellipse_Color", frmForm1.g_Default_Ellipse_Color)
        If (ColorPickerButton_Ellipse_BackColor.SelectedColor = System.Drawing.Color.Empty) Then
            frmForm1.g_Default_Ellipse_BackColor = "-1"
        Else
            frmForm1.g_Default_Ellipse_BackColor = String.Format("{0:X2}{1:X2}{2:X2}", ColorPickerButton_Ellipse_BackColor.SelectedColor.R, ColorPickerButton_Ellipse_BackColor.SelectedColor.G, ColorPickerButton_Ellipse_BackColor.SelectedColor.B)
        End If
        regkeyV2.SetValue("Default_Ellipse_BackColor", frmForm1.g_Default_Ellipse_BackColor)
        frmForm1.g_Default_Ellipse_Width = DoubleInput_Ellipse.Value
        regkeyV2.SetValue("Default_Ellipse_Width", CStr(DoubleInput_Ellipse.Value))

        If (ColorPickerButton_Highlight.SelectedColor = System.Drawing.Color.Empty) Then
            frmForm1.g_Default_Highlight_Color = "-1"
        Else
            frmForm1.g_Default_Highlight_Color = String.Format("{0:X2}{1:X2}{2:X2}", ColorPickerButton_Highlight.SelectedColor.R, ColorPickerButton_Highlight.SelectedColor.G, ColorPickerButton_Highlight.SelectedColor.B)
        End If
        regkeyV2.SetValue("Default_Highlight_Color", frmForm1.g_Default_Highlight_Color)

        ' Given a Boolean, SetValue stores its ToString text, "True" or "False", not the "1"/"0"
        ' used for the checkboxes above. The same holds for each Checked value written this way
        ' below.
        regkeyV2.SetValue("autoconfig", CheckBoxX_autoconfig.Checked)

        '       URLの設定

        If (TextBoxX_configserver.Text.EndsWith("/")) Then
            TextBoxX_configserver.Text = TextBoxX_configserver.Text.Substring(0, TextBoxX_configserver.Text.Length - 1)
        End If

        Dim accessurl As Boolean = False
        ' The comparison runs before configserver_url is overwritten a few lines down, so
        ' accessurl records whether the address really changed.
        If (TextBoxX_configserver.Text <> frmForm1.configserver_url) Then
            accessurl = True
        End If
        regkeyV2.SetValue("config_server", TextBoxX_configserver.Text)
        frmForm1.autoconfig = CheckBoxX_autoconfig.Checked
        frmForm1.configserver_url = TextBoxX_configserver.Text

        regkeyV2.SetValue("windows_auth", CheckBoxX_WindowsAuth.Checked)
        regkeyV2.SetValue("windows_domain", TextBoxX_WindowsDomain.Text)

        regkeyV2.SetValue("group", TextBoxX_GroupName.Text)
        frmForm1.g_group = TextBoxX_GroupName.Text
        ' The group name is also copied into the main form's TextBox_Group so it shows at once.
        frmForm1.TextBox_Group.Text = TextBoxX_GroupName.Text
        regkeyV2.SetValue("oaboard", CheckBoxX_OABoard.Checked)

        regkeyV2.SetValue("instructor", CheckBoxX_Ins.Checked)
        frmForm1.g_instructor = CheckBoxX_Ins.Checked

        regkeyV2.SetValue("nonename", CheckBoxX_nonename.Checked)
        frmForm1.g_nonename = CheckBoxX_nonename.Checked

        ' Close flushes the pending writes, so every SetValue call must come before this line.
        regkeyV2.Close()

        If accessurl Then
            ' The restart notice appears only for a changed configuration server URL, and only
            ' after all settings are saved.
            MsgBox(My.Resources.MSG_CONFIG_RESTAERT_ENABLING, , frmForm1.oTitle)
        End If
        ' Setting DialogResult closes the form when it was shown with ShowDialog, and OK is what
        ' the caller receives.
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
