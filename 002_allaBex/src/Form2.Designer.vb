Imports DevComponents.DotNetBar

Partial Class Form2
    Inherits DevComponents.DotNetBar.Metro.MetroForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form2))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TabControl1 = New DevComponents.DotNetBar.TabControl()
        Me.TabControlPanel1 = New DevComponents.DotNetBar.TabControlPanel()
        Me.Panel_FileAtt = New System.Windows.Forms.Panel()
        Me.Button_Preview = New System.Windows.Forms.Button()
        Me.LabelX8 = New DevComponents.DotNetBar.LabelX()
        Me.TextBox_Description = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.TextBox_FileName = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX()
        Me.Panel_Link = New System.Windows.Forms.Panel()
        Me.TextBox_URL = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.ComboBoxEx_PageNo = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX()
        Me.CheckBoxX_URI = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.CheckBoxX_Page = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.Label_ModifiedDate = New DevComponents.DotNetBar.LabelX()
        Me.Label_CreationDate = New DevComponents.DotNetBar.LabelX()
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX()
        Me.TextBox_Contents = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX()
        Me.TextBox_Subject = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.Label_Subject = New DevComponents.DotNetBar.LabelX()
        Me.TextBox_Author = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.TabItem1 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel2 = New DevComponents.DotNetBar.TabControlPanel()
        Me.ComboBox_FontUS = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.ColorPicker_FontColor = New DevComponents.DotNetBar.ColorPickerButton()
        Me.ComboBox_FontSize = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.ComboItem_FontSize6 = New DevComponents.Editors.ComboItem()
        Me.ComboItem_FontSize8 = New DevComponents.Editors.ComboItem()
        Me.ComboItem_FontSize9 = New DevComponents.Editors.ComboItem()
        Me.ComboItem_FontSize10 = New DevComponents.Editors.ComboItem()
        Me.ComboItem_FontSize11 = New DevComponents.Editors.ComboItem()
        Me.ComboItem_FontSize12 = New DevComponents.Editors.ComboItem()
        Me.ComboItem_FontSize14 = New DevComponents.Editors.ComboItem()
        Me.ComboItem_FontSize16 = New DevComponents.Editors.ComboItem()
        Me.ComboItem_FontSize18 = New DevComponents.Editors.ComboItem()
        Me.ComboItem_FontSize20 = New DevComponents.Editors.ComboItem()
        Me.ComboItem_FontSize22 = New DevComponents.Editors.ComboItem()
        Me.ComboItem_FontSize24 = New DevComponents.Editors.ComboItem()
        Me.ComboItem_FontSize26 = New DevComponents.Editors.ComboItem()
        Me.ComboItem_FontSize28 = New DevComponents.Editors.ComboItem()
        Me.ComboItem_FontSize36 = New DevComponents.Editors.ComboItem()
        Me.ComboItem_FontSize48 = New DevComponents.Editors.ComboItem()
        Me.ComboItem_FontSize72 = New DevComponents.Editors.ComboItem()
        Me.Label_FontName = New DevComponents.DotNetBar.LabelX()
        Me.ComboBox_FontName = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.Button_Icon2 = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_Icon2_0 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Icon2_1 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Icon2_2 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Icon2_3 = New DevComponents.DotNetBar.ButtonItem()
        Me.CheckBoxX_Color = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.TextBox_BorderWidth = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.TextBox_Opacity = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.Button_LineEnd = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_Line_E00 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Line_E01 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Line_E02 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Line_E03 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Line_E04 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Line_E05 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Line_E06 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Line_E07 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Line_E08 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Line_E09 = New DevComponents.DotNetBar.ButtonItem()
        Me.Label_LineEnd = New DevComponents.DotNetBar.LabelX()
        Me.Button_LineStart = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_Line_S00 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Line_S01 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Line_S02 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Line_S03 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Line_S04 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Line_S05 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Line_S06 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Line_S07 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Line_S08 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Line_S09 = New DevComponents.DotNetBar.ButtonItem()
        Me.Label_LineStart = New DevComponents.DotNetBar.LabelX()
        Me.ColorPicker_BorderColor = New DevComponents.DotNetBar.ColorPickerButton()
        Me.Label_BorderColor = New DevComponents.DotNetBar.LabelX()
        Me.Button_BorderWidth = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_ls_000 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_ls_050 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_ls_010 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_ls_020 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_ls_030 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_ls_040 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_ls_060 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_ls_080 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_ls_100 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_ls_120 = New DevComponents.DotNetBar.ButtonItem()
        Me.Label_BorderWidth = New DevComponents.DotNetBar.LabelX()
        Me.Button_Opacity = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_Opacity100 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Opacity80 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Opacity60 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Opacity40 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Opacity20 = New DevComponents.DotNetBar.ButtonItem()
        Me.ColorPicker_Color = New DevComponents.DotNetBar.ColorPickerButton()
        Me.Button_Icon = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_Check = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Circle = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Comment = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Cross = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Help = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Insert = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Key = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_NewParagraph = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Note = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Paragraph = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_RightArrow = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_RightPointer = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Star = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_UpArrow = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_UpLeftArrow = New DevComponents.DotNetBar.ButtonItem()
        Me.Label_Opacity = New DevComponents.DotNetBar.LabelX()
        Me.Label_Color = New DevComponents.DotNetBar.LabelX()
        Me.Label_Icon = New DevComponents.DotNetBar.LabelX()
        Me.TabItem2 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.ButtonX1 = New DevComponents.DotNetBar.ButtonX()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ButtonX2 = New DevComponents.DotNetBar.ButtonX()
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabControlPanel1.SuspendLayout()
        Me.Panel_FileAtt.SuspendLayout()
        Me.Panel_Link.SuspendLayout()
        Me.TabControlPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'TabControl1
        '
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.BackColor = System.Drawing.Color.White
        Me.TabControl1.CanReorderTabs = True
        Me.TabControl1.Controls.Add(Me.TabControlPanel1)
        Me.TabControl1.Controls.Add(Me.TabControlPanel2)
        Me.TabControl1.ForeColor = System.Drawing.Color.Black
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedTabFont = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TabControl1.SelectedTabIndex = 0
        Me.TabControl1.Style = DevComponents.DotNetBar.eTabStripStyle.Metro
        Me.TabControl1.TabAlignment = DevComponents.DotNetBar.eTabStripAlignment.Right
        Me.TabControl1.TabLayoutType = DevComponents.DotNetBar.eTabLayoutType.FixedWithNavigationBox
        Me.TabControl1.Tabs.Add(Me.TabItem1)
        Me.TabControl1.Tabs.Add(Me.TabItem2)
        '
        'TabControlPanel1
        '
        resources.ApplyResources(Me.TabControlPanel1, "TabControlPanel1")
        Me.TabControlPanel1.Controls.Add(Me.Panel_FileAtt)
        Me.TabControlPanel1.Controls.Add(Me.Panel_Link)
        Me.TabControlPanel1.Controls.Add(Me.Label_ModifiedDate)
        Me.TabControlPanel1.Controls.Add(Me.Label_CreationDate)
        Me.TabControlPanel1.Controls.Add(Me.LabelX5)
        Me.TabControlPanel1.Controls.Add(Me.LabelX4)
        Me.TabControlPanel1.Controls.Add(Me.TextBox_Contents)
        Me.TabControlPanel1.Controls.Add(Me.LabelX3)
        Me.TabControlPanel1.Controls.Add(Me.TextBox_Subject)
        Me.TabControlPanel1.Controls.Add(Me.Label_Subject)
        Me.TabControlPanel1.Controls.Add(Me.TextBox_Author)
        Me.TabControlPanel1.Controls.Add(Me.LabelX1)
        Me.TabControlPanel1.DisabledBackColor = System.Drawing.Color.Empty
        Me.TabControlPanel1.Name = "TabControlPanel1"
        Me.TabControlPanel1.Style.BackColor1.Color = System.Drawing.Color.White
        Me.TabControlPanel1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel1.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.TabControlPanel1.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Top) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel1.Style.GradientAngle = -90
        Me.TabControlPanel1.TabItem = Me.TabItem1
        '
        'Panel_FileAtt
        '
        resources.ApplyResources(Me.Panel_FileAtt, "Panel_FileAtt")
        Me.Panel_FileAtt.BackColor = System.Drawing.Color.Transparent
        Me.Panel_FileAtt.Controls.Add(Me.Button_Preview)
        Me.Panel_FileAtt.Controls.Add(Me.LabelX8)
        Me.Panel_FileAtt.Controls.Add(Me.TextBox_Description)
        Me.Panel_FileAtt.Controls.Add(Me.TextBox_FileName)
        Me.Panel_FileAtt.Controls.Add(Me.LabelX7)
        Me.Panel_FileAtt.ForeColor = System.Drawing.Color.Black
        Me.Panel_FileAtt.Name = "Panel_FileAtt"
        '
        'Button_Preview
        '
        resources.ApplyResources(Me.Button_Preview, "Button_Preview")
        Me.Button_Preview.BackColor = System.Drawing.Color.White
        Me.Button_Preview.ForeColor = System.Drawing.Color.Black
        Me.Button_Preview.Name = "Button_Preview"
        Me.Button_Preview.UseVisualStyleBackColor = False
        '
        'LabelX8
        '
        resources.ApplyResources(Me.LabelX8, "LabelX8")
        Me.LabelX8.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX8.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX8.ForeColor = System.Drawing.Color.Black
        Me.LabelX8.Name = "LabelX8"
        '
        'TextBox_Description
        '
        resources.ApplyResources(Me.TextBox_Description, "TextBox_Description")
        Me.TextBox_Description.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBox_Description.Border.Class = "TextBoxBorder"
        Me.TextBox_Description.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBox_Description.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBox_Description.ButtonCustom.DisplayPosition"), DevComponents.DotNetBar.eButtonPosition)
        Me.TextBox_Description.ButtonCustom.Image = CType(resources.GetObject("TextBox_Description.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBox_Description.ButtonCustom.Text = resources.GetString("TextBox_Description.ButtonCustom.Text")
        Me.TextBox_Description.ButtonCustom.Tooltip = resources.GetString("TextBox_Description.ButtonCustom.Tooltip")
        Me.TextBox_Description.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBox_Description.ButtonCustom2.DisplayPosition"), DevComponents.DotNetBar.eButtonPosition)
        Me.TextBox_Description.ButtonCustom2.Image = CType(resources.GetObject("TextBox_Description.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBox_Description.ButtonCustom2.Text = resources.GetString("TextBox_Description.ButtonCustom2.Text")
        Me.TextBox_Description.ButtonCustom2.Tooltip = resources.GetString("TextBox_Description.ButtonCustom2.Tooltip")
        Me.TextBox_Description.DisabledBackColor = System.Drawing.Color.White
        Me.TextBox_Description.ForeColor = System.Drawing.Color.Black
        Me.TextBox_Description.Name = "TextBox_Description"
        '
        'TextBox_FileName
        '
        resources.ApplyResources(Me.TextBox_FileName, "TextBox_FileName")
        Me.TextBox_FileName.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBox_FileName.Border.Class = "TextBoxBorder"
        Me.TextBox_FileName.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBox_FileName.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBox_FileName.ButtonCustom.DisplayPosition"), DevComponents.DotNetBar.eButtonPosition)
        Me.TextBox_FileName.ButtonCustom.Image = CType(resources.GetObject("TextBox_FileName.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBox_FileName.ButtonCustom.Text = resources.GetString("TextBox_FileName.ButtonCustom.Text")
        Me.TextBox_FileName.ButtonCustom.Tooltip = resources.GetString("TextBox_FileName.ButtonCustom.Tooltip")
        Me.TextBox_FileName.ButtonCustom.Visible = True
        Me.TextBox_FileName.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBox_FileName.ButtonCustom2.DisplayPosition"), DevComponents.DotNetBar.eButtonPosition)
        Me.TextBox_FileName.ButtonCustom2.Image = CType(resources.GetObject("TextBox_FileName.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBox_FileName.ButtonCustom2.Text = resources.GetString("TextBox_FileName.ButtonCustom2.Text")
        Me.TextBox_FileName.ButtonCustom2.Tooltip = resources.GetString("TextBox_FileName.ButtonCustom2.Tooltip")
        Me.TextBox_FileName.DisabledBackColor = System.Drawing.Color.White
        Me.TextBox_FileName.ForeColor = System.Drawing.Color.Black
        Me.TextBox_FileName.Name = "TextBox_FileName"
        '
        'LabelX7
        '
        resources.ApplyResources(Me.LabelX7, "LabelX7")
        Me.LabelX7.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX7.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX7.ForeColor = System.Drawing.Color.Black
        Me.LabelX7.Name = "LabelX7"
        '
        'Panel_Link
        '
        resources.ApplyResources(Me.Panel_Link, "Panel_Link")
        Me.Panel_Link.BackColor = System.Drawing.Color.Transparent
        Me.Panel_Link.Controls.Add(Me.TextBox_URL)
        Me.Panel_Link.Controls.Add(Me.ComboBoxEx_PageNo)
        Me.Panel_Link.Controls.Add(Me.LabelX6)
        Me.Panel_Link.Controls.Add(Me.CheckBoxX_URI)
        Me.Panel_Link.Controls.Add(Me.CheckBoxX_Page)
        Me.Panel_Link.ForeColor = System.Drawing.Color.Black
        Me.Panel_Link.Name = "Panel_Link"
        '
        'TextBox_URL
        '
        resources.ApplyResources(Me.TextBox_URL, "TextBox_URL")
        Me.TextBox_URL.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBox_URL.Border.Class = "TextBoxBorder"
        Me.TextBox_URL.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBox_URL.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBox_URL.ButtonCustom.DisplayPosition"), DevComponents.DotNetBar.eButtonPosition)
        Me.TextBox_URL.ButtonCustom.Image = CType(resources.GetObject("TextBox_URL.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBox_URL.ButtonCustom.Text = resources.GetString("TextBox_URL.ButtonCustom.Text")
        Me.TextBox_URL.ButtonCustom.Tooltip = resources.GetString("TextBox_URL.ButtonCustom.Tooltip")
        Me.TextBox_URL.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBox_URL.ButtonCustom2.DisplayPosition"), DevComponents.DotNetBar.eButtonPosition)
        Me.TextBox_URL.ButtonCustom2.Image = CType(resources.GetObject("TextBox_URL.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBox_URL.ButtonCustom2.Text = resources.GetString("TextBox_URL.ButtonCustom2.Text")
        Me.TextBox_URL.ButtonCustom2.Tooltip = resources.GetString("TextBox_URL.ButtonCustom2.Tooltip")
        Me.TextBox_URL.DisabledBackColor = System.Drawing.Color.White
        Me.TextBox_URL.ForeColor = System.Drawing.Color.Black
        Me.TextBox_URL.Name = "TextBox_URL"
        '
        'ComboBoxEx_PageNo
        '
        resources.ApplyResources(Me.ComboBoxEx_PageNo, "ComboBoxEx_PageNo")
        Me.ComboBoxEx_PageNo.DisplayMember = "Text"
        Me.ComboBoxEx_PageNo.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx_PageNo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx_PageNo.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxEx_PageNo.FormattingEnabled = True
        Me.ComboBoxEx_PageNo.Name = "ComboBoxEx_PageNo"
        '
        'LabelX6
        '
        resources.ApplyResources(Me.LabelX6, "LabelX6")
        Me.LabelX6.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX6.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX6.ForeColor = System.Drawing.Color.Black
        Me.LabelX6.Name = "LabelX6"
        '
        'CheckBoxX_URI
        '
        resources.ApplyResources(Me.CheckBoxX_URI, "CheckBoxX_URI")
        Me.CheckBoxX_URI.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.CheckBoxX_URI.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.CheckBoxX_URI.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
        Me.CheckBoxX_URI.ForeColor = System.Drawing.Color.Black
        Me.CheckBoxX_URI.Name = "CheckBoxX_URI"
        Me.CheckBoxX_URI.Style = DevComponents.DotNetBar.eDotNetBarStyle.Metro
        '
        'CheckBoxX_Page
        '
        resources.ApplyResources(Me.CheckBoxX_Page, "CheckBoxX_Page")
        Me.CheckBoxX_Page.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.CheckBoxX_Page.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.CheckBoxX_Page.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
        Me.CheckBoxX_Page.ForeColor = System.Drawing.Color.Black
        Me.CheckBoxX_Page.Name = "CheckBoxX_Page"
        Me.CheckBoxX_Page.Style = DevComponents.DotNetBar.eDotNetBarStyle.Metro
        '
        'Label_ModifiedDate
        '
        resources.ApplyResources(Me.Label_ModifiedDate, "Label_ModifiedDate")
        Me.Label_ModifiedDate.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.Label_ModifiedDate.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.Label_ModifiedDate.ForeColor = System.Drawing.Color.Black
        Me.Label_ModifiedDate.Name = "Label_ModifiedDate"
        '
        'Label_CreationDate
        '
        resources.ApplyResources(Me.Label_CreationDate, "Label_CreationDate")
        Me.Label_CreationDate.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.Label_CreationDate.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.Label_CreationDate.ForeColor = System.Drawing.Color.Black
        Me.Label_CreationDate.Name = "Label_CreationDate"
        '
        'LabelX5
        '
        resources.ApplyResources(Me.LabelX5, "LabelX5")
        Me.LabelX5.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX5.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX5.ForeColor = System.Drawing.Color.Black
        Me.LabelX5.Name = "LabelX5"
        '
        'LabelX4
        '
        resources.ApplyResources(Me.LabelX4, "LabelX4")
        Me.LabelX4.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX4.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX4.ForeColor = System.Drawing.Color.Black
        Me.LabelX4.Name = "LabelX4"
        '
        'TextBox_Contents
        '
        Me.TextBox_Contents.AcceptsReturn = True
        resources.ApplyResources(Me.TextBox_Contents, "TextBox_Contents")
        Me.TextBox_Contents.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBox_Contents.Border.Class = "TextBoxBorder"
        Me.TextBox_Contents.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBox_Contents.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBox_Contents.ButtonCustom.DisplayPosition"), DevComponents.DotNetBar.eButtonPosition)
        Me.TextBox_Contents.ButtonCustom.Image = CType(resources.GetObject("TextBox_Contents.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBox_Contents.ButtonCustom.Text = resources.GetString("TextBox_Contents.ButtonCustom.Text")
        Me.TextBox_Contents.ButtonCustom.Tooltip = resources.GetString("TextBox_Contents.ButtonCustom.Tooltip")
        Me.TextBox_Contents.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBox_Contents.ButtonCustom2.DisplayPosition"), DevComponents.DotNetBar.eButtonPosition)
        Me.TextBox_Contents.ButtonCustom2.Image = CType(resources.GetObject("TextBox_Contents.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBox_Contents.ButtonCustom2.Text = resources.GetString("TextBox_Contents.ButtonCustom2.Text")
        Me.TextBox_Contents.ButtonCustom2.Tooltip = resources.GetString("TextBox_Contents.ButtonCustom2.Tooltip")
        Me.TextBox_Contents.DisabledBackColor = System.Drawing.Color.White
        Me.TextBox_Contents.ForeColor = System.Drawing.Color.Black
        Me.TextBox_Contents.Name = "TextBox_Contents"
        '
        'LabelX3
        '
        resources.ApplyResources(Me.LabelX3, "LabelX3")
        Me.LabelX3.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX3.ForeColor = System.Drawing.Color.Black
        Me.LabelX3.Name = "LabelX3"
        '
        'TextBox_Subject
        '
        resources.ApplyResources(Me.TextBox_Subject, "TextBox_Subject")
        Me.TextBox_Subject.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBox_Subject.Border.Class = "TextBoxBorder"
        Me.TextBox_Subject.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBox_Subject.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBox_Subject.ButtonCustom.DisplayPosition"), DevComponents.DotNetBar.eButtonPosition)
        Me.TextBox_Subject.ButtonCustom.Image = CType(resources.GetObject("TextBox_Subject.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBox_Subject.ButtonCustom.Text = resources.GetString("TextBox_Subject.ButtonCustom.Text")
        Me.TextBox_Subject.ButtonCustom.Tooltip = resources.GetString("TextBox_Subject.ButtonCustom.Tooltip")
        Me.TextBox_Subject.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBox_Subject.ButtonCustom2.DisplayPosition"), DevComponents.DotNetBar.eButtonPosition)
        Me.TextBox_Subject.ButtonCustom2.Image = CType(resources.GetObject("TextBox_Subject.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBox_Subject.ButtonCustom2.Text = resources.GetString("TextBox_Subject.ButtonCustom2.Text")
        Me.TextBox_Subject.ButtonCustom2.Tooltip = resources.GetString("TextBox_Subject.ButtonCustom2.Tooltip")
        Me.TextBox_Subject.DisabledBackColor = System.Drawing.Color.White
        Me.TextBox_Subject.ForeColor = System.Drawing.Color.Black
        Me.TextBox_Subject.Name = "TextBox_Subject"
        '
        'Label_Subject
        '
        resources.ApplyResources(Me.Label_Subject, "Label_Subject")
        Me.Label_Subject.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.Label_Subject.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.Label_Subject.ForeColor = System.Drawing.Color.Black
        Me.Label_Subject.Name = "Label_Subject"
        '
        'TextBox_Author
        '
        resources.ApplyResources(Me.TextBox_Author, "TextBox_Author")
        Me.TextBox_Author.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBox_Author.Border.Class = "TextBoxBorder"
        Me.TextBox_Author.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBox_Author.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBox_Author.ButtonCustom.DisplayPosition"), DevComponents.DotNetBar.eButtonPosition)
        Me.TextBox_Author.ButtonCustom.Image = CType(resources.GetObject("TextBox_Author.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBox_Author.ButtonCustom.Text = resources.GetString("TextBox_Author.ButtonCustom.Text")
        Me.TextBox_Author.ButtonCustom.Tooltip = resources.GetString("TextBox_Author.ButtonCustom.Tooltip")
        Me.TextBox_Author.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBox_Author.ButtonCustom2.DisplayPosition"), DevComponents.DotNetBar.eButtonPosition)
        Me.TextBox_Author.ButtonCustom2.Image = CType(resources.GetObject("TextBox_Author.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBox_Author.ButtonCustom2.Text = resources.GetString("TextBox_Author.ButtonCustom2.Text")
        Me.TextBox_Author.ButtonCustom2.Tooltip = resources.GetString("TextBox_Author.ButtonCustom2.Tooltip")
        Me.TextBox_Author.DisabledBackColor = System.Drawing.Color.White
        Me.TextBox_Author.ForeColor = System.Drawing.Color.Black
        Me.TextBox_Author.Name = "TextBox_Author"
        Me.TextBox_Author.ReadOnly = True
        '
        'LabelX1
        '
        resources.ApplyResources(Me.LabelX1, "LabelX1")
        Me.LabelX1.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX1.ForeColor = System.Drawing.Color.Black
        Me.LabelX1.Name = "LabelX1"
        '
        'TabItem1
        '
        Me.TabItem1.AttachedControl = Me.TabControlPanel1
        Me.TabItem1.Name = "TabItem1"
        resources.ApplyResources(Me.TabItem1, "TabItem1")
        '
        'TabControlPanel2
        '
        resources.ApplyResources(Me.TabControlPanel2, "TabControlPanel2")
        Me.TabControlPanel2.Controls.Add(Me.ComboBox_FontUS)
        Me.TabControlPanel2.Controls.Add(Me.ColorPicker_FontColor)
        Me.TabControlPanel2.Controls.Add(Me.ComboBox_FontSize)
        Me.TabControlPanel2.Controls.Add(Me.Label_FontName)
        Me.TabControlPanel2.Controls.Add(Me.ComboBox_FontName)
        Me.TabControlPanel2.Controls.Add(Me.Button_Icon2)
        Me.TabControlPanel2.Controls.Add(Me.CheckBoxX_Color)
        Me.TabControlPanel2.Controls.Add(Me.TextBox_BorderWidth)
        Me.TabControlPanel2.Controls.Add(Me.TextBox_Opacity)
        Me.TabControlPanel2.Controls.Add(Me.Button_LineEnd)
        Me.TabControlPanel2.Controls.Add(Me.Label_LineEnd)
        Me.TabControlPanel2.Controls.Add(Me.Button_LineStart)
        Me.TabControlPanel2.Controls.Add(Me.Label_LineStart)
        Me.TabControlPanel2.Controls.Add(Me.ColorPicker_BorderColor)
        Me.TabControlPanel2.Controls.Add(Me.Label_BorderColor)
        Me.TabControlPanel2.Controls.Add(Me.Button_BorderWidth)
        Me.TabControlPanel2.Controls.Add(Me.Label_BorderWidth)
        Me.TabControlPanel2.Controls.Add(Me.Button_Opacity)
        Me.TabControlPanel2.Controls.Add(Me.ColorPicker_Color)
        Me.TabControlPanel2.Controls.Add(Me.Button_Icon)
        Me.TabControlPanel2.Controls.Add(Me.Label_Opacity)
        Me.TabControlPanel2.Controls.Add(Me.Label_Color)
        Me.TabControlPanel2.Controls.Add(Me.Label_Icon)
        Me.TabControlPanel2.DisabledBackColor = System.Drawing.Color.Empty
        Me.TabControlPanel2.Name = "TabControlPanel2"
        Me.TabControlPanel2.Style.BackColor1.Color = System.Drawing.Color.White
        Me.TabControlPanel2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel2.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.TabControlPanel2.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Top) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel2.Style.GradientAngle = -90
        Me.TabControlPanel2.TabItem = Me.TabItem2
        '
        'ComboBox_FontUS
        '
        resources.ApplyResources(Me.ComboBox_FontUS, "ComboBox_FontUS")
        Me.ComboBox_FontUS.DisplayMember = "Text"
        Me.ComboBox_FontUS.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBox_FontUS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_FontUS.ForeColor = System.Drawing.Color.Black
        Me.ComboBox_FontUS.FormattingEnabled = True
        Me.ComboBox_FontUS.Name = "ComboBox_FontUS"
        Me.ComboBox_FontUS.Style = DevComponents.DotNetBar.eDotNetBarStyle.Metro
        '
        'ColorPicker_FontColor
        '
        resources.ApplyResources(Me.ColorPicker_FontColor, "ColorPicker_FontColor")
        Me.ColorPicker_FontColor.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ColorPicker_FontColor.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.ColorPicker_FontColor.Image = CType(resources.GetObject("ColorPicker_FontColor.Image"), System.Drawing.Image)
        Me.ColorPicker_FontColor.Name = "ColorPicker_FontColor"
        Me.ColorPicker_FontColor.SelectedColorImageRectangle = New System.Drawing.Rectangle(2, 2, 12, 12)
        Me.ColorPicker_FontColor.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        '
        'ComboBox_FontSize
        '
        resources.ApplyResources(Me.ComboBox_FontSize, "ComboBox_FontSize")
        Me.ComboBox_FontSize.DisplayMember = "Text"
        Me.ComboBox_FontSize.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBox_FontSize.ForeColor = System.Drawing.Color.Black
        Me.ComboBox_FontSize.FormattingEnabled = True
        Me.ComboBox_FontSize.Items.AddRange(New Object() {Me.ComboItem_FontSize6, Me.ComboItem_FontSize8, Me.ComboItem_FontSize9, Me.ComboItem_FontSize10, Me.ComboItem_FontSize11, Me.ComboItem_FontSize12, Me.ComboItem_FontSize14, Me.ComboItem_FontSize16, Me.ComboItem_FontSize18, Me.ComboItem_FontSize20, Me.ComboItem_FontSize22, Me.ComboItem_FontSize24, Me.ComboItem_FontSize26, Me.ComboItem_FontSize28, Me.ComboItem_FontSize36, Me.ComboItem_FontSize48, Me.ComboItem_FontSize72})
        Me.ComboBox_FontSize.Name = "ComboBox_FontSize"
        Me.ComboBox_FontSize.Style = DevComponents.DotNetBar.eDotNetBarStyle.Metro
        '
        'ComboItem_FontSize6
        '
        resources.ApplyResources(Me.ComboItem_FontSize6, "ComboItem_FontSize6")
        '
        'ComboItem_FontSize8
        '
        resources.ApplyResources(Me.ComboItem_FontSize8, "ComboItem_FontSize8")
        '
        'ComboItem_FontSize9
        '
        resources.ApplyResources(Me.ComboItem_FontSize9, "ComboItem_FontSize9")
        '
        'ComboItem_FontSize10
        '
        resources.ApplyResources(Me.ComboItem_FontSize10, "ComboItem_FontSize10")
        '
        'ComboItem_FontSize11
        '
        resources.ApplyResources(Me.ComboItem_FontSize11, "ComboItem_FontSize11")
        '
        'ComboItem_FontSize12
        '
        resources.ApplyResources(Me.ComboItem_FontSize12, "ComboItem_FontSize12")
        '
        'ComboItem_FontSize14
        '
        resources.ApplyResources(Me.ComboItem_FontSize14, "ComboItem_FontSize14")
        '
        'ComboItem_FontSize16
        '
        resources.ApplyResources(Me.ComboItem_FontSize16, "ComboItem_FontSize16")
        '
        'ComboItem_FontSize18
        '
        resources.ApplyResources(Me.ComboItem_FontSize18, "ComboItem_FontSize18")
        '
        'ComboItem_FontSize20
        '
        resources.ApplyResources(Me.ComboItem_FontSize20, "ComboItem_FontSize20")
        '
        'ComboItem_FontSize22
        '
        resources.ApplyResources(Me.ComboItem_FontSize22, "ComboItem_FontSize22")
        '
        'ComboItem_FontSize24
        '
        resources.ApplyResources(Me.ComboItem_FontSize24, "ComboItem_FontSize24")
        '
        'ComboItem_FontSize26
        '
        resources.ApplyResources(Me.ComboItem_FontSize26, "ComboItem_FontSize26")
        '
        'ComboItem_FontSize28
        '
        resources.ApplyResources(Me.ComboItem_FontSize28, "ComboItem_FontSize28")
        '
        'ComboItem_FontSize36
        '
        resources.ApplyResources(Me.ComboItem_FontSize36, "ComboItem_FontSize36")
        '
        'ComboItem_FontSize48
        '
        resources.ApplyResources(Me.ComboItem_FontSize48, "ComboItem_FontSize48")
        '
        'ComboItem_FontSize72
        '
        resources.ApplyResources(Me.ComboItem_FontSize72, "ComboItem_FontSize72")
        '
        'Label_FontName
        '
        resources.ApplyResources(Me.Label_FontName, "Label_FontName")
        Me.Label_FontName.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.Label_FontName.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.Label_FontName.ForeColor = System.Drawing.Color.Black
        Me.Label_FontName.Name = "Label_FontName"
        '
        'ComboBox_FontName
        '
        resources.ApplyResources(Me.ComboBox_FontName, "ComboBox_FontName")
        Me.ComboBox_FontName.DisplayMember = "Text"
        Me.ComboBox_FontName.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBox_FontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_FontName.ForeColor = System.Drawing.Color.Black
        Me.ComboBox_FontName.FormattingEnabled = True
        Me.ComboBox_FontName.Name = "ComboBox_FontName"
        Me.ComboBox_FontName.Style = DevComponents.DotNetBar.eDotNetBarStyle.Metro
        '
        'Button_Icon2
        '
        resources.ApplyResources(Me.Button_Icon2, "Button_Icon2")
        Me.Button_Icon2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.Button_Icon2.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.Button_Icon2.Image = CType(resources.GetObject("Button_Icon2.Image"), System.Drawing.Image)
        Me.Button_Icon2.Name = "Button_Icon2"
        Me.Button_Icon2.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        Me.Button_Icon2.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.ButtonItem_Icon2_0, Me.ButtonItem_Icon2_1, Me.ButtonItem_Icon2_2, Me.ButtonItem_Icon2_3})
        '
        'ButtonItem_Icon2_0
        '
        resources.ApplyResources(Me.ButtonItem_Icon2_0, "ButtonItem_Icon2_0")
        Me.ButtonItem_Icon2_0.Image = CType(resources.GetObject("ButtonItem_Icon2_0.Image"), System.Drawing.Image)
        Me.ButtonItem_Icon2_0.Name = "ButtonItem_Icon2_0"
        '
        'ButtonItem_Icon2_1
        '
        resources.ApplyResources(Me.ButtonItem_Icon2_1, "ButtonItem_Icon2_1")
        Me.ButtonItem_Icon2_1.Image = CType(resources.GetObject("ButtonItem_Icon2_1.Image"), System.Drawing.Image)
        Me.ButtonItem_Icon2_1.Name = "ButtonItem_Icon2_1"
        '
        'ButtonItem_Icon2_2
        '
        resources.ApplyResources(Me.ButtonItem_Icon2_2, "ButtonItem_Icon2_2")
        Me.ButtonItem_Icon2_2.Image = CType(resources.GetObject("ButtonItem_Icon2_2.Image"), System.Drawing.Image)
        Me.ButtonItem_Icon2_2.Name = "ButtonItem_Icon2_2"
        '
        'ButtonItem_Icon2_3
        '
        resources.ApplyResources(Me.ButtonItem_Icon2_3, "ButtonItem_Icon2_3")
        Me.ButtonItem_Icon2_3.Image = CType(resources.GetObject("ButtonItem_Icon2_3.Image"), System.Drawing.Image)
        Me.ButtonItem_Icon2_3.Name = "ButtonItem_Icon2_3"
        '
        'CheckBoxX_Color
        '
        resources.ApplyResources(Me.CheckBoxX_Color, "CheckBoxX_Color")
        Me.CheckBoxX_Color.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.CheckBoxX_Color.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.CheckBoxX_Color.ForeColor = System.Drawing.Color.Black
        Me.CheckBoxX_Color.Name = "CheckBoxX_Color"
        '
        'TextBox_BorderWidth
        '
        resources.ApplyResources(Me.TextBox_BorderWidth, "TextBox_BorderWidth")
        Me.TextBox_BorderWidth.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBox_BorderWidth.Border.Class = "TextBoxBorder"
        Me.TextBox_BorderWidth.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBox_BorderWidth.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBox_BorderWidth.ButtonCustom.DisplayPosition"), DevComponents.DotNetBar.eButtonPosition)
        Me.TextBox_BorderWidth.ButtonCustom.Image = CType(resources.GetObject("TextBox_BorderWidth.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBox_BorderWidth.ButtonCustom.Text = resources.GetString("TextBox_BorderWidth.ButtonCustom.Text")
        Me.TextBox_BorderWidth.ButtonCustom.Tooltip = resources.GetString("TextBox_BorderWidth.ButtonCustom.Tooltip")
        Me.TextBox_BorderWidth.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBox_BorderWidth.ButtonCustom2.DisplayPosition"), DevComponents.DotNetBar.eButtonPosition)
        Me.TextBox_BorderWidth.ButtonCustom2.Image = CType(resources.GetObject("TextBox_BorderWidth.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBox_BorderWidth.ButtonCustom2.Text = resources.GetString("TextBox_BorderWidth.ButtonCustom2.Text")
        Me.TextBox_BorderWidth.ButtonCustom2.Tooltip = resources.GetString("TextBox_BorderWidth.ButtonCustom2.Tooltip")
        Me.TextBox_BorderWidth.DisabledBackColor = System.Drawing.Color.White
        Me.TextBox_BorderWidth.ForeColor = System.Drawing.Color.Black
        Me.TextBox_BorderWidth.Name = "TextBox_BorderWidth"
        '
        'TextBox_Opacity
        '
        resources.ApplyResources(Me.TextBox_Opacity, "TextBox_Opacity")
        Me.TextBox_Opacity.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBox_Opacity.Border.Class = "TextBoxBorder"
        Me.TextBox_Opacity.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBox_Opacity.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBox_Opacity.ButtonCustom.DisplayPosition"), DevComponents.DotNetBar.eButtonPosition)
        Me.TextBox_Opacity.ButtonCustom.Image = CType(resources.GetObject("TextBox_Opacity.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBox_Opacity.ButtonCustom.Text = resources.GetString("TextBox_Opacity.ButtonCustom.Text")
        Me.TextBox_Opacity.ButtonCustom.Tooltip = resources.GetString("TextBox_Opacity.ButtonCustom.Tooltip")
        Me.TextBox_Opacity.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBox_Opacity.ButtonCustom2.DisplayPosition"), DevComponents.DotNetBar.eButtonPosition)
        Me.TextBox_Opacity.ButtonCustom2.Image = CType(resources.GetObject("TextBox_Opacity.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBox_Opacity.ButtonCustom2.Text = resources.GetString("TextBox_Opacity.ButtonCustom2.Text")
        Me.TextBox_Opacity.ButtonCustom2.Tooltip = resources.GetString("TextBox_Opacity.ButtonCustom2.Tooltip")
        Me.TextBox_Opacity.DisabledBackColor = System.Drawing.Color.White
        Me.TextBox_Opacity.ForeColor = System.Drawing.Color.Black
        Me.TextBox_Opacity.Name = "TextBox_Opacity"
        '
        'Button_LineEnd
        '
        resources.ApplyResources(Me.Button_LineEnd, "Button_LineEnd")
        Me.Button_LineEnd.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.Button_LineEnd.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.Button_LineEnd.Image = CType(resources.GetObject("Button_LineEnd.Image"), System.Drawing.Image)
        Me.Button_LineEnd.Name = "Button_LineEnd"
        Me.Button_LineEnd.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        Me.Button_LineEnd.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.ButtonItem_Line_E00, Me.ButtonItem_Line_E01, Me.ButtonItem_Line_E02, Me.ButtonItem_Line_E03, Me.ButtonItem_Line_E04, Me.ButtonItem_Line_E05, Me.ButtonItem_Line_E06, Me.ButtonItem_Line_E07, Me.ButtonItem_Line_E08, Me.ButtonItem_Line_E09})
        '
        'ButtonItem_Line_E00
        '
        resources.ApplyResources(Me.ButtonItem_Line_E00, "ButtonItem_Line_E00")
        Me.ButtonItem_Line_E00.Image = CType(resources.GetObject("ButtonItem_Line_E00.Image"), System.Drawing.Image)
        Me.ButtonItem_Line_E00.Name = "ButtonItem_Line_E00"
        '
        'ButtonItem_Line_E01
        '
        resources.ApplyResources(Me.ButtonItem_Line_E01, "ButtonItem_Line_E01")
        Me.ButtonItem_Line_E01.Image = CType(resources.GetObject("ButtonItem_Line_E01.Image"), System.Drawing.Image)
        Me.ButtonItem_Line_E01.Name = "ButtonItem_Line_E01"
        '
        'ButtonItem_Line_E02
        '
        resources.ApplyResources(Me.ButtonItem_Line_E02, "ButtonItem_Line_E02")
        Me.ButtonItem_Line_E02.Image = CType(resources.GetObject("ButtonItem_Line_E02.Image"), System.Drawing.Image)
        Me.ButtonItem_Line_E02.Name = "ButtonItem_Line_E02"
        '
        'ButtonItem_Line_E03
        '
        resources.ApplyResources(Me.ButtonItem_Line_E03, "ButtonItem_Line_E03")
        Me.ButtonItem_Line_E03.Image = CType(resources.GetObject("ButtonItem_Line_E03.Image"), System.Drawing.Image)
        Me.ButtonItem_Line_E03.Name = "ButtonItem_Line_E03"
        '
        'ButtonItem_Line_E04
        '
        resources.ApplyResources(Me.ButtonItem_Line_E04, "ButtonItem_Line_E04")
        Me.ButtonItem_Line_E04.Image = CType(resources.GetObject("ButtonItem_Line_E04.Image"), System.Drawing.Image)
        Me.ButtonItem_Line_E04.Name = "ButtonItem_Line_E04"
        '
        'ButtonItem_Line_E05
        '
        resources.ApplyResources(Me.ButtonItem_Line_E05, "ButtonItem_Line_E05")
        Me.ButtonItem_Line_E05.Image = CType(resources.GetObject("ButtonItem_Line_E05.Image"), System.Drawing.Image)
        Me.ButtonItem_Line_E05.Name = "ButtonItem_Line_E05"
        '
        'ButtonItem_Line_E06
        '
        resources.ApplyResources(Me.ButtonItem_Line_E06, "ButtonItem_Line_E06")
        Me.ButtonItem_Line_E06.Image = CType(resources.GetObject("ButtonItem_Line_E06.Image"), System.Drawing.Image)
        Me.ButtonItem_Line_E06.Name = "ButtonItem_Line_E06"
        Me.ButtonItem_Line_E06.Visible = False
        '
        'ButtonItem_Line_E07
        '
        resources.ApplyResources(Me.ButtonItem_Line_E07, "ButtonItem_Line_E07")
        Me.ButtonItem_Line_E07.Image = CType(resources.GetObject("ButtonItem_Line_E07.Image"), System.Drawing.Image)
        Me.ButtonItem_Line_E07.Name = "ButtonItem_Line_E07"
        Me.ButtonItem_Line_E07.Visible = False
        '
        'ButtonItem_Line_E08
        '
        resources.ApplyResources(Me.ButtonItem_Line_E08, "ButtonItem_Line_E08")
        Me.ButtonItem_Line_E08.Image = CType(resources.GetObject("ButtonItem_Line_E08.Image"), System.Drawing.Image)
        Me.ButtonItem_Line_E08.Name = "ButtonItem_Line_E08"
        Me.ButtonItem_Line_E08.Visible = False
        '
        'ButtonItem_Line_E09
        '
        resources.ApplyResources(Me.ButtonItem_Line_E09, "ButtonItem_Line_E09")
        Me.ButtonItem_Line_E09.Image = CType(resources.GetObject("ButtonItem_Line_E09.Image"), System.Drawing.Image)
        Me.ButtonItem_Line_E09.Name = "ButtonItem_Line_E09"
        Me.ButtonItem_Line_E09.Visible = False
        '
        'Label_LineEnd
        '
        resources.ApplyResources(Me.Label_LineEnd, "Label_LineEnd")
        Me.Label_LineEnd.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.Label_LineEnd.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.Label_LineEnd.ForeColor = System.Drawing.Color.Black
        Me.Label_LineEnd.Name = "Label_LineEnd"
        '
        'Button_LineStart
        '
        resources.ApplyResources(Me.Button_LineStart, "Button_LineStart")
        Me.Button_LineStart.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.Button_LineStart.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.Button_LineStart.Image = CType(resources.GetObject("Button_LineStart.Image"), System.Drawing.Image)
        Me.Button_LineStart.Name = "Button_LineStart"
        Me.Button_LineStart.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        Me.Button_LineStart.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.ButtonItem_Line_S00, Me.ButtonItem_Line_S01, Me.ButtonItem_Line_S02, Me.ButtonItem_Line_S03, Me.ButtonItem_Line_S04, Me.ButtonItem_Line_S05, Me.ButtonItem_Line_S06, Me.ButtonItem_Line_S07, Me.ButtonItem_Line_S08, Me.ButtonItem_Line_S09})
        '
        'ButtonItem_Line_S00
        '
        resources.ApplyResources(Me.ButtonItem_Line_S00, "ButtonItem_Line_S00")
        Me.ButtonItem_Line_S00.Image = CType(resources.GetObject("ButtonItem_Line_S00.Image"), System.Drawing.Image)
        Me.ButtonItem_Line_S00.Name = "ButtonItem_Line_S00"
        '
        'ButtonItem_Line_S01
        '
        resources.ApplyResources(Me.ButtonItem_Line_S01, "ButtonItem_Line_S01")
        Me.ButtonItem_Line_S01.Image = CType(resources.GetObject("ButtonItem_Line_S01.Image"), System.Drawing.Image)
        Me.ButtonItem_Line_S01.Name = "ButtonItem_Line_S01"
        '
        'ButtonItem_Line_S02
        '
        resources.ApplyResources(Me.ButtonItem_Line_S02, "ButtonItem_Line_S02")
        Me.ButtonItem_Line_S02.Image = CType(resources.GetObject("ButtonItem_Line_S02.Image"), System.Drawing.Image)
        Me.ButtonItem_Line_S02.Name = "ButtonItem_Line_S02"
        '
        'ButtonItem_Line_S03
        '
        resources.ApplyResources(Me.ButtonItem_Line_S03, "ButtonItem_Line_S03")
        Me.ButtonItem_Line_S03.Image = CType(resources.GetObject("ButtonItem_Line_S03.Image"), System.Drawing.Image)
        Me.ButtonItem_Line_S03.Name = "ButtonItem_Line_S03"
        '
        'ButtonItem_Line_S04
        '
        resources.ApplyResources(Me.ButtonItem_Line_S04, "ButtonItem_Line_S04")
        Me.ButtonItem_Line_S04.Image = CType(resources.GetObject("ButtonItem_Line_S04.Image"), System.Drawing.Image)
        Me.ButtonItem_Line_S04.Name = "ButtonItem_Line_S04"
        '
        'ButtonItem_Line_S05
        '
        resources.ApplyResources(Me.ButtonItem_Line_S05, "ButtonItem_Line_S05")
        Me.ButtonItem_Line_S05.Image = CType(resources.GetObject("ButtonItem_Line_S05.Image"), System.Drawing.Image)
        Me.ButtonItem_Line_S05.Name = "ButtonItem_Line_S05"
        '
        'ButtonItem_Line_S06
        '
        resources.ApplyResources(Me.ButtonItem_Line_S06, "ButtonItem_Line_S06")
        Me.ButtonItem_Line_S06.Image = CType(resources.GetObject("ButtonItem_Line_S06.Image"), System.Drawing.Image)
        Me.ButtonItem_Line_S06.Name = "ButtonItem_Line_S06"
        Me.ButtonItem_Line_S06.Visible = False
        '
        'ButtonItem_Line_S07
        '
        resources.ApplyResources(Me.ButtonItem_Line_S07, "ButtonItem_Line_S07")
        Me.ButtonItem_Line_S07.Image = CType(resources.GetObject("ButtonItem_Line_S07.Image"), System.Drawing.Image)
        Me.ButtonItem_Line_S07.Name = "ButtonItem_Line_S07"
        Me.ButtonItem_Line_S07.Visible = False
        '
        'ButtonItem_Line_S08
        '
        resources.ApplyResources(Me.ButtonItem_Line_S08, "ButtonItem_Line_S08")
        Me.ButtonItem_Line_S08.Image = CType(resources.GetObject("ButtonItem_Line_S08.Image"), System.Drawing.Image)
        Me.ButtonItem_Line_S08.Name = "ButtonItem_Line_S08"
        Me.ButtonItem_Line_S08.Visible = False
        '
        'ButtonItem_Line_S09
        '
        resources.ApplyResources(Me.ButtonItem_Line_S09, "ButtonItem_Line_S09")
        Me.ButtonItem_Line_S09.Image = CType(resources.GetObject("ButtonItem_Line_S09.Image"), System.Drawing.Image)
        Me.ButtonItem_Line_S09.Name = "ButtonItem_Line_S09"
        Me.ButtonItem_Line_S09.Visible = False
        '
        'Label_LineStart
        '
        resources.ApplyResources(Me.Label_LineStart, "Label_LineStart")
        Me.Label_LineStart.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.Label_LineStart.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.Label_LineStart.ForeColor = System.Drawing.Color.Black
        Me.Label_LineStart.Name = "Label_LineStart"
        '
        'ColorPicker_BorderColor
        '
        resources.ApplyResources(Me.ColorPicker_BorderColor, "ColorPicker_BorderColor")
        Me.ColorPicker_BorderColor.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ColorPicker_BorderColor.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.ColorPicker_BorderColor.Image = CType(resources.GetObject("ColorPicker_BorderColor.Image"), System.Drawing.Image)
        Me.ColorPicker_BorderColor.Name = "ColorPicker_BorderColor"
        Me.ColorPicker_BorderColor.SelectedColorImageRectangle = New System.Drawing.Rectangle(2, 2, 12, 12)
        Me.ColorPicker_BorderColor.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        '
        'Label_BorderColor
        '
        resources.ApplyResources(Me.Label_BorderColor, "Label_BorderColor")
        Me.Label_BorderColor.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.Label_BorderColor.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.Label_BorderColor.ForeColor = System.Drawing.Color.Black
        Me.Label_BorderColor.Name = "Label_BorderColor"
        '
        'Button_BorderWidth
        '
        resources.ApplyResources(Me.Button_BorderWidth, "Button_BorderWidth")
        Me.Button_BorderWidth.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.Button_BorderWidth.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.Button_BorderWidth.Image = CType(resources.GetObject("Button_BorderWidth.Image"), System.Drawing.Image)
        Me.Button_BorderWidth.Name = "Button_BorderWidth"
        Me.Button_BorderWidth.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        Me.Button_BorderWidth.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.ButtonItem_ls_000, Me.ButtonItem_ls_050, Me.ButtonItem_ls_010, Me.ButtonItem_ls_020, Me.ButtonItem_ls_030, Me.ButtonItem_ls_040, Me.ButtonItem_ls_060, Me.ButtonItem_ls_080, Me.ButtonItem_ls_100, Me.ButtonItem_ls_120})
        '
        'ButtonItem_ls_000
        '
        resources.ApplyResources(Me.ButtonItem_ls_000, "ButtonItem_ls_000")
        Me.ButtonItem_ls_000.Image = CType(resources.GetObject("ButtonItem_ls_000.Image"), System.Drawing.Image)
        Me.ButtonItem_ls_000.Name = "ButtonItem_ls_000"
        '
        'ButtonItem_ls_050
        '
        resources.ApplyResources(Me.ButtonItem_ls_050, "ButtonItem_ls_050")
        Me.ButtonItem_ls_050.Image = CType(resources.GetObject("ButtonItem_ls_050.Image"), System.Drawing.Image)
        Me.ButtonItem_ls_050.Name = "ButtonItem_ls_050"
        '
        'ButtonItem_ls_010
        '
        resources.ApplyResources(Me.ButtonItem_ls_010, "ButtonItem_ls_010")
        Me.ButtonItem_ls_010.Image = CType(resources.GetObject("ButtonItem_ls_010.Image"), System.Drawing.Image)
        Me.ButtonItem_ls_010.Name = "ButtonItem_ls_010"
        '
        'ButtonItem_ls_020
        '
        resources.ApplyResources(Me.ButtonItem_ls_020, "ButtonItem_ls_020")
        Me.ButtonItem_ls_020.Image = CType(resources.GetObject("ButtonItem_ls_020.Image"), System.Drawing.Image)
        Me.ButtonItem_ls_020.Name = "ButtonItem_ls_020"
        '
        'ButtonItem_ls_030
        '
        resources.ApplyResources(Me.ButtonItem_ls_030, "ButtonItem_ls_030")
        Me.ButtonItem_ls_030.Image = CType(resources.GetObject("ButtonItem_ls_030.Image"), System.Drawing.Image)
        Me.ButtonItem_ls_030.Name = "ButtonItem_ls_030"
        '
        'ButtonItem_ls_040
        '
        resources.ApplyResources(Me.ButtonItem_ls_040, "ButtonItem_ls_040")
        Me.ButtonItem_ls_040.Image = CType(resources.GetObject("ButtonItem_ls_040.Image"), System.Drawing.Image)
        Me.ButtonItem_ls_040.Name = "ButtonItem_ls_040"
        '
        'ButtonItem_ls_060
        '
        resources.ApplyResources(Me.ButtonItem_ls_060, "ButtonItem_ls_060")
        Me.ButtonItem_ls_060.Image = CType(resources.GetObject("ButtonItem_ls_060.Image"), System.Drawing.Image)
        Me.ButtonItem_ls_060.Name = "ButtonItem_ls_060"
        '
        'ButtonItem_ls_080
        '
        resources.ApplyResources(Me.ButtonItem_ls_080, "ButtonItem_ls_080")
        Me.ButtonItem_ls_080.Image = CType(resources.GetObject("ButtonItem_ls_080.Image"), System.Drawing.Image)
        Me.ButtonItem_ls_080.Name = "ButtonItem_ls_080"
        '
        'ButtonItem_ls_100
        '
        resources.ApplyResources(Me.ButtonItem_ls_100, "ButtonItem_ls_100")
        Me.ButtonItem_ls_100.Image = CType(resources.GetObject("ButtonItem_ls_100.Image"), System.Drawing.Image)
        Me.ButtonItem_ls_100.Name = "ButtonItem_ls_100"
        '
        'ButtonItem_ls_120
        '
        resources.ApplyResources(Me.ButtonItem_ls_120, "ButtonItem_ls_120")
        Me.ButtonItem_ls_120.Image = CType(resources.GetObject("ButtonItem_ls_120.Image"), System.Drawing.Image)
        Me.ButtonItem_ls_120.Name = "ButtonItem_ls_120"
        '
        'Label_BorderWidth
        '
        resources.ApplyResources(Me.Label_BorderWidth, "Label_BorderWidth")
        Me.Label_BorderWidth.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.Label_BorderWidth.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.Label_BorderWidth.ForeColor = System.Drawing.Color.Black
        Me.Label_BorderWidth.Name = "Label_BorderWidth"
        '
        'Button_Opacity
        '
        resources.ApplyResources(Me.Button_Opacity, "Button_Opacity")
        Me.Button_Opacity.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.Button_Opacity.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.Button_Opacity.Image = CType(resources.GetObject("Button_Opacity.Image"), System.Drawing.Image)
        Me.Button_Opacity.Name = "Button_Opacity"
        Me.Button_Opacity.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        Me.Button_Opacity.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.ButtonItem_Opacity100, Me.ButtonItem_Opacity80, Me.ButtonItem_Opacity60, Me.ButtonItem_Opacity40, Me.ButtonItem_Opacity20})
        '
        'ButtonItem_Opacity100
        '
        resources.ApplyResources(Me.ButtonItem_Opacity100, "ButtonItem_Opacity100")
        Me.ButtonItem_Opacity100.Image = CType(resources.GetObject("ButtonItem_Opacity100.Image"), System.Drawing.Image)
        Me.ButtonItem_Opacity100.Name = "ButtonItem_Opacity100"
        '
        'ButtonItem_Opacity80
        '
        resources.ApplyResources(Me.ButtonItem_Opacity80, "ButtonItem_Opacity80")
        Me.ButtonItem_Opacity80.Image = CType(resources.GetObject("ButtonItem_Opacity80.Image"), System.Drawing.Image)
        Me.ButtonItem_Opacity80.Name = "ButtonItem_Opacity80"
        '
        'ButtonItem_Opacity60
        '
        resources.ApplyResources(Me.ButtonItem_Opacity60, "ButtonItem_Opacity60")
        Me.ButtonItem_Opacity60.Image = CType(resources.GetObject("ButtonItem_Opacity60.Image"), System.Drawing.Image)
        Me.ButtonItem_Opacity60.Name = "ButtonItem_Opacity60"
        '
        'ButtonItem_Opacity40
        '
        resources.ApplyResources(Me.ButtonItem_Opacity40, "ButtonItem_Opacity40")
        Me.ButtonItem_Opacity40.Image = CType(resources.GetObject("ButtonItem_Opacity40.Image"), System.Drawing.Image)
        Me.ButtonItem_Opacity40.Name = "ButtonItem_Opacity40"
        '
        'ButtonItem_Opacity20
        '
        resources.ApplyResources(Me.ButtonItem_Opacity20, "ButtonItem_Opacity20")
        Me.ButtonItem_Opacity20.Image = CType(resources.GetObject("ButtonItem_Opacity20.Image"), System.Drawing.Image)
        Me.ButtonItem_Opacity20.Name = "ButtonItem_Opacity20"
        '
        'ColorPicker_Color
        '
        resources.ApplyResources(Me.ColorPicker_Color, "ColorPicker_Color")
        Me.ColorPicker_Color.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ColorPicker_Color.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.ColorPicker_Color.Image = CType(resources.GetObject("ColorPicker_Color.Image"), System.Drawing.Image)
        Me.ColorPicker_Color.Name = "ColorPicker_Color"
        Me.ColorPicker_Color.SelectedColorImageRectangle = New System.Drawing.Rectangle(2, 2, 12, 12)
        Me.ColorPicker_Color.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        '
        'Button_Icon
        '
        resources.ApplyResources(Me.Button_Icon, "Button_Icon")
        Me.Button_Icon.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.Button_Icon.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.Button_Icon.Image = CType(resources.GetObject("Button_Icon.Image"), System.Drawing.Image)
        Me.Button_Icon.Name = "Button_Icon"
        Me.Button_Icon.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2003
        Me.Button_Icon.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.ButtonItem_Check, Me.ButtonItem_Circle, Me.ButtonItem_Comment, Me.ButtonItem_Cross, Me.ButtonItem_Help, Me.ButtonItem_Insert, Me.ButtonItem_Key, Me.ButtonItem_NewParagraph, Me.ButtonItem_Note, Me.ButtonItem_Paragraph, Me.ButtonItem_RightArrow, Me.ButtonItem_RightPointer, Me.ButtonItem_Star, Me.ButtonItem_UpArrow, Me.ButtonItem_UpLeftArrow})
        '
        'ButtonItem_Check
        '
        resources.ApplyResources(Me.ButtonItem_Check, "ButtonItem_Check")
        Me.ButtonItem_Check.Image = CType(resources.GetObject("ButtonItem_Check.Image"), System.Drawing.Image)
        Me.ButtonItem_Check.Name = "ButtonItem_Check"
        '
        'ButtonItem_Circle
        '
        resources.ApplyResources(Me.ButtonItem_Circle, "ButtonItem_Circle")
        Me.ButtonItem_Circle.Image = CType(resources.GetObject("ButtonItem_Circle.Image"), System.Drawing.Image)
        Me.ButtonItem_Circle.Name = "ButtonItem_Circle"
        '
        'ButtonItem_Comment
        '
        resources.ApplyResources(Me.ButtonItem_Comment, "ButtonItem_Comment")
        Me.ButtonItem_Comment.Image = CType(resources.GetObject("ButtonItem_Comment.Image"), System.Drawing.Image)
        Me.ButtonItem_Comment.Name = "ButtonItem_Comment"
        '
        'ButtonItem_Cross
        '
        resources.ApplyResources(Me.ButtonItem_Cross, "ButtonItem_Cross")
        Me.ButtonItem_Cross.Image = CType(resources.GetObject("ButtonItem_Cross.Image"), System.Drawing.Image)
        Me.ButtonItem_Cross.Name = "ButtonItem_Cross"
        '
        'ButtonItem_Help
        '
        resources.ApplyResources(Me.ButtonItem_Help, "ButtonItem_Help")
        Me.ButtonItem_Help.Image = CType(resources.GetObject("ButtonItem_Help.Image"), System.Drawing.Image)
        Me.ButtonItem_Help.Name = "ButtonItem_Help"
        '
        'ButtonItem_Insert
        '
        resources.ApplyResources(Me.ButtonItem_Insert, "ButtonItem_Insert")
        Me.ButtonItem_Insert.Image = CType(resources.GetObject("ButtonItem_Insert.Image"), System.Drawing.Image)
        Me.ButtonItem_Insert.Name = "ButtonItem_Insert"
        '
        'ButtonItem_Key
        '
        resources.ApplyResources(Me.ButtonItem_Key, "ButtonItem_Key")
        Me.ButtonItem_Key.Image = CType(resources.GetObject("ButtonItem_Key.Image"), System.Drawing.Image)
        Me.ButtonItem_Key.Name = "ButtonItem_Key"
        '
        'ButtonItem_NewParagraph
        '
        resources.ApplyResources(Me.ButtonItem_NewParagraph, "ButtonItem_NewParagraph")
        Me.ButtonItem_NewParagraph.Image = CType(resources.GetObject("ButtonItem_NewParagraph.Image"), System.Drawing.Image)
        Me.ButtonItem_NewParagraph.Name = "ButtonItem_NewParagraph"
        '
        'ButtonItem_Note
        '
        resources.ApplyResources(Me.ButtonItem_Note, "ButtonItem_Note")
        Me.ButtonItem_Note.Image = CType(resources.GetObject("ButtonItem_Note.Image"), System.Drawing.Image)
        Me.ButtonItem_Note.Name = "ButtonItem_Note"
        '
        'ButtonItem_Paragraph
        '
        resources.ApplyResources(Me.ButtonItem_Paragraph, "ButtonItem_Paragraph")
        Me.ButtonItem_Paragraph.Image = CType(resources.GetObject("ButtonItem_Paragraph.Image"), System.Drawing.Image)
        Me.ButtonItem_Paragraph.Name = "ButtonItem_Paragraph"
        '
        'ButtonItem_RightArrow
        '
        resources.ApplyResources(Me.ButtonItem_RightArrow, "ButtonItem_RightArrow")
        Me.ButtonItem_RightArrow.Image = CType(resources.GetObject("ButtonItem_RightArrow.Image"), System.Drawing.Image)
        Me.ButtonItem_RightArrow.Name = "ButtonItem_RightArrow"
        '
        'ButtonItem_RightPointer
        '
        resources.ApplyResources(Me.ButtonItem_RightPointer, "ButtonItem_RightPointer")
        Me.ButtonItem_RightPointer.Image = CType(resources.GetObject("ButtonItem_RightPointer.Image"), System.Drawing.Image)
        Me.ButtonItem_RightPointer.Name = "ButtonItem_RightPointer"
        '
        'ButtonItem_Star
        '
        resources.ApplyResources(Me.ButtonItem_Star, "ButtonItem_Star")
        Me.ButtonItem_Star.Image = CType(resources.GetObject("ButtonItem_Star.Image"), System.Drawing.Image)
        Me.ButtonItem_Star.Name = "ButtonItem_Star"
        '
        'ButtonItem_UpArrow
        '
        resources.ApplyResources(Me.ButtonItem_UpArrow, "ButtonItem_UpArrow")
        Me.ButtonItem_UpArrow.Image = CType(resources.GetObject("ButtonItem_UpArrow.Image"), System.Drawing.Image)
        Me.ButtonItem_UpArrow.Name = "ButtonItem_UpArrow"
        '
        'ButtonItem_UpLeftArrow
        '
        resources.ApplyResources(Me.ButtonItem_UpLeftArrow, "ButtonItem_UpLeftArrow")
        Me.ButtonItem_UpLeftArrow.Image = CType(resources.GetObject("ButtonItem_UpLeftArrow.Image"), System.Drawing.Image)
        Me.ButtonItem_UpLeftArrow.Name = "ButtonItem_UpLeftArrow"
        '
        'Label_Opacity
        '
        resources.ApplyResources(Me.Label_Opacity, "Label_Opacity")
        Me.Label_Opacity.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.Label_Opacity.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.Label_Opacity.ForeColor = System.Drawing.Color.Black
        Me.Label_Opacity.Name = "Label_Opacity"
        '
        'Label_Color
        '
        resources.ApplyResources(Me.Label_Color, "Label_Color")
        Me.Label_Color.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.Label_Color.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.Label_Color.ForeColor = System.Drawing.Color.Black
        Me.Label_Color.Name = "Label_Color"
        '
        'Label_Icon
        '
        resources.ApplyResources(Me.Label_Icon, "Label_Icon")
        Me.Label_Icon.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.Label_Icon.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.Label_Icon.ForeColor = System.Drawing.Color.Black
        Me.Label_Icon.Name = "Label_Icon"
        '
        'TabItem2
        '
        Me.TabItem2.AttachedControl = Me.TabControlPanel2
        Me.TabItem2.Name = "TabItem2"
        resources.ApplyResources(Me.TabItem2, "TabItem2")
        '
        'ButtonX1
        '
        resources.ApplyResources(Me.ButtonX1, "ButtonX1")
        Me.ButtonX1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX1.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.ButtonX1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonX1.Name = "ButtonX1"
        Me.ButtonX1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Metro
        '
        'OpenFileDialog1
        '
        resources.ApplyResources(Me.OpenFileDialog1, "OpenFileDialog1")
        '
        'ButtonX2
        '
        resources.ApplyResources(Me.ButtonX2, "ButtonX2")
        Me.ButtonX2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX2.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.ButtonX2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonX2.Name = "ButtonX2"
        Me.ButtonX2.Style = DevComponents.DotNetBar.eDotNetBarStyle.Metro
        '
        'Form2
        '
        Me.AcceptButton = Me.ButtonX1
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.ButtonX2
        Me.CaptionFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Controls.Add(Me.ButtonX2)
        Me.Controls.Add(Me.ButtonX1)
        Me.Controls.Add(Me.TabControl1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form2"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabControlPanel1.ResumeLayout(False)
        Me.TabControlPanel1.PerformLayout()
        Me.Panel_FileAtt.ResumeLayout(False)
        Me.Panel_FileAtt.PerformLayout()
        Me.Panel_Link.ResumeLayout(False)
        Me.Panel_Link.PerformLayout()
        Me.TabControlPanel2.ResumeLayout(False)
        Me.TabControlPanel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
