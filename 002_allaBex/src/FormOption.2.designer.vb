Partial Class FormOption
    Inherits DevComponents.DotNetBar.Metro.MetroForm

    Friend WithEvents TextBoxX_configserver As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX28 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX32 As DevComponents.DotNetBar.LabelX
    Friend WithEvents CheckBoxX_autoconfig As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents TextBoxX_GroupName As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX33 As DevComponents.DotNetBar.LabelX
    Friend WithEvents CheckBoxX_SyncScroll As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents LabelX34 As DevComponents.DotNetBar.LabelX
    Friend WithEvents CheckBoxX_WindowsAuth As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents TextBoxX_WindowsDomain As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX35 As DevComponents.DotNetBar.LabelX
    Friend WithEvents CheckBoxX_ProxyDomain As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents CheckBoxX_OABoard As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents CheckBoxX_nonename As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents CheckBoxX_Ins As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents TextBoxX_voicemeetingurl As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX37 As DevComponents.DotNetBar.LabelX
    Friend WithEvents TabControl1 As DevComponents.DotNetBar.SuperTabControl
    Friend WithEvents SuperTabControlPanel1 As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents TabItem1 As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents SuperTabControlPanel4 As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents TabItem4 As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents SuperTabControlPanel5 As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents TabItem5 As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents SuperTabControlPanel3 As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents TabItem3 As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents SuperTabControlPanel2 As DevComponents.DotNetBar.SuperTabControlPanel
    Friend WithEvents TabItem2 As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents LabelX36 As DevComponents.DotNetBar.LabelX
    Friend WithEvents CheckBoxX_PageView As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents ButtonX_keyboard As DevComponents.DotNetBar.ButtonX
    Friend WithEvents TouchKeyboard1 As DevComponents.DotNetBar.Keyboard.TouchKeyboard
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox_area As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents CheckBox_active As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents CheckBox_second As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents CheckBox_primary As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ComboBoxEx_ScreenCaptureKey As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents ComboItem_0 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem_1 As DevComponents.Editors.ComboItem
    Friend WithEvents ComboItem_ALT_F12 As DevComponents.Editors.ComboItem
    Friend WithEvents TextBoxDropDown_ImgPath As DevComponents.DotNetBar.Controls.TextBoxDropDown
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents TextBoxDropDown_SavePath As DevComponents.DotNetBar.Controls.TextBoxDropDown
    Friend WithEvents CheckBox_windows8_start As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents SwitchButton_Repeate As DevComponents.DotNetBar.Controls.SwitchButton
    Friend WithEvents LabelX_Repeate As DevComponents.DotNetBar.LabelX
    Private WithEvents ColorPickerButton_Line_ButtonItem As DevComponents.DotNetBar.ButtonItem
    Private WithEvents ColorPickerButton_UnderLine_ButtonItem As DevComponents.DotNetBar.ButtonItem
    Private WithEvents ColorPickerButton_StrikeOut_ButtonItem As DevComponents.DotNetBar.ButtonItem
    Private WithEvents ColorPickerButton_FreeLine_ButtonItem As DevComponents.DotNetBar.ButtonItem
    Private WithEvents ColorPickerButton_Rect_Line_ButtonItem As DevComponents.DotNetBar.ButtonItem
    Private WithEvents ColorPickerButton_Rect_BackColor_ButtonItem As DevComponents.DotNetBar.ButtonItem
    Private WithEvents ColorPickerButton_Ellipse_Line_ButtonItem As DevComponents.DotNetBar.ButtonItem
    Private WithEvents ColorPickerButton_Ellipse_BackColor_ButtonItem As DevComponents.DotNetBar.ButtonItem
    Private WithEvents ColorPickerButton_Highlight_ButtonItem As DevComponents.DotNetBar.ButtonItem

    Public Sub New()
        speaker_list = New String(10) {}
        speaker_id = New Integer(10) {}
        Common.setLocale()
        InitializeComponent()
    End Sub
End Class
