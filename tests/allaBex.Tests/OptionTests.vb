Imports System.Drawing
Imports Microsoft.Win32

Public Class OptionTests
    ''' <summary>
    ''' Registry path under HKEY_CURRENT_USER that the test empties before it runs and puts back in
    ''' the Finally block, so the saved options start from nothing.
    ''' </summary>
    Private Const Key As String = "Software\System Technology i\telnoNor Viewer"

    ' The options dialog saves on OK and the next start (Form1_Load) reads back what was chosen; the dialog shows it again.
    <Fact>
    Public Sub OptionsSavedAreInForceAfterRestart()
        Dim k As RegistryKey = Registry.CurrentUser.OpenSubKey(Key, False)
        ' Keeps every value name of the key with its value, so the user's own settings can be
        ' written back afterwards; stays Nothing when the key did not exist.
        Dim old = If(k Is Nothing, Nothing, k.GetValueNames().ToDictionary(Function(n) n, Function(n) k.GetValue(n)))
        If k IsNot Nothing Then k.Close()
        ' The False argument means an absent key raises no exception.
        Registry.CurrentUser.DeleteSubKeyTree(Key, False)
        ' CreateDirectory also succeeds when the folder is already there; FullName carries no
        ' trailing separator, which is why the asserts append "\" to it.
        Dim dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "allaBexOption")).FullName
        ' The image tool path is the assembly file that holds Form1, a file that surely exists.
        Dim main As Form1 = Nothing, shown As String = Nothing, repeat As Boolean, tool As String = GetType(Form1).Assembly.Location
        Try
            ' No configserver_url in the config, so the program takes its server from the settings.
            File.WriteAllLines(ConfigFile, {"autoconfig,1"})
            OnUi(Sub()
                     ' configserver_url as the dialog will show it, so OK brings no restart notice.
                     Dim f1 As New Form1 With {.configserver_url = ServerUrl}
                     Dim frm As New FormOption With {.frmForm1 = f1}
                     frm.Show()
                     ' Each setting that OK saves is on a tab (GroupBox1 by its CheckBox_area).
                     For Each n In "TextBoxDropDown_ImgTool CheckBoxX_Ins CheckBoxX_OABoard CheckBoxX_SyncScroll CheckBoxX_nonename CheckBox_sybc_new CheckBox_sync_saved CheckBox_tunnel CheckBox_windows8_start ComboBoxEx_ScreenCaptureKey CheckBox_area TextBoxX_GroupName TextBox_LocalPort TextBox_VLab_Pass".Split(" "c)
                         ' Find with searchAllChildren True must return exactly one control of
                         ' that name inside TabControl1, so a missing or duplicated control fails
                         ' here.
                         Assert.Single(frm.TabControl1.Controls.Find(n, True))
                     Next
                     frm.TextBoxDropDown_WorkPath.Text = dir
                     frm.TextBoxDropDown_SavePath.Text = dir
                     frm.TextBoxDropDown_ImgPath.Text = dir
                     frm.TextBox_Proxy_Addr.Text = "http://127.0.0.1"
                     frm.TextBox_Proxy_Port.Text = "3128"
                     ' The colour is stored without alpha as hex: 0, 128, 255 becomes "0080FF",
                     ' and 1, 2, 3 becomes "010203".
                     frm.ColorPickerButton_Line.SelectedColor = Color.FromArgb(0, 128, 255)
                     frm.ColorPickerButton_Highlight.SelectedColor = Color.FromArgb(1, 2, 3)
                     frm.ComboBoxEx_PrintMode.SelectedIndex = 2
                     frm.TextBoxX_configserver.Text = ServerUrl
                     frm.SwitchButton_Repeate.Value = True
                     frm.CheckBoxX_SyncScroll.Checked = False
                     frm.CheckBoxX_nonename.Checked = True
                     frm.TextBoxDropDown_ImgTool.Text = tool
                     frm.CheckBoxX_PageView.Checked = True
                     frm.TextBoxX_WindowsDomain.Text = "DOM"
                     frm.Button1.PerformClick()
                     ' The OK button must close the dialog with OK for the values to count as
                     ' saved.
                     Assert.Equal(DialogResult.OK, frm.DialogResult)
                     frm.Dispose()
                     ' Reopened in the same session, the dialog shows what was saved, and its OK keeps it.
                     frm = New FormOption With {.frmForm1 = f1}
                     frm.Show()
                     Assert.True(frm.CheckBoxX_PageView.Checked)
                     Assert.Equal("DOM", frm.TextBoxX_WindowsDomain.Text)
                     frm.Button1.PerformClick()
                     frm.Dispose()
                     ' A work folder that does not exist is refused before anything is kept (the dialog is then cancelled).
                     frm = New FormOption With {.frmForm1 = f1}
                     frm.Show()
                     frm.CheckBoxX_PageView.Checked = False
                     frm.TextBoxDropDown_WorkPath.Text = Path.Combine(dir, "missing")
                     ' Arranged before the click, since the refused path is expected to raise a
                     ' MessageBoxForm while Button1 is handled.
                     Answer(Of Form)(Sub(m) m.Close(), Function(m) m.GetType().Name = "MessageBoxForm")
                     frm.Button1.PerformClick()
                     frm.Dispose()
                     ' The work path is unchanged, and the unchecked PageView is also not kept: it
                     ' still shows True in the final check.
                     Assert.Equal(dir & "\", f1.g_ekitpath)
                     f1.Dispose()

                     Answer(Of DialogServer)(Sub(d)
                                                 d.ListBox1.SelectedIndex = 0
                                                 d.DialogResult = DialogResult.OK
                                             End Sub)
                     Answer(Of DialogLogin)(Sub(d) d.Close())
                     Answer(Of Form1)(Sub(f)
                                          main = f
                                          ' Invoke returns Object, and assigning it to a Boolean
                                          ' relies on late conversion.
                                          repeat = GetType(Form1).GetMethod("GetSwitchButton_Repeate", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, Nothing)
                                          Dim o As New FormOption With {.frmForm1 = f}
                                          o.Show()
                                          ' ToArgb() And &HFFFFFF drops the alpha byte, so 0, 128,
                                          ' 255 gives 33023, the decimal value of &H80FF used in
                                          ' the expected string.
                                          shown = String.Join("|", o.TextBoxDropDown_WorkPath.Text, o.TextBox_Proxy_Port.Text, o.ColorPickerButton_Line.SelectedColor.ToArgb() And &HFFFFFF, o.ComboBoxEx_PrintMode.SelectedIndex, o.TextBoxX_configserver.Text, o.SwitchButton_Repeate.Value, o.CheckBoxX_SyncScroll.Checked, o.TextBoxDropDown_ImgTool.Text, o.CheckBoxX_PageView.Checked, o.TextBoxX_WindowsDomain.Text)
                                          o.Close()
                                          f.Close()
                                      End Sub, Function(f) Not f.LabelItem_pagelabel.Visible)
                     ' Run blocks until the main form closes, so everything captured by the Form1
                     ' handler is set by the time the asserts below run.
                     Call New Global.allaBex.My.MyApplication().Run({})
                 End Sub)
            Assert.NotNull(main)
            Assert.Equal(dir & "\", main.g_ekitpath)
            Assert.Equal(dir & "\", main.g_savepath)
            ' On Windows Path.DirectorySeparatorChar is "\", so all three paths are expected in
            ' the same form.
            Assert.Equal(dir & Path.DirectorySeparatorChar, main.g_screencapturepath)
            Assert.Equal("http://127.0.0.1:3128", main.g_ProxyAddr & ":" & main.g_ProxyPort)
            Assert.Equal("0080FF", main.g_Default_Line_Color)
            Assert.Equal("010203", main.g_Default_Highlight_Color)
            Assert.Equal(2, main.g_printMode)
            Assert.Equal(ServerUrl, main.configserver_url)
            Assert.Equal(ServerUrl, main.server_URL)
            Assert.False(main.g_SyncScroll)
            Assert.True(main.g_nonename)
            Assert.True(repeat)
            ' Same order as the Join above: work path, port, line colour, print mode index,
            ' server, repeat, sync scroll, image tool, page view and domain.
            Assert.Equal(dir & "\|3128|" & &H80FF & "|2|" & ServerUrl & "|True|False|" & tool & "|True|DOM", shown)
        Finally
            ' When no key existed before, the key is left deleted; otherwise it is rebuilt with
            ' exactly the values kept at the start.
            Registry.CurrentUser.DeleteSubKeyTree(Key, False)
            If old IsNot Nothing Then
                k = Registry.CurrentUser.CreateSubKey(Key)
                For Each n As String In old.Keys : k.SetValue(n, old(n)) : Next
                k.Close()
            End If
        End Try
    End Sub
End Class
