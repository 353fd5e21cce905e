' Options dialog: it copies the current settings into its controls, lets the user pick colours,
' folders, a program and a font, and shows an on-screen keyboard for some text boxes on touch
' devices. Load reads most values from frmForm1 and a few from a registry key under
' HKEY_CURRENT_USER, so frmForm1 must be assigned before the form is shown. Each line or fill
' picker relabels its dropdown when it opens and, on the first open, appends an entry whose Click
' handler sets the picker to Color.Empty. TextBoxX_Enter and ButtonX_keyboard_Click share
' select_field, the last text box entered, to decide where the keyboard attaches.
Imports EventSource4Net

Imports System.Drawing
Imports System.Windows.Forms
Imports System.Buffer
Imports DevComponents.DotNetBar

Partial Public Class FormOption
    Inherits DevComponents.DotNetBar.Metro.MetroForm

    ''' <summary>
    ''' Must be set before the dialog loads: FormOption_Load and TextBoxX_Enter read its members
    ''' without a null check, so an unset reference throws NullReferenceException.
    ''' </summary>
    Public frmForm1 As Form1

    ''' <summary>
    ''' Holds the sender of the most recent TextBoxX_Enter, which is always one of the three text
    ''' boxes that handler covers. It stays Nothing until one of them is entered, which is why
    ''' ButtonX_keyboard_Click checks it.
    ''' </summary>
    Private select_field As Object

    ''' <summary>
    ''' One dialog instance serves all three folder browse buttons. Its SelectedPath is kept between
    ''' ShowDialog calls, so each browse starts at the folder picked last, even for a different
    ''' field.
    ''' </summary>
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ColorPickerButton_Line As DevComponents.DotNetBar.ColorPickerButton
    Friend WithEvents ColorPickerButton_Rect_BackColor As DevComponents.DotNetBar.ColorPickerButton
    Friend WithEvents ColorPickerButton_Rect_Line As DevComponents.DotNetBar.ColorPickerButton
    Friend WithEvents ColorPickerButton_StrikeOut As DevComponents.DotNetBar.ColorPickerButton
    Friend WithEvents ColorPickerButton_UnderLine As DevComponents.DotNetBar.ColorPickerButton
    Friend WithEvents ColorPickerButton_Ellipse_BackColor As DevComponents.DotNetBar.ColorPickerButton
    Friend WithEvents ColorPickerButton_Ellipse_Line As DevComponents.DotNetBar.ColorPickerButton
    Friend WithEvents ColorPickerButton_FreeLine As DevComponents.DotNetBar.ColorPickerButton
    Friend WithEvents ColorPickerButton_Highlight As DevComponents.DotNetBar.ColorPickerButton

    ''' <summary>
    ''' The dropdown arrives as sender. Items 0, 7 and 9 get localized captions when the list is
    ''' longer than 6 entries. The extra no-line entry is created only while the dropdown reports
    ''' exactly 10 entries. Assigning it to a WithEvents field is what connects
    ''' ColorPickerButton_FreeLine_ButtonItem_Click, so the entry must go through that field and not
    ''' through a local variable.
    ''' </summary>
    Private Sub ColorPickerButton_FreeLine_PopupOpen(sender As Object, e As EventArgs) Handles ColorPickerButton_FreeLine.PopupOpen
        DirectCast(sender, ColorPickerDropDown).SubItems(0).Text = My.Resources.COLORPICKER_1
        If (DirectCast(sender, ColorPickerDropDown).SubItems.Count > 6) Then
            DirectCast(sender, ColorPickerDropDown).SubItems(7).Text = My.Resources.COLORPICKER_2
            DirectCast(sender, ColorPickerDropDown).SubItems(9).Text = My.Resources.COLORPICKER_LINE
        End If

        If (DirectCast(sender, ColorPickerDropDown).SubItems.Count = 10) Then
            ColorPickerButton_FreeLine_ButtonItem = New DevComponents.DotNetBar.ButtonItem()
            ColorPickerButton_FreeLine_ButtonItem.Text = My.Resources.COLORPICKER_NOLINE
            ColorPickerButton_FreeLine_ButtonItem.BeginGroup = True
            DirectCast(ColorPickerButton_FreeLine, ButtonX).SubItems.Add(ColorPickerButton_FreeLine_ButtonItem)
        End If

    End Sub

    ''' <summary>
    ''' Same steps as the free-hand picker, with the no-line entry wired to
    ''' ColorPickerButton_Rect_Line_ButtonItem_Click.
    ''' </summary>
    Private Sub ColorPickerButton_Rect_Line_PopupOpen(sender As Object, e As EventArgs) Handles ColorPickerButton_Rect_Line.PopupOpen
        DirectCast(sender, ColorPickerDropDown).SubItems(0).Text = My.Resources.COLORPICKER_1
        If (DirectCast(sender, ColorPickerDropDown).SubItems.Count > 6) Then
            DirectCast(sender, ColorPickerDropDown).SubItems(7).Text = My.Resources.COLORPICKER_2
            DirectCast(sender, ColorPickerDropDown).SubItems(9).Text = My.Resources.COLORPICKER_LINE
        End If


        If (DirectCast(sender, ColorPickerDropDown).SubItems.Count = 10) Then
            ColorPickerButton_Rect_Line_ButtonItem = New DevComponents.DotNetBar.ButtonItem()
            ColorPickerButton_Rect_Line_ButtonItem.Text = My.Resources.COLORPICKER_NOLINE
            ColorPickerButton_Rect_Line_ButtonItem.BeginGroup = True
            DirectCast(ColorPickerButton_Rect_Line, ButtonX).SubItems.Add(ColorPickerButton_Rect_Line_ButtonItem)
        End If

    End Sub

    ''' <summary>
    ''' Same steps as the free-hand picker, with the no-line entry wired to
    ''' ColorPickerButton_Ellipse_Line_ButtonItem_Click.
    ''' </summary>
    Private Sub ColorPickerButton_Ellipse_Line_PopupOpen(sender As Object, e As EventArgs) Handles ColorPickerButton_Ellipse_Line.PopupOpen
        DirectCast(sender, ColorPickerDropDown).SubItems(0).Text = My.Resources.COLORPICKER_1

        If (DirectCast(sender, ColorPickerDropDown).SubItems.Count > 6) Then
            DirectCast(sender, ColorPickerDropDown).SubItems(7).Text = My.Resources.COLORPICKER_2
            DirectCast(sender, ColorPickerDropDown).SubItems(9).Text = My.Resources.COLORPICKER_LINE
        End If


        If (DirectCast(sender, ColorPickerDropDown).SubItems.Count = 10) Then
            ColorPickerButton_Ellipse_Line_ButtonItem = New DevComponents.DotNetBar.ButtonItem()
            ColorPickerButton_Ellipse_Line_ButtonItem.Text = My.Resources.COLORPICKER_NOLINE
            ColorPickerButton_Ellipse_Line_ButtonItem.BeginGroup = True
            DirectCast(ColorPickerButton_Ellipse_Line, ButtonX).SubItems.Add(ColorPickerButton_Ellipse_Line_ButtonItem)
        End If

    End Sub

    ''' <summary>
    ''' Fill variant: the appended entry uses the no-fill caption, and its click clears the
    ''' rectangle fill colour.
    ''' </summary>
    Private Sub ColorPickerButton_Rect_BackColor_PopupOpen(sender As Object, e As EventArgs) Handles ColorPickerButton_Rect_BackColor.PopupOpen

        DirectCast(sender, ColorPickerDropDown).SubItems(0).Text = My.Resources.COLORPICKER_1
        If (DirectCast(sender, ColorPickerDropDown).SubItems.Count > 6) Then
            DirectCast(sender, ColorPickerDropDown).SubItems(7).Text = My.Resources.COLORPICKER_2
            DirectCast(sender, ColorPickerDropDown).SubItems(9).Text = My.Resources.COLORPICKER_LINE
        End If

        If (DirectCast(sender, ColorPickerDropDown).SubItems.Count = 10) Then
            ColorPickerButton_Rect_BackColor_ButtonItem = New DevComponents.DotNetBar.ButtonItem()
            ColorPickerButton_Rect_BackColor_ButtonItem.Text = My.Resources.COLORPICKER_NOFILL
            ColorPickerButton_Rect_BackColor_ButtonItem.BeginGroup = True
            DirectCast(ColorPickerButton_Rect_BackColor, ButtonX).SubItems.Add(ColorPickerButton_Rect_BackColor_ButtonItem)
        End If

    End Sub

    ''' <summary>
    ''' Fill variant for the ellipse, built the same way as the rectangle fill picker.
    ''' </summary>
    Private Sub ColorPickerButton_Ellipse_BackColor_PopupOpen(sender As Object, e As EventArgs) Handles ColorPickerButton_Ellipse_BackColor.PopupOpen
        DirectCast(sender, ColorPickerDropDown).SubItems(0).Text = My.Resources.COLORPICKER_1
        If (DirectCast(sender, ColorPickerDropDown).SubItems.Count > 6) Then
            DirectCast(sender, ColorPickerDropDown).SubItems(7).Text = My.Resources.COLORPICKER_2
            DirectCast(sender, ColorPickerDropDown).SubItems(9).Text = My.Resources.COLORPICKER_LINE
        End If

        If (DirectCast(sender, ColorPickerDropDown).SubItems.Count = 10) Then
            ColorPickerButton_Ellipse_BackColor_ButtonItem = New DevComponents.DotNetBar.ButtonItem()
            ColorPickerButton_Ellipse_BackColor_ButtonItem.Text = My.Resources.COLORPICKER_NOFILL
            ColorPickerButton_Ellipse_BackColor_ButtonItem.BeginGroup = True
            DirectCast(ColorPickerButton_Ellipse_BackColor, ButtonX).SubItems.Add(ColorPickerButton_Ellipse_BackColor_ButtonItem)
        End If

    End Sub

    ''' <summary>
    ''' Only relabels the captions; unlike the line and fill pickers, it appends no extra entry.
    ''' </summary>
    Private Sub ColorPickerButton_Highlight_PopupOpen(sender As Object, e As EventArgs) Handles ColorPickerButton_Highlight.PopupOpen
        DirectCast(sender, ColorPickerDropDown).SubItems(0).Text = My.Resources.COLORPICKER_1
        If (DirectCast(sender, ColorPickerDropDown).SubItems.Count > 6) Then
            DirectCast(sender, ColorPickerDropDown).SubItems(7).Text = My.Resources.COLORPICKER_2
            DirectCast(sender, ColorPickerDropDown).SubItems(9).Text = My.Resources.COLORPICKER_LINE
        End If
    End Sub

    ''' <summary>
    ''' Color.Empty is the value this dialog uses for "no colour", matching what Load produces for a
    ''' stored no-colour default. Each of the handlers below does the same for its own picker.
    ''' </summary>
    Private Sub ColorPickerButton_Ellipse_BackColor_ButtonItem_Click(sender As Object, e As EventArgs) Handles ColorPickerButton_Ellipse_BackColor_ButtonItem.Click
        ColorPickerButton_Ellipse_BackColor.SelectedColor = Color.Empty
    End Sub

    Private Sub ColorPickerButton_Ellipse_Line_ButtonItem_Click(sender As Object, e As EventArgs) Handles ColorPickerButton_Ellipse_Line_ButtonItem.Click
        ColorPickerButton_Ellipse_Line.SelectedColor = Color.Empty
    End Sub

    Private Sub ColorPickerButton_FreeLine_ButtonItem_Click(sender As Object, e As EventArgs) Handles ColorPickerButton_FreeLine_ButtonItem.Click
        ColorPickerButton_FreeLine.SelectedColor = Color.Empty
    End Sub

    Private Sub ColorPickerButton_Highlight_ButtonItem_Click(sender As Object, e As EventArgs) Handles ColorPickerButton_Highlight_ButtonItem.Click
        ColorPickerButton_Highlight.SelectedColor = Color.Empty
    End Sub

    Private Sub ColorPickerButton_Line_ButtonItem_Click(sender As Object, e As EventArgs) Handles ColorPickerButton_Line_ButtonItem.Click
        ColorPickerButton_Line.SelectedColor = Color.Empty
    End Sub

    Private Sub ColorPickerButton_Rect_BackColor_ButtonItem_Click(sender As Object, e As EventArgs) Handles ColorPickerButton_Rect_BackColor_ButtonItem.Click
        ColorPickerButton_Rect_BackColor.SelectedColor = Color.Empty
    End Sub

    Private Sub ColorPickerButton_Rect_Line_ButtonItem_Click(sender As Object, e As EventArgs) Handles ColorPickerButton_Rect_Line_ButtonItem.Click
        ColorPickerButton_Rect_Line.SelectedColor = Color.Empty
    End Sub

    Private Sub ColorPickerButton_StrikeOut_ButtonItem_Click(sender As Object, e As EventArgs) Handles ColorPickerButton_StrikeOut_ButtonItem.Click
        ColorPickerButton_StrikeOut.SelectedColor = Color.Empty
    End Sub

    Private Sub ColorPickerButton_UnderLine_ButtonItem_Click(sender As Object, e As EventArgs) Handles ColorPickerButton_UnderLine_ButtonItem.Click
        ColorPickerButton_UnderLine.SelectedColor = Color.Empty
    End Sub

    ''' <summary>
    ''' Checked is flipped here by hand. Turning it off does not hide a keyboard already shown; it
    ''' only stops TextBoxX_Enter from showing it again.
    ''' </summary>
    Private Sub ButtonX_keyboard_Click(sender As Object, e As EventArgs) Handles ButtonX_keyboard.Click
        If (ButtonX_keyboard.Checked) Then
            ButtonX_keyboard.Checked = False
        Else
            ButtonX_keyboard.Checked = True
            ' If clicking the button took focus from the field, focusing the field again raises
            ' Enter, and TextBoxX_Enter then attaches the keyboard to it.
            If Not (select_field Is Nothing) Then
                DirectCast(select_field, Control).Focus()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Remembers the field even when no keyboard is shown, so switching the button on later can
    ''' return to it. VB's And evaluates both operands, so frmForm1 must be set even when the button
    ''' is unchecked.
    ''' </summary>
    Private Sub TextBoxX_Enter(sender As Object, e As EventArgs) Handles TextBoxX_configserver.Enter, TextBoxX_GroupName.Enter, TextBoxX_WindowsDomain.Enter
        select_field = sender

        If (frmForm1.g_touchdivice And ButtonX_keyboard.Checked) Then
            TouchKeyboard1.SetShowTouchKeyboard(DirectCast(sender, Control), DevComponents.DotNetBar.Keyboard.TouchKeyboardStyle.Floating)
        End If
    End Sub

    ''' <summary>
    ''' A cancelled dialog leaves the current text unchanged; the same holds for the other browse
    ''' buttons.
    ''' </summary>
    Private Sub TextBoxDropDown_SavePath_ButtonCustomClick(sender As Object, e As EventArgs) Handles TextBoxDropDown_SavePath.ButtonCustomClick
        If (FolderBrowserDialog1.ShowDialog() = DialogResult.OK) Then
            TextBoxDropDown_SavePath.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub TextBoxDropDown_ImgPath_ButtonCustomClick(sender As Object, e As EventArgs) Handles TextBoxDropDown_ImgPath.ButtonCustomClick
        If (FolderBrowserDialog1.ShowDialog() = DialogResult.OK) Then
            TextBoxDropDown_ImgPath.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub TextBoxDropDown_WorkPath_ButtonCustomClick(sender As Object, e As EventArgs) Handles TextBoxDropDown_WorkPath.ButtonCustomClick
        If (FolderBrowserDialog1.ShowDialog() = DialogResult.OK) Then
            TextBoxDropDown_WorkPath.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Uses the file dialog, not the folder dialog, because this field takes a program file rather
    ''' than a folder.
    ''' </summary>
    Private Sub TextBoxDropDown_ImgTool_ButtonCustomClick(sender As Object, e As EventArgs) Handles TextBoxDropDown_ImgTool.ButtonCustomClick
        If (OpenFileDialog1.ShowDialog() = DialogResult.OK) Then
            TextBoxDropDown_ImgTool.Text = OpenFileDialog1.FileName
        End If
    End Sub

    ''' <summary>
    ''' The box is read-only and holds "name,size", the form Button1_Click splits.
    ''' </summary>
    Private Sub TextBoxX_FontName_ButtonCustom2Click(sender As Object, e As EventArgs) Handles TextBoxX_FontName.ButtonCustom2Click
        ' Font.Size is a Single formatted with the current culture, so 10.5 becomes "Arial,10.5"
        ' in a culture that uses a decimal point and "Arial,10,5" in one that uses a decimal
        ' comma.
        If (FontDialog1.ShowDialog() = DialogResult.OK) Then
            TextBoxX_FontName.Text = FontDialog1.Font.Name & "," & FontDialog1.Font.Size
        End If
    End Sub

    ''' <summary>
    ''' Fills the controls from the settings in force on frmForm1, the values Button1_Click writes back.
    ''' </summary>
    Private Sub FormOption_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' frmForm1 keeps the repeat switch and the OA board nowhere this form can reach, and Button1_Click
        ' writes page view, thumbnails and Windows logon to the key only (frmForm1 keeps the values of
        ' the start), so these come from the key.
        Dim regkey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\System Technology i\telnoNor Viewer", False)
        ' A missing key, as on a first run, leaves these controls at their designer defaults.
        If regkey IsNot Nothing Then
            ' GetValue returns Object, and VB converts it on assignment: the string "0" becomes 0,
            ' or False where a Boolean is set. The same happens for PageView below.
            SwitchButton_Repeate.Value = regkey.GetValue("SwitchButton_Repeate", "0")
            CheckBoxX_OABoard.Checked = regkey.GetValue("oaboard", False)
            CheckBoxX_PageView.Checked = regkey.GetValue("PageView", "0")
            CheckBox_Thumbnail.Checked = regkey.GetValue("Thumbnail", False)
            CheckBoxX_WindowsAuth.Checked = regkey.GetValue("windows_auth", False)
            TextBoxX_WindowsDomain.Text = regkey.GetValue("windows_domain", "")
            ' Closed at once because the key is only read here.
            regkey.Close()
        End If
        ' On devices without touch the button stays hidden, so TextBoxX_Enter never shows the
        ' keyboard.
        ButtonX_keyboard.Visible = frmForm1.g_touchdivice
        ' Each capture mode "1" to "4" checks exactly one of the four boxes. Any other value,
        ' including an empty one, leaves all four unchecked.
        CheckBox_primary.Checked = (frmForm1.g_screencapturemode = "1")
        CheckBox_second.Checked = (frmForm1.g_screencapturemode = "2")
        CheckBox_active.Checked = (frmForm1.g_screencapturemode = "3")
        CheckBox_area.Checked = (frmForm1.g_screencapturemode = "4")
        CheckBox_sync_saved.Checked = frmForm1.g_Save_ServerSync
        CheckBox_sybc_new.Checked = frmForm1.g_Open_ServerSync
        CheckBoxX_SyncScroll.Checked = frmForm1.g_SyncScroll
        CheckBox_windows8_start.Checked = frmForm1.g_BackToWindowsStart
        TextBoxDropDown_WorkPath.Text = frmForm1.g_ekitpath
        TextBoxDropDown_SavePath.Text = frmForm1.g_savepath
        TextBoxDropDown_ImgPath.Text = frmForm1.g_screencapturepath
        ' Appending "" turns a Nothing key into an empty string. FindStringExact returns -1 when
        ' no item matches, and setting SelectedIndex to -1 leaves the box with no selection.
        ComboBoxEx_ScreenCaptureKey.SelectedIndex = ComboBoxEx_ScreenCaptureKey.FindStringExact(frmForm1.g_screencapturekey & "")
        CheckBox_pdf_saved.Checked = frmForm1.g_NewPDFasSave
        ' The stored mode is used directly as an item index, so it must lie between 0 and the last
        ' item. A value outside that range makes the assignment throw ArgumentOutOfRangeException.
        ComboBoxEx_PrintMode.SelectedIndex = frmForm1.g_printMode
        ' Uses the same "name,size" text the font button writes, so both sources can be read back
        ' the same way.
        TextBoxX_FontName.Text = frmForm1.g_printFontName & "," & frmForm1.g_printFontSize
        ' Button1_Click saves the server URL only when frmForm1 allows it to be edited.
        TextBox_ServerURL.Text = frmForm1.server_URL
        ' When editing is not allowed, the box still shows the URL but the user cannot change it.
        TextBox_ServerURL.Enabled = frmForm1.server_URL_option
        CheckBox_intopt.Checked = frmForm1.g_ProxySetting
        TextBox_Proxy_Addr.Text = frmForm1.g_ProxyAddr
        TextBox_Proxy_Port.Text = frmForm1.g_ProxyPort
        TextBox_Proxy_User.Text = frmForm1.g_ProxyUser
        TextBox_Proxy_Pass.Text = frmForm1.g_ProxyPass
        ' The proxy fields are filled whether or not CheckBox_intopt is checked, so switching the
        ' proxy on later shows the stored values.
        CheckBoxX_ProxyDomain.Checked = frmForm1.g_ProxyDomman
        ' The default "MSPAINT.EXE" names no file and would fail the check in Button1_Click; an
        ' empty box keeps the stored tool.
        If IO.File.Exists(frmForm1.g_PaintPath) Then TextBoxDropDown_ImgTool.Text = frmForm1.g_PaintPath
        CheckBox_Save_Confirm.Checked = frmForm1.g_saveConfirm
        CheckBox_tunnel.Checked = frmForm1.g_httptunnel
        ' Assigned to Text as is; a number stored here is converted to its string form.
        TextBox_LocalPort.Text = frmForm1.g_tunnelport
        TextBox_VLab_Pass.Text = frmForm1.g_vlabpass
        CheckBox_Comment.Checked = frmForm1.g_ShowComment
        ' "-1" (no colour) gives Color.Empty, the no line / no fill choice.
        ColorPickerButton_Line.SelectedColor = convertPDFRgbColorToColor(ColorToRGB(frmForm1.g_Default_Line_Color))
        ColorPickerButton_FreeLine.SelectedColor = convertPDFRgbColorToColor(ColorToRGB(frmForm1.g_Default_FreeLine_Color))
        ColorPickerButton_UnderLine.SelectedColor = convertPDFRgbColorToColor(ColorToRGB(frmForm1.g_Default_UnderLine_Color))
        ColorPickerButton_StrikeOut.SelectedColor = convertPDFRgbColorToColor(ColorToRGB(frmForm1.g_Default_StrikeOut_Color))
        ColorPickerButton_Rect_Line.SelectedColor = convertPDFRgbColorToColor(ColorToRGB(frmForm1.g_Default_Rectangle_Color))
        ColorPickerButton_Rect_BackColor.SelectedColor = convertPDFRgbColorToColor(ColorToRGB(frmForm1.g_Default_Rectangle_BackColor))
        ColorPickerButton_Ellipse_Line.SelectedColor = convertPDFRgbColorToColor(ColorToRGB(frmForm1.g_Default_Ellipse_Color))
        ColorPickerButton_Ellipse_BackColor.SelectedColor = convertPDFRgbColorToColor(ColorToRGB(frmForm1.g_Default_Ellipse_BackColor))
        ColorPickerButton_Highlight.SelectedColor = convertPDFRgbColorToColor(ColorToRGB(frmForm1.g_Default_Highlight_Color))
        ' The widths are copied unchanged. Each DoubleInput shows one shape's width, matching the
        ' colour pickers above.
        DoubleInput_Line.Value = frmForm1.g_Default_Line_Width
        DoubleInput_FreeLine.Value = frmForm1.g_Default_FreeLine_Width
        DoubleInput_Rectangle.Value = frmForm1.g_Default_Rectangle_Width
        DoubleInput_Ellipse.Value = frmForm1.g_Default_Ellipse_Width
        ' The config server URL and group name below are text boxes that TextBoxX_Enter handles,
        ' so they can get the touch keyboard.
        CheckBoxX_autoconfig.Checked = frmForm1.autoconfig
        TextBoxX_configserver.Text = frmForm1.configserver_url
        TextBoxX_GroupName.Text = frmForm1.g_group
        CheckBoxX_Ins.Checked = frmForm1.g_instructor
        CheckBoxX_nonename.Checked = frmForm1.g_nonename
    End Sub

    ''' <summary>
    ''' The program opens the dialog by itself while no work folder is set; it then starts at that
    ''' field.
    ''' </summary>
    Private Sub FormOption_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Runs after Load, once the form is visible. A control can only take focus when it is
        ' visible, so the Focus call works here but would not in Load. The first tab is selected
        ' every time the dialog opens.
        TabControl1.SelectedTab = TabItem1
        If (TextBoxDropDown_WorkPath.Text = "") Then
            TextBoxDropDown_WorkPath.Focus()
        End If
    End Sub

End Class
