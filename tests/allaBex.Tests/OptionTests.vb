Imports System.Drawing
Imports Microsoft.Win32

Public Class OptionTests
    Private Const Key As String = "Software\System Technology i\telnoNor Viewer"

    ' OK in the options dialog saves; the next start reads back what was chosen (the values are restored afterwards).
    <Fact>
    Public Sub OptionsSavedAreReadAtNextStart()
        Dim k As RegistryKey = Registry.CurrentUser.CreateSubKey(Key)
        Dim old = k.GetValueNames().ToDictionary(Function(n) n, Function(n) k.GetValue(n))
        Dim dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "allaBexOption")).FullName
        Try
            Dim f1 As New Form1 With {.server_URL_option = True}
            Dim frm As New FormOption With {.frmForm1 = f1}
            frm.Show()
            frm.TextBoxDropDown_WorkPath.Text = dir
            frm.TextBoxDropDown_ImgPath.Text = dir
            frm.CheckBox_intopt.Checked = False
            frm.TextBox_Proxy_Addr.Text = "http://127.0.0.1"
            frm.TextBox_Proxy_Port.Text = "3128"
            frm.ColorPickerButton_Line.SelectedColor = Color.FromArgb(0, 128, 255)
            frm.ColorPickerButton_Highlight.SelectedColor = Color.FromArgb(1, 2, 3)
            frm.ComboBoxEx_PrintMode.SelectedIndex = 2
            frm.TextBox_ServerURL.Text = "http://127.0.0.1:8089"
            frm.SwitchButton_Repeate.Value = True
            frm.CheckBoxX_SyncScroll.Checked = False
            frm.Button1.PerformClick()
            Assert.Equal(DialogResult.OK, frm.DialogResult)
            frm.Dispose()

            ' A new start: read as Form1_Load and GetSwitchButton_Repeate read, then shown again by the dialog.
            Dim f2 As New Form1
            k = Registry.CurrentUser.OpenSubKey(Key, False)
            f2.g_ekitpath = k.GetValue("eKitPath", "")
            f2.g_screencapturepath = k.GetValue("ScreenCapturePath", "")
            f2.g_ProxySetting = k.GetValue("ProxySetting", True)
            f2.g_ProxyAddr = k.GetValue("ProxyAddr", "")
            f2.g_ProxyPort = k.GetValue("ProxyPort", "")
            f2.g_Default_Line_Color = k.GetValue("Default_Line_Color", "FF0000")
            f2.g_Default_Highlight_Color = k.GetValue("Default_Highlight_Color", "F2FB03")
            f2.g_printMode = k.GetValue("PrintMode", 0)
            f2.server_URL = k.GetValue("server_URL", "")
            f2.g_SyncScroll = (CStr(k.GetValue("SyncScroll", "1")) = "1")
            k.Close()
            Assert.True(CBool(GetType(Form1).GetMethod("GetSwitchButton_Repeate", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f2, Nothing)))
            Dim frm2 As New FormOption With {.frmForm1 = f2}
            frm2.Show()
            Assert.Equal(dir & "\", frm2.TextBoxDropDown_WorkPath.Text)
            Assert.Equal(dir & "\", frm2.TextBoxDropDown_ImgPath.Text)
            Assert.False(frm2.CheckBox_intopt.Checked)
            Assert.Equal("http://127.0.0.1:3128", frm2.TextBox_Proxy_Addr.Text & ":" & frm2.TextBox_Proxy_Port.Text)
            Assert.Equal(Color.FromArgb(0, 128, 255), frm2.ColorPickerButton_Line.SelectedColor)
            Assert.Equal(Color.FromArgb(1, 2, 3), frm2.ColorPickerButton_Highlight.SelectedColor)
            Assert.Equal(2, frm2.ComboBoxEx_PrintMode.SelectedIndex)
            Assert.Equal("http://127.0.0.1:8089", frm2.TextBox_ServerURL.Text)
            Assert.False(frm2.CheckBoxX_SyncScroll.Checked)
            Assert.True(frm2.SwitchButton_Repeate.Value)
            frm2.Dispose()
        Finally
            k = Registry.CurrentUser.CreateSubKey(Key)
            For Each n As String In k.GetValueNames() : k.DeleteValue(n) : Next
            For Each n As String In old.Keys : k.SetValue(n, old(n)) : Next
            k.Close()
        End Try
    End Sub
End Class
