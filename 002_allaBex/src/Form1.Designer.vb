Partial Class Form1
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です
    'Windows フォーム デザイナーを使用して変更できます。
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.MetroShell1 = New DevComponents.DotNetBar.Metro.MetroShell()
        Me.MetroTabPanel_Home = New DevComponents.DotNetBar.Metro.MetroTabPanel()
        Me.CircularProgress1 = New DevComponents.DotNetBar.Controls.CircularProgress()
        Me.PanelEx1 = New DevComponents.DotNetBar.PanelEx()
        Me.ButtonItem_Delete = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_EditHand2 = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_Paint = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_Hand2 = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_Freetext = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_Rectangle = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_Text = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_Ellipse = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_HieghLight = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_Pen = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_ArrowLine = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_Line = New DevComponents.DotNetBar.ButtonX()
        Me.MetroTabPanel_View = New DevComponents.DotNetBar.Metro.MetroTabPanel()
        Me.ButtonItem_PageLayout = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_CommentList = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_NewSharePage = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_NewWhitePage = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_Layout1 = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_Layout2 = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_Bookmark = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_FullScreen = New DevComponents.DotNetBar.ButtonX()
        Me.MetroTabPanel_Tool = New DevComponents.DotNetBar.Metro.MetroTabPanel()
        Me.PanelEx2 = New DevComponents.DotNetBar.PanelEx()
        Me.ButtonItem_SelectText = New DevComponents.DotNetBar.ButtonX()
        Me.Panel_TextColor = New DevComponents.DotNetBar.PanelEx()
        Me.Panel_LineColor = New DevComponents.DotNetBar.PanelEx()
        Me.Panel_BackColor = New DevComponents.DotNetBar.PanelEx()
        Me.ButtonItem_EditHand = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_AllDelete = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_Hand = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_Pointer = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_Brush = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_Stamp_List = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.ComboItem_Stamp1 = New DevComponents.Editors.ComboItem()
        Me.ComboItem_Stamp2 = New DevComponents.Editors.ComboItem()
        Me.ComboItem_Stamp3 = New DevComponents.Editors.ComboItem()
        Me.ButtonItem_PaintTool = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_Stamp = New DevComponents.DotNetBar.ButtonX()
        Me.SwitchButton_Repeate = New DevComponents.DotNetBar.Controls.SwitchButton()
        Me.LabelX_Repeate = New System.Windows.Forms.Label()
        Me.MetroTabPanel1 = New DevComponents.DotNetBar.Metro.MetroTabPanel()
        Me.TextBoxItem_Text = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.ComboBoxItem_Paint_FontSize = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.ComboBoxItem_Paint_Font = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.ComboItem1 = New DevComponents.Editors.ComboItem()
        Me.ButtonItem_Paint_Close = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_Paint_Pen = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_Paint_TabPen = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_Paint_Text = New DevComponents.DotNetBar.ButtonX()
        Me.MetroTabPanel_Meeting = New DevComponents.DotNetBar.Metro.MetroTabPanel()
        Me.ButtonItem_Minutes = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_AddDoc = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_QuizeWiz2 = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_UserList = New DevComponents.DotNetBar.ButtonX()
        Me.LabelX_Group = New DevComponents.DotNetBar.LabelX()
        Me.TextBox_Group = New System.Windows.Forms.TextBox()
        Me.ButtonItem_OABoard = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_NoRecieve = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_QuizeGraph = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonItem_QuizeWiz = New DevComponents.DotNetBar.ButtonX()
        Me.LabelItem2 = New DevComponents.DotNetBar.LabelItem()
        Me.ButtonItem_Menu = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Save = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_New = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Open = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Close = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_ReloadDoc = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_RefDoc = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_OnlySync = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_QuizReport = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Print = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Preview = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Help = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Recent = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Option = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Exit = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_QuickSave = New DevComponents.DotNetBar.ButtonItem()
        Me.MetroTabItem_Home = New DevComponents.DotNetBar.Metro.MetroTabItem()
        Me.MetroTabItem_Tool = New DevComponents.DotNetBar.Metro.MetroTabItem()
        Me.MetroTabItem_Paint = New DevComponents.DotNetBar.Metro.MetroTabItem()
        Me.MetroTabItem_View = New DevComponents.DotNetBar.Metro.MetroTabItem()
        Me.MetroTabItem_Admin = New DevComponents.DotNetBar.Metro.MetroTabItem()
        Me.ButtonItem_Sync = New DevComponents.DotNetBar.ButtonItem()
        Me.LabelItem3 = New DevComponents.DotNetBar.LabelItem()
        Me.ButtonItem_Left = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_Right = New DevComponents.DotNetBar.ButtonItem()
        Me.LabelItem_pagelabel = New DevComponents.DotNetBar.LabelItem()
        Me.TextBoxItem_currpage = New DevComponents.DotNetBar.TextBoxItem()
        Me.LabelItem_TotalPage = New DevComponents.DotNetBar.LabelItem()
        Me.ButtonItem_httpstatus = New DevComponents.DotNetBar.ButtonItem()
        Me.LabelItem1 = New DevComponents.DotNetBar.LabelItem()
        Me.ButtonItem_WindowControl = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_WindowClose = New DevComponents.DotNetBar.ButtonItem()
        Me.TabStrip1 = New DevComponents.DotNetBar.SuperTabStrip()
        Me.SuperTabItem1 = New DevComponents.DotNetBar.SuperTabItem()
        Me.StyleManager1 = New DevComponents.DotNetBar.StyleManager(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.TouchKeyboard1 = New DevComponents.DotNetBar.Keyboard.TouchKeyboard()
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.MetroStatusBar1 = New DevComponents.DotNetBar.Metro.MetroStatusBar()
        Me.LabelItem_Status = New DevComponents.DotNetBar.LabelItem()
        Me.LabelItem_dmy = New DevComponents.DotNetBar.LabelItem()
        Me.LabelItem_MeetingStatus = New DevComponents.DotNetBar.LabelItem()
        Me.ButtonItem_Note = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem_keyboard = New DevComponents.DotNetBar.ButtonItem()
        Me.SwitchButtonItem_Rotate90 = New DevComponents.DotNetBar.SwitchButtonItem()
        Me.ButtonX_TabList = New DevComponents.DotNetBar.ButtonX()
        Me.SliderItem_Zoom = New DevComponents.DotNetBar.SliderItem()
        Me.MetroShell1.SuspendLayout()
        Me.MetroTabPanel_Home.SuspendLayout()
        Me.PanelEx1.SuspendLayout()
        Me.MetroTabPanel_View.SuspendLayout()
        Me.MetroTabPanel_Tool.SuspendLayout()
        Me.PanelEx2.SuspendLayout()
        Me.MetroTabPanel1.SuspendLayout()
        Me.MetroTabPanel_Meeting.SuspendLayout()
        CType(Me.TabStrip1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MetroShell1
        '
        Me.MetroShell1.BackColor = System.Drawing.Color.White
        Me.MetroShell1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.MetroShell1.CanCustomize = False
        Me.MetroShell1.CaptionFont = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.MetroShell1.Controls.Add(Me.MetroTabPanel_Meeting)
        Me.MetroShell1.Controls.Add(Me.MetroTabPanel_Home)
        Me.MetroShell1.Controls.Add(Me.MetroTabPanel_View)
        Me.MetroShell1.Controls.Add(Me.MetroTabPanel_Tool)
        Me.MetroShell1.Controls.Add(Me.MetroTabPanel1)
        resources.ApplyResources(Me.MetroShell1, "MetroShell1")
        Me.MetroShell1.ForeColor = System.Drawing.Color.Black
        Me.MetroShell1.HelpButtonText = Nothing
        Me.MetroShell1.HelpButtonVisible = False
        Me.MetroShell1.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.LabelItem2, Me.ButtonItem_Menu, Me.ButtonItem_QuickSave, Me.MetroTabItem_Home, Me.MetroTabItem_Tool, Me.MetroTabItem_Paint, Me.MetroTabItem_View, Me.MetroTabItem_Admin, Me.ButtonItem_Sync, Me.LabelItem3, Me.ButtonItem_Left, Me.ButtonItem_Right, Me.LabelItem_pagelabel, Me.TextBoxItem_currpage, Me.LabelItem_TotalPage, Me.ButtonItem_httpstatus, Me.LabelItem1, Me.ButtonItem_WindowControl, Me.ButtonItem_WindowClose})
        Me.MetroShell1.KeyTipsFont = New System.Drawing.Font("Tahoma", 7.0!)
        Me.MetroShell1.Name = "MetroShell1"
        Me.MetroShell1.SettingsButtonVisible = False
        Me.HelpProvider1.SetShowHelp(Me.MetroShell1, CType(resources.GetObject("MetroShell1.ShowHelp"), Boolean))
        Me.MetroShell1.ShowIcon = False
        Me.MetroShell1.SystemText.MaximizeRibbonText = resources.GetString("MetroShell1.SystemText.MaximizeRibbonText")
        Me.MetroShell1.SystemText.MinimizeRibbonText = resources.GetString("MetroShell1.SystemText.MinimizeRibbonText")
        Me.MetroShell1.SystemText.QatAddItemText = resources.GetString("MetroShell1.SystemText.QatAddItemText")
        Me.MetroShell1.SystemText.QatCustomizeMenuLabel = resources.GetString("MetroShell1.SystemText.QatCustomizeMenuLabel")
        Me.MetroShell1.SystemText.QatCustomizeText = resources.GetString("MetroShell1.SystemText.QatCustomizeText")
        Me.MetroShell1.SystemText.QatDialogAddButton = resources.GetString("MetroShell1.SystemText.QatDialogAddButton")
        Me.MetroShell1.SystemText.QatDialogCancelButton = resources.GetString("MetroShell1.SystemText.QatDialogCancelButton")
        Me.MetroShell1.SystemText.QatDialogCaption = resources.GetString("MetroShell1.SystemText.QatDialogCaption")
        Me.MetroShell1.SystemText.QatDialogCategoriesLabel = resources.GetString("MetroShell1.SystemText.QatDialogCategoriesLabel")
        Me.MetroShell1.SystemText.QatDialogOkButton = resources.GetString("MetroShell1.SystemText.QatDialogOkButton")
        Me.MetroShell1.SystemText.QatDialogPlacementCheckbox = resources.GetString("MetroShell1.SystemText.QatDialogPlacementCheckbox")
        Me.MetroShell1.SystemText.QatDialogRemoveButton = resources.GetString("MetroShell1.SystemText.QatDialogRemoveButton")
        Me.MetroShell1.SystemText.QatPlaceAboveRibbonText = resources.GetString("MetroShell1.SystemText.QatPlaceAboveRibbonText")
        Me.MetroShell1.SystemText.QatPlaceBelowRibbonText = resources.GetString("MetroShell1.SystemText.QatPlaceBelowRibbonText")
        Me.MetroShell1.SystemText.QatRemoveItemText = resources.GetString("MetroShell1.SystemText.QatRemoveItemText")
        '
        'MetroTabPanel_Home
        '
        Me.MetroTabPanel_Home.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        Me.MetroTabPanel_Home.Controls.Add(Me.CircularProgress1)
        Me.MetroTabPanel_Home.Controls.Add(Me.PanelEx1)
        resources.ApplyResources(Me.MetroTabPanel_Home, "MetroTabPanel_Home")
        Me.MetroTabPanel_Home.Name = "MetroTabPanel_Home"
        Me.HelpProvider1.SetShowHelp(Me.MetroTabPanel_Home, CType(resources.GetObject("MetroTabPanel_Home.ShowHelp"), Boolean))
        Me.MetroTabPanel_Home.Style.BackColor = System.Drawing.Color.WhiteSmoke
        Me.MetroTabPanel_Home.Style.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.MetroTabPanel_Home.Style.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.MetroTabPanel_Home.StyleMouseDown.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.MetroTabPanel_Home.StyleMouseOver.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        'CircularProgress1
        '
        Me.CircularProgress1.BackColor = System.Drawing.Color.Transparent
        Me.CircularProgress1.BackgroundStyle.BackColor = System.Drawing.Color.Transparent
        Me.CircularProgress1.BackgroundStyle.BackColor2 = System.Drawing.Color.Transparent
        Me.CircularProgress1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        resources.ApplyResources(Me.CircularProgress1, "CircularProgress1")
        Me.CircularProgress1.Name = "CircularProgress1"
        Me.CircularProgress1.ProgressBarType = DevComponents.DotNetBar.eCircularProgressType.Dot
        Me.CircularProgress1.ProgressTextVisible = True
        Me.HelpProvider1.SetShowHelp(Me.CircularProgress1, CType(resources.GetObject("CircularProgress1.ShowHelp"), Boolean))
        Me.CircularProgress1.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'PanelEx1
        '
        Me.PanelEx1.CanvasColor = System.Drawing.Color.WhiteSmoke
        Me.PanelEx1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Metro
        Me.PanelEx1.Controls.Add(Me.ButtonItem_Delete)
        Me.PanelEx1.Controls.Add(Me.ButtonItem_Hand2)
        Me.PanelEx1.Controls.Add(Me.ButtonItem_Text)
        Me.PanelEx1.Controls.Add(Me.ButtonItem_HieghLight)
        Me.PanelEx1.Controls.Add(Me.ButtonItem_Pen)
        Me.PanelEx1.Controls.Add(Me.ButtonItem_Pointer)
        Me.PanelEx1.Controls.Add(Me.ButtonItem_PageLayout)
        Me.PanelEx1.Controls.Add(Me.ButtonItem_Layout1)
        Me.PanelEx1.Controls.Add(Me.ButtonItem_FullScreen)
        Me.PanelEx1.Controls.Add(Me.ButtonItem_CommentList)
        Me.PanelEx1.Controls.Add(Me.ButtonItem_AllDelete)
        Me.PanelEx1.Controls.Add(Me.ButtonItem_NoRecieve)
        Me.PanelEx1.Controls.Add(Me.Panel_BackColor)
        Me.PanelEx1.Controls.Add(Me.Panel_LineColor)
        Me.PanelEx1.Controls.AddRange(New System.Windows.Forms.Control() {Me.ButtonItem_EditHand2, Me.ButtonItem_Paint, Me.ButtonItem_Freetext, Me.ButtonItem_Rectangle, Me.ButtonItem_Ellipse, Me.ButtonItem_ArrowLine, Me.ButtonItem_Line, Me.Panel_TextColor})
        Me.PanelEx1.DisabledBackColor = System.Drawing.Color.Empty
        resources.ApplyResources(Me.PanelEx1, "PanelEx1")
        Me.PanelEx1.Name = "PanelEx1"
        Me.HelpProvider1.SetShowHelp(Me.PanelEx1, CType(resources.GetObject("PanelEx1.ShowHelp"), Boolean))
        Me.PanelEx1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx1.Style.BackColor1.Color = System.Drawing.Color.WhiteSmoke
        Me.PanelEx1.Style.BackColor2.Color = System.Drawing.Color.WhiteSmoke
        Me.PanelEx1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx1.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx1.Style.GradientAngle = 90
        '
        'ButtonItem_Delete
        '
        Me.ButtonItem_Delete.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonItem_Delete.BackColor = System.Drawing.Color.White
        Me.ButtonItem_Delete.ColorTable = DevComponents.DotNetBar.eButtonColor.Orange
        Me.ButtonItem_Delete.FocusCuesEnabled = False
        Me.ButtonItem_Delete.Image = My.Resources.Resources.erase_26
        resources.ApplyResources(Me.ButtonItem_Delete, "ButtonItem_Delete")
        Me.ButtonItem_Delete.Name = "ButtonItem_Delete"
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_Delete, CType(resources.GetObject("ButtonItem_Delete.ShowHelp"), Boolean))
        Me.ButtonItem_Delete.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'ButtonItem_EditHand2
        '
        Me.ButtonItem_EditHand2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonItem_EditHand2.BackColor = System.Drawing.Color.White
        Me.ButtonItem_EditHand2.ColorTable = DevComponents.DotNetBar.eButtonColor.Orange
        Me.ButtonItem_EditHand2.FocusCuesEnabled = False
        Me.ButtonItem_EditHand2.Image = My.Resources.Resources.cursor_26
        resources.ApplyResources(Me.ButtonItem_EditHand2, "ButtonItem_EditHand2")
        Me.ButtonItem_EditHand2.Name = "ButtonItem_EditHand2"
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_EditHand2, CType(resources.GetObject("ButtonItem_EditHand2.ShowHelp"), Boolean))
        Me.ButtonItem_EditHand2.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'ButtonItem_Paint
        '
        Me.ButtonItem_Paint.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonItem_Paint.BackColor = System.Drawing.Color.White
        Me.ButtonItem_Paint.ColorTable = DevComponents.DotNetBar.eButtonColor.Orange
        Me.ButtonItem_Paint.FocusCuesEnabled = False
        Me.ButtonItem_Paint.Image = My.Resources.Resources.picture_26
        resources.ApplyResources(Me.ButtonItem_Paint, "ButtonItem_Paint")
        Me.ButtonItem_Paint.Name = "ButtonItem_Paint"
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_Paint, CType(resources.GetObject("ButtonItem_Paint.ShowHelp"), Boolean))
        Me.ButtonItem_Paint.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'ButtonItem_Hand2
        '
        Me.ButtonItem_Hand2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonItem_Hand2.BackColor = System.Drawing.Color.White
        Me.ButtonItem_Hand2.ColorTable = DevComponents.DotNetBar.eButtonColor.Orange
        Me.ButtonItem_Hand2.FocusCuesEnabled = False
        Me.ButtonItem_Hand2.Image = My.Resources.Resources.whole_hand_26
        resources.ApplyResources(Me.ButtonItem_Hand2, "ButtonItem_Hand2")
        Me.ButtonItem_Hand2.Name = "ButtonItem_Hand2"
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_Hand2, CType(resources.GetObject("ButtonItem_Hand2.ShowHelp"), Boolean))
        Me.ButtonItem_Hand2.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'ButtonItem_Freetext
        '
        Me.ButtonItem_Freetext.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonItem_Freetext.BackColor = System.Drawing.Color.White
        Me.ButtonItem_Freetext.ColorTable = DevComponents.DotNetBar.eButtonColor.Orange
        Me.ButtonItem_Freetext.FocusCuesEnabled = False
        Me.ButtonItem_Freetext.Image = My.Resources.Resources.text_26
        resources.ApplyResources(Me.ButtonItem_Freetext, "ButtonItem_Freetext")
        Me.ButtonItem_Freetext.Name = "ButtonItem_Freetext"
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_Freetext, CType(resources.GetObject("ButtonItem_Freetext.ShowHelp"), Boolean))
        Me.ButtonItem_Freetext.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'ButtonItem_Rectangle
        '
        Me.ButtonItem_Rectangle.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonItem_Rectangle.BackColor = System.Drawing.Color.White
        Me.ButtonItem_Rectangle.ColorTable = DevComponents.DotNetBar.eButtonColor.Orange
        Me.ButtonItem_Rectangle.FocusCuesEnabled = False
        Me.ButtonItem_Rectangle.Image = My.Resources.Resources.rectangle_stroked_26
        resources.ApplyResources(Me.ButtonItem_Rectangle, "ButtonItem_Rectangle")
        Me.ButtonItem_Rectangle.Name = "ButtonItem_Rectangle"
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_Rectangle, CType(resources.GetObject("ButtonItem_Rectangle.ShowHelp"), Boolean))
        Me.ButtonItem_Rectangle.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'ButtonItem_Text
        '
        Me.ButtonItem_Text.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonItem_Text.BackColor = System.Drawing.Color.White
        Me.ButtonItem_Text.ColorTable = DevComponents.DotNetBar.eButtonColor.Orange
        Me.ButtonItem_Text.FocusCuesEnabled = False
        Me.ButtonItem_Text.Image = My.Resources.Resources.comments_26
        resources.ApplyResources(Me.ButtonItem_Text, "ButtonItem_Text")
        Me.ButtonItem_Text.Name = "ButtonItem_Text"
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_Text, CType(resources.GetObject("ButtonItem_Text.ShowHelp"), Boolean))
        Me.ButtonItem_Text.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'ButtonItem_Ellipse
        '
        Me.ButtonItem_Ellipse.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonItem_Ellipse.BackColor = System.Drawing.Color.White
        Me.ButtonItem_Ellipse.ColorTable = DevComponents.DotNetBar.eButtonColor.Orange
        Me.ButtonItem_Ellipse.FocusCuesEnabled = False
        Me.ButtonItem_Ellipse.Image = My.Resources.Resources.ellipse_stroked_26
        resources.ApplyResources(Me.ButtonItem_Ellipse, "ButtonItem_Ellipse")
        Me.ButtonItem_Ellipse.Name = "ButtonItem_Ellipse"
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_Ellipse, CType(resources.GetObject("ButtonItem_Ellipse.ShowHelp"), Boolean))
        Me.ButtonItem_Ellipse.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'ButtonItem_HieghLight
        '
        Me.ButtonItem_HieghLight.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonItem_HieghLight.BackColor = System.Drawing.Color.White
        Me.ButtonItem_HieghLight.ColorTable = DevComponents.DotNetBar.eButtonColor.Orange
        Me.ButtonItem_HieghLight.FocusCuesEnabled = False
        Me.ButtonItem_HieghLight.Image = My.Resources.Resources.rectangle_26
        resources.ApplyResources(Me.ButtonItem_HieghLight, "ButtonItem_HieghLight")
        Me.ButtonItem_HieghLight.Name = "ButtonItem_HieghLight"
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_HieghLight, CType(resources.GetObject("ButtonItem_HieghLight.ShowHelp"), Boolean))
        Me.ButtonItem_HieghLight.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'ButtonItem_Pen
        '
        Me.ButtonItem_Pen.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonItem_Pen.BackColor = System.Drawing.Color.White
        Me.ButtonItem_Pen.ColorTable = DevComponents.DotNetBar.eButtonColor.Orange
        Me.ButtonItem_Pen.FocusCuesEnabled = False
        Me.ButtonItem_Pen.Image = My.Resources.Resources.pencil_26
        resources.ApplyResources(Me.ButtonItem_Pen, "ButtonItem_Pen")
        Me.ButtonItem_Pen.Name = "ButtonItem_Pen"
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_Pen, CType(resources.GetObject("ButtonItem_Pen.ShowHelp"), Boolean))
        Me.ButtonItem_Pen.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'ButtonItem_ArrowLine
        '
        Me.ButtonItem_ArrowLine.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonItem_ArrowLine.BackColor = System.Drawing.Color.White
        Me.ButtonItem_ArrowLine.ColorTable = DevComponents.DotNetBar.eButtonColor.Orange
        Me.ButtonItem_ArrowLine.FocusCuesEnabled = False
        Me.ButtonItem_ArrowLine.Image = My.Resources.Resources.arrowline_26
        resources.ApplyResources(Me.ButtonItem_ArrowLine, "ButtonItem_ArrowLine")
        Me.ButtonItem_ArrowLine.Name = "ButtonItem_ArrowLine"
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_ArrowLine, CType(resources.GetObject("ButtonItem_ArrowLine.ShowHelp"), Boolean))
        Me.ButtonItem_ArrowLine.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'ButtonItem_Line
        '
        Me.ButtonItem_Line.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonItem_Line.BackColor = System.Drawing.Color.White
        Me.ButtonItem_Line.ColorTable = DevComponents.DotNetBar.eButtonColor.Orange
        Me.ButtonItem_Line.FocusCuesEnabled = False
        Me.ButtonItem_Line.Image = My.Resources.Resources.line_26
        resources.ApplyResources(Me.ButtonItem_Line, "ButtonItem_Line")
        Me.ButtonItem_Line.Name = "ButtonItem_Line"
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_Line, CType(resources.GetObject("ButtonItem_Line.ShowHelp"), Boolean))
        Me.ButtonItem_Line.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'MetroTabPanel_View
        '
        Me.MetroTabPanel_View.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        Me.MetroTabPanel_View.Controls.AddRange(New System.Windows.Forms.Control() {Me.ButtonItem_NewWhitePage, Me.ButtonItem_NewSharePage, Me.ButtonItem_Layout2, Me.ButtonItem_Bookmark})
        resources.ApplyResources(Me.MetroTabPanel_View, "MetroTabPanel_View")
        Me.MetroTabPanel_View.Name = "MetroTabPanel_View"
        Me.HelpProvider1.SetShowHelp(Me.MetroTabPanel_View, CType(resources.GetObject("MetroTabPanel_View.ShowHelp"), Boolean))
        Me.MetroTabPanel_View.Style.BackColor = System.Drawing.Color.WhiteSmoke
        Me.MetroTabPanel_View.Style.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.MetroTabPanel_View.Style.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.MetroTabPanel_View.StyleMouseDown.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.MetroTabPanel_View.StyleMouseOver.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        'ButtonItem_PageLayout
        '
        Me.ButtonItem_PageLayout.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        resources.ApplyResources(Me.ButtonItem_PageLayout, "ButtonItem_PageLayout")
        Me.ButtonItem_PageLayout.Image = My.Resources.Resources.pageheight_26
        Me.ButtonItem_PageLayout.Name = "ButtonItem_PageLayout"
        Me.ButtonItem_PageLayout.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_PageLayout, CType(resources.GetObject("ButtonItem_PageLayout.ShowHelp"), Boolean))
        Me.ButtonItem_PageLayout.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        Me.ButtonItem_PageLayout.ColorTable = DevComponents.DotNetBar.eButtonColor.Orange
        Me.ButtonItem_PageLayout.BackColor = System.Drawing.Color.White
        '
        'ButtonItem_CommentList
        '
        Me.ButtonItem_CommentList.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        resources.ApplyResources(Me.ButtonItem_CommentList, "ButtonItem_CommentList")
        Me.ButtonItem_CommentList.Name = "ButtonItem_CommentList"
        Me.ButtonItem_CommentList.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_CommentList, CType(resources.GetObject("ButtonItem_CommentList.ShowHelp"), Boolean))
        Me.ButtonItem_CommentList.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        Me.ButtonItem_CommentList.Image = My.Resources.Resources.bookmark_26
        Me.ButtonItem_CommentList.ColorTable = DevComponents.DotNetBar.eButtonColor.Orange
        Me.ButtonItem_CommentList.BackColor = System.Drawing.Color.White
        '
        'ButtonItem_NewSharePage
        '
        Me.ButtonItem_NewSharePage.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonItem_NewSharePage.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        resources.ApplyResources(Me.ButtonItem_NewSharePage, "ButtonItem_NewSharePage")
        Me.ButtonItem_NewSharePage.Image = My.Resources.Resources.pageshare_26
        Me.ButtonItem_NewSharePage.Name = "ButtonItem_NewSharePage"
        Me.ButtonItem_NewSharePage.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_NewSharePage, CType(resources.GetObject("ButtonItem_NewSharePage.ShowHelp"), Boolean))
        Me.ButtonItem_NewSharePage.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'ButtonItem_NewWhitePage
        '
        Me.ButtonItem_NewWhitePage.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonItem_NewWhitePage.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        resources.ApplyResources(Me.ButtonItem_NewWhitePage, "ButtonItem_NewWhitePage")
        Me.ButtonItem_NewWhitePage.Image = My.Resources.Resources.pagenew_26
        Me.ButtonItem_NewWhitePage.Name = "ButtonItem_NewWhitePage"
        Me.ButtonItem_NewWhitePage.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_NewWhitePage, CType(resources.GetObject("ButtonItem_NewWhitePage.ShowHelp"), Boolean))
        Me.ButtonItem_NewWhitePage.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'SliderItem_Zoom
        '
        resources.ApplyResources(Me.SliderItem_Zoom, "SliderItem_Zoom")
        Me.SliderItem_Zoom.Maximum = 300
        Me.SliderItem_Zoom.Name = "SliderItem_Zoom"
        Me.SliderItem_Zoom.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        Me.SliderItem_Zoom.Value = 100
        Me.SliderItem_Zoom.LabelWidth = 60
        '
        'ButtonItem_Layout1
        '
        Me.ButtonItem_Layout1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        resources.ApplyResources(Me.ButtonItem_Layout1, "ButtonItem_Layout1")
        Me.ButtonItem_Layout1.Image = My.Resources.Resources.pagewidth_26
        Me.ButtonItem_Layout1.Name = "ButtonItem_Layout1"
        Me.ButtonItem_Layout1.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_Layout1, CType(resources.GetObject("ButtonItem_Layout1.ShowHelp"), Boolean))
        Me.ButtonItem_Layout1.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        Me.ButtonItem_Layout1.ColorTable = DevComponents.DotNetBar.eButtonColor.Orange
        Me.ButtonItem_Layout1.BackColor = System.Drawing.Color.White
        '
        'ButtonItem_Layout2
        '
        Me.ButtonItem_Layout2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonItem_Layout2.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        resources.ApplyResources(Me.ButtonItem_Layout2, "ButtonItem_Layout2")
        Me.ButtonItem_Layout2.Image = My.Resources.Resources.page2_26
        Me.ButtonItem_Layout2.Name = "ButtonItem_Layout2"
        Me.ButtonItem_Layout2.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_Layout2, CType(resources.GetObject("ButtonItem_Layout2.ShowHelp"), Boolean))
        Me.ButtonItem_Layout2.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'ButtonItem_Bookmark
        '
        Me.ButtonItem_Bookmark.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonItem_Bookmark.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        resources.ApplyResources(Me.ButtonItem_Bookmark, "ButtonItem_Bookmark")
        Me.ButtonItem_Bookmark.Image = My.Resources.Resources.bookmark_26
        Me.ButtonItem_Bookmark.Name = "ButtonItem_Bookmark"
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_Bookmark, CType(resources.GetObject("ButtonItem_Bookmark.ShowHelp"), Boolean))
        Me.ButtonItem_Bookmark.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        Me.ButtonItem_Bookmark.SymbolSize = 16.0!
        '
        'ButtonItem_FullScreen
        '
        Me.ButtonItem_FullScreen.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        resources.ApplyResources(Me.ButtonItem_FullScreen, "ButtonItem_FullScreen")
        Me.ButtonItem_FullScreen.Image = My.Resources.Resources.fullscreen
        Me.ButtonItem_FullScreen.Name = "ButtonItem_FullScreen"
        Me.ButtonItem_FullScreen.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_FullScreen, CType(resources.GetObject("ButtonItem_FullScreen.ShowHelp"), Boolean))
        Me.ButtonItem_FullScreen.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        Me.ButtonItem_FullScreen.ColorTable = DevComponents.DotNetBar.eButtonColor.Orange
        Me.ButtonItem_FullScreen.BackColor = System.Drawing.Color.White
        '
        'MetroTabPanel_Tool
        '
        Me.MetroTabPanel_Tool.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        Me.MetroTabPanel_Tool.Controls.Add(Me.PanelEx2)
        Me.MetroTabPanel_Tool.Controls.Add(Me.SwitchButton_Repeate)
        Me.MetroTabPanel_Tool.Controls.Add(Me.LabelX_Repeate)
        resources.ApplyResources(Me.MetroTabPanel_Tool, "MetroTabPanel_Tool")
        Me.MetroTabPanel_Tool.Name = "MetroTabPanel_Tool"
        Me.HelpProvider1.SetShowHelp(Me.MetroTabPanel_Tool, CType(resources.GetObject("MetroTabPanel_Tool.ShowHelp"), Boolean))
        Me.MetroTabPanel_Tool.Style.BackColor = System.Drawing.Color.WhiteSmoke
        Me.MetroTabPanel_Tool.Style.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.MetroTabPanel_Tool.Style.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.MetroTabPanel_Tool.StyleMouseDown.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.MetroTabPanel_Tool.StyleMouseOver.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        'PanelEx2
        '
        Me.PanelEx2.CanvasColor = System.Drawing.Color.WhiteSmoke
        Me.PanelEx2.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Metro
        Me.PanelEx2.Controls.Add(Me.ButtonItem_Hand)
        Me.PanelEx2.Controls.AddRange(New System.Windows.Forms.Control() {Me.ButtonItem_EditHand, Me.ButtonItem_SelectText, Me.ButtonItem_Brush, Me.ButtonItem_Stamp, Me.ButtonItem_Stamp_List, Me.ButtonItem_PaintTool})
        Me.PanelEx2.DisabledBackColor = System.Drawing.Color.Empty
        resources.ApplyResources(Me.PanelEx2, "PanelEx2")
        Me.PanelEx2.Name = "PanelEx2"
        Me.HelpProvider1.SetShowHelp(Me.PanelEx2, CType(resources.GetObject("PanelEx2.ShowHelp"), Boolean))
        Me.PanelEx2.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx2.Style.BackColor1.Color = System.Drawing.Color.WhiteSmoke
        Me.PanelEx2.Style.BackColor2.Color = System.Drawing.Color.WhiteSmoke
        Me.PanelEx2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx2.Style.BorderColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.PanelEx2.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx2.Style.GradientAngle = 90
        '
        'ButtonItem_SelectText
        '
        Me.ButtonItem_SelectText.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonItem_SelectText.BackColor = System.Drawing.Color.White
        Me.ButtonItem_SelectText.ColorTable = DevComponents.DotNetBar.eButtonColor.Orange
        Me.ButtonItem_SelectText.FocusCuesEnabled = False
        Me.ButtonItem_SelectText.Image = My.Resources.Resources.textselect
        resources.ApplyResources(Me.ButtonItem_SelectText, "ButtonItem_SelectText")
        Me.ButtonItem_SelectText.Name = "ButtonItem_SelectText"
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_SelectText, CType(resources.GetObject("ButtonItem_SelectText.ShowHelp"), Boolean))
        Me.ButtonItem_SelectText.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'Panel_TextColor
        '
        Me.Panel_TextColor.CanvasColor = System.Drawing.SystemColors.Control
        Me.Panel_TextColor.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        Me.Panel_TextColor.DisabledBackColor = System.Drawing.Color.Empty
        resources.ApplyResources(Me.Panel_TextColor, "Panel_TextColor")
        Me.Panel_TextColor.Name = "Panel_TextColor"
        Me.HelpProvider1.SetShowHelp(Me.Panel_TextColor, CType(resources.GetObject("Panel_TextColor.ShowHelp"), Boolean))
        Me.Panel_TextColor.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.Panel_TextColor.Style.BackColor1.Color = System.Drawing.Color.Black
        Me.Panel_TextColor.Style.BackColor2.Color = System.Drawing.Color.Black
        Me.Panel_TextColor.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.Panel_TextColor.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.Panel_TextColor.Style.GradientAngle = 90
        '
        'Panel_LineColor
        '
        Me.Panel_LineColor.CanvasColor = System.Drawing.SystemColors.Control
        Me.Panel_LineColor.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        Me.Panel_LineColor.DisabledBackColor = System.Drawing.Color.Empty
        resources.ApplyResources(Me.Panel_LineColor, "Panel_LineColor")
        Me.Panel_LineColor.Name = "Panel_LineColor"
        Me.HelpProvider1.SetShowHelp(Me.Panel_LineColor, CType(resources.GetObject("Panel_LineColor.ShowHelp"), Boolean))
        Me.Panel_LineColor.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.Panel_LineColor.Style.BackColor1.Color = System.Drawing.Color.Red
        Me.Panel_LineColor.Style.BackColor2.Color = System.Drawing.Color.Red
        Me.Panel_LineColor.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.Panel_LineColor.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.Panel_LineColor.Style.GradientAngle = 90
        '
        'Panel_BackColor
        '
        Me.Panel_BackColor.CanvasColor = System.Drawing.SystemColors.Control
        Me.Panel_BackColor.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        Me.Panel_BackColor.DisabledBackColor = System.Drawing.Color.Empty
        resources.ApplyResources(Me.Panel_BackColor, "Panel_BackColor")
        Me.Panel_BackColor.Name = "Panel_BackColor"
        Me.HelpProvider1.SetShowHelp(Me.Panel_BackColor, CType(resources.GetObject("Panel_BackColor.ShowHelp"), Boolean))
        Me.Panel_BackColor.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.Panel_BackColor.Style.BackColor1.Color = System.Drawing.Color.Yellow
        Me.Panel_BackColor.Style.BackColor2.Color = System.Drawing.Color.Yellow
        Me.Panel_BackColor.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.Panel_BackColor.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.Panel_BackColor.Style.GradientAngle = 90
        '
        'ButtonItem_EditHand
        '
        Me.ButtonItem_EditHand.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonItem_EditHand.BackColor = System.Drawing.Color.White
        Me.ButtonItem_EditHand.ColorTable = DevComponents.DotNetBar.eButtonColor.Orange
        Me.ButtonItem_EditHand.FocusCuesEnabled = False
        Me.ButtonItem_EditHand.Image = My.Resources.Resources.cursor_26
        resources.ApplyResources(Me.ButtonItem_EditHand, "ButtonItem_EditHand")
        Me.ButtonItem_EditHand.Name = "ButtonItem_EditHand"
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_EditHand, CType(resources.GetObject("ButtonItem_EditHand.ShowHelp"), Boolean))
        Me.ButtonItem_EditHand.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'ButtonItem_AllDelete
        '
        Me.ButtonItem_AllDelete.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonItem_AllDelete.BackColor = System.Drawing.Color.White
        Me.ButtonItem_AllDelete.ColorTable = DevComponents.DotNetBar.eButtonColor.Orange
        Me.ButtonItem_AllDelete.FocusCuesEnabled = False
        Me.ButtonItem_AllDelete.Image = My.Resources.Resources.delete_26
        resources.ApplyResources(Me.ButtonItem_AllDelete, "ButtonItem_AllDelete")
        Me.ButtonItem_AllDelete.Name = "ButtonItem_AllDelete"
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_AllDelete, CType(resources.GetObject("ButtonItem_AllDelete.ShowHelp"), Boolean))
        Me.ButtonItem_AllDelete.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'ButtonItem_Hand
        '
        Me.ButtonItem_Hand.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonItem_Hand.BackColor = System.Drawing.Color.White
        Me.ButtonItem_Hand.ColorTable = DevComponents.DotNetBar.eButtonColor.Orange
        Me.ButtonItem_Hand.FocusCuesEnabled = False
        Me.ButtonItem_Hand.Image = My.Resources.Resources.whole_hand_26
        resources.ApplyResources(Me.ButtonItem_Hand, "ButtonItem_Hand")
        Me.ButtonItem_Hand.Name = "ButtonItem_Hand"
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_Hand, CType(resources.GetObject("ButtonItem_Hand.ShowHelp"), Boolean))
        Me.ButtonItem_Hand.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'ButtonItem_Pointer
        '
        Me.ButtonItem_Pointer.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonItem_Pointer.BackColor = System.Drawing.Color.White
        Me.ButtonItem_Pointer.ColorTable = DevComponents.DotNetBar.eButtonColor.Orange
        Me.ButtonItem_Pointer.FocusCuesEnabled = False
        Me.ButtonItem_Pointer.Image = My.Resources.Resources.Pointer_26
        resources.ApplyResources(Me.ButtonItem_Pointer, "ButtonItem_Pointer")
        Me.ButtonItem_Pointer.Name = "ButtonItem_Pointer"
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_Pointer, CType(resources.GetObject("ButtonItem_Pointer.ShowHelp"), Boolean))
        Me.ButtonItem_Pointer.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'ButtonItem_Brush
        '
        Me.ButtonItem_Brush.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonItem_Brush.BackColor = System.Drawing.Color.White
        Me.ButtonItem_Brush.ColorTable = DevComponents.DotNetBar.eButtonColor.Orange
        Me.ButtonItem_Brush.FocusCuesEnabled = False
        Me.ButtonItem_Brush.Image = My.Resources.Resources.chisel_tip_marker_26
        resources.ApplyResources(Me.ButtonItem_Brush, "ButtonItem_Brush")
        Me.ButtonItem_Brush.Name = "ButtonItem_Brush"
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_Brush, CType(resources.GetObject("ButtonItem_Brush.ShowHelp"), Boolean))
        Me.ButtonItem_Brush.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'ButtonItem_Stamp_List
        '
        Me.ButtonItem_Stamp_List.DisplayMember = "Text"
        Me.ButtonItem_Stamp_List.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ButtonItem_Stamp_List.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ButtonItem_Stamp_List, "ButtonItem_Stamp_List")
        Me.ButtonItem_Stamp_List.ForeColor = System.Drawing.Color.Black
        Me.ButtonItem_Stamp_List.FormattingEnabled = True
        Me.ButtonItem_Stamp_List.Items.AddRange(New Object() {Me.ComboItem_Stamp1, Me.ComboItem_Stamp2, Me.ComboItem_Stamp3})
        Me.ButtonItem_Stamp_List.Name = "ButtonItem_Stamp_List"
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_Stamp_List, CType(resources.GetObject("ButtonItem_Stamp_List.ShowHelp"), Boolean))
        Me.ButtonItem_Stamp_List.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'ComboItem_Stamp1
        '
        Me.ComboItem_Stamp1.FontSize = 12.0!
        Me.ComboItem_Stamp1.Image = My.Resources.Resources.custom_stamp1_sz
        '
        'ComboItem_Stamp2
        '
        Me.ComboItem_Stamp2.FontSize = 12.0!
        Me.ComboItem_Stamp2.Image = My.Resources.Resources.custom_stamp2_sz
        '
        'ComboItem_Stamp3
        '
        Me.ComboItem_Stamp3.FontSize = 12.0!
        Me.ComboItem_Stamp3.Image = My.Resources.Resources.custom_stamp3_sz
        '
        'ButtonItem_PaintTool
        '
        Me.ButtonItem_PaintTool.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonItem_PaintTool.BackColor = System.Drawing.Color.White
        Me.ButtonItem_PaintTool.ColorTable = DevComponents.DotNetBar.eButtonColor.Orange
        Me.ButtonItem_PaintTool.FocusCuesEnabled = False
        Me.ButtonItem_PaintTool.Image = My.Resources.Resources.paint_palette_26
        resources.ApplyResources(Me.ButtonItem_PaintTool, "ButtonItem_PaintTool")
        Me.ButtonItem_PaintTool.Name = "ButtonItem_PaintTool"
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_PaintTool, CType(resources.GetObject("ButtonItem_PaintTool.ShowHelp"), Boolean))
        Me.ButtonItem_PaintTool.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'ButtonItem_Stamp
        '
        Me.ButtonItem_Stamp.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonItem_Stamp.BackColor = System.Drawing.Color.White
        Me.ButtonItem_Stamp.ColorTable = DevComponents.DotNetBar.eButtonColor.Orange
        Me.ButtonItem_Stamp.FocusCuesEnabled = False
        Me.ButtonItem_Stamp.Image = My.Resources.Resources.stamp_26
        resources.ApplyResources(Me.ButtonItem_Stamp, "ButtonItem_Stamp")
        Me.ButtonItem_Stamp.Name = "ButtonItem_Stamp"
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_Stamp, CType(resources.GetObject("ButtonItem_Stamp.ShowHelp"), Boolean))
        Me.ButtonItem_Stamp.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'SwitchButton_Repeate
        '
        Me.SwitchButton_Repeate.BackColor = System.Drawing.Color.White
        Me.SwitchButton_Repeate.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.SwitchButton_Repeate.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.SwitchButton_Repeate, "SwitchButton_Repeate")
        Me.SwitchButton_Repeate.Name = "SwitchButton_Repeate"
        Me.HelpProvider1.SetShowHelp(Me.SwitchButton_Repeate, CType(resources.GetObject("SwitchButton_Repeate.ShowHelp"), Boolean))
        Me.SwitchButton_Repeate.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        Me.SwitchButton_Repeate.SwitchBackColor = System.Drawing.Color.Transparent
        '
        'LabelX_Repeate
        '
        resources.ApplyResources(Me.LabelX_Repeate, "LabelX_Repeate")
        Me.LabelX_Repeate.BackColor = System.Drawing.Color.Transparent
        Me.LabelX_Repeate.ForeColor = System.Drawing.Color.Black
        Me.LabelX_Repeate.Name = "LabelX_Repeate"
        Me.HelpProvider1.SetShowHelp(Me.LabelX_Repeate, CType(resources.GetObject("LabelX_Repeate.ShowHelp"), Boolean))
        '
        'MetroTabPanel1
        '
        Me.MetroTabPanel1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        Me.MetroTabPanel1.Controls.Add(Me.TextBoxItem_Text)
        Me.MetroTabPanel1.Controls.Add(Me.ComboBoxItem_Paint_FontSize)
        Me.MetroTabPanel1.Controls.Add(Me.ComboBoxItem_Paint_Font)
        Me.MetroTabPanel1.Controls.Add(Me.ButtonItem_Paint_Close)
        Me.MetroTabPanel1.Controls.Add(Me.ButtonItem_Paint_Pen)
        Me.MetroTabPanel1.Controls.Add(Me.ButtonItem_Paint_TabPen)
        Me.MetroTabPanel1.Controls.Add(Me.ButtonItem_Paint_Text)
        resources.ApplyResources(Me.MetroTabPanel1, "MetroTabPanel1")
        Me.MetroTabPanel1.Name = "MetroTabPanel1"
        Me.HelpProvider1.SetShowHelp(Me.MetroTabPanel1, CType(resources.GetObject("MetroTabPanel1.ShowHelp"), Boolean))
        Me.MetroTabPanel1.Style.BackColor = System.Drawing.Color.WhiteSmoke
        Me.MetroTabPanel1.Style.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.MetroTabPanel1.Style.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.MetroTabPanel1.StyleMouseDown.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.MetroTabPanel1.StyleMouseOver.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        'TextBoxItem_Text
        '
        Me.TextBoxItem_Text.BackColor = System.Drawing.Color.White
        Me.TextBoxItem_Text.Border.Class = "TextBoxBorder"
        Me.TextBoxItem_Text.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxItem_Text.DisabledBackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.TextBoxItem_Text, "TextBoxItem_Text")
        Me.TextBoxItem_Text.ForeColor = System.Drawing.Color.Black
        Me.TextBoxItem_Text.Name = "TextBoxItem_Text"
        Me.TextBoxItem_Text.PreventEnterBeep = True
        Me.HelpProvider1.SetShowHelp(Me.TextBoxItem_Text, CType(resources.GetObject("TextBoxItem_Text.ShowHelp"), Boolean))
        '
        'ComboBoxItem_Paint_FontSize
        '
        Me.ComboBoxItem_Paint_FontSize.DisplayMember = "Text"
        Me.ComboBoxItem_Paint_FontSize.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        resources.ApplyResources(Me.ComboBoxItem_Paint_FontSize, "ComboBoxItem_Paint_FontSize")
        Me.ComboBoxItem_Paint_FontSize.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxItem_Paint_FontSize.FormattingEnabled = True
        Me.ComboBoxItem_Paint_FontSize.Name = "ComboBoxItem_Paint_FontSize"
        Me.HelpProvider1.SetShowHelp(Me.ComboBoxItem_Paint_FontSize, CType(resources.GetObject("ComboBoxItem_Paint_FontSize.ShowHelp"), Boolean))
        Me.ComboBoxItem_Paint_FontSize.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'ComboBoxItem_Paint_Font
        '
        Me.ComboBoxItem_Paint_Font.DisplayMember = "Text"
        Me.ComboBoxItem_Paint_Font.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        resources.ApplyResources(Me.ComboBoxItem_Paint_Font, "ComboBoxItem_Paint_Font")
        Me.ComboBoxItem_Paint_Font.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxItem_Paint_Font.FormattingEnabled = True
        Me.ComboBoxItem_Paint_Font.Items.AddRange(New Object() {Me.ComboItem1})
        Me.ComboBoxItem_Paint_Font.Name = "ComboBoxItem_Paint_Font"
        Me.HelpProvider1.SetShowHelp(Me.ComboBoxItem_Paint_Font, CType(resources.GetObject("ComboBoxItem_Paint_Font.ShowHelp"), Boolean))
        Me.ComboBoxItem_Paint_Font.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'ComboItem1
        '
        resources.ApplyResources(Me.ComboItem1, "ComboItem1")
        '
        'ButtonItem_Paint_Close
        '
        Me.ButtonItem_Paint_Close.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonItem_Paint_Close.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ButtonItem_Paint_Close.FocusCuesEnabled = False
        resources.ApplyResources(Me.ButtonItem_Paint_Close, "ButtonItem_Paint_Close")
        Me.ButtonItem_Paint_Close.Image = My.Resources.Resources.close_paint_26
        Me.ButtonItem_Paint_Close.Name = "ButtonItem_Paint_Close"
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_Paint_Close, CType(resources.GetObject("ButtonItem_Paint_Close.ShowHelp"), Boolean))
        Me.ButtonItem_Paint_Close.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'ButtonItem_Paint_Pen
        '
        Me.ButtonItem_Paint_Pen.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonItem_Paint_Pen.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ButtonItem_Paint_Pen.FocusCuesEnabled = False
        resources.ApplyResources(Me.ButtonItem_Paint_Pen, "ButtonItem_Paint_Pen")
        Me.ButtonItem_Paint_Pen.Image = My.Resources.Resources.mouse_26
        Me.ButtonItem_Paint_Pen.Name = "ButtonItem_Paint_Pen"
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_Paint_Pen, CType(resources.GetObject("ButtonItem_Paint_Pen.ShowHelp"), Boolean))
        Me.ButtonItem_Paint_Pen.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        Me.ButtonItem_Paint_Pen.SubItemsExpandWidth = 14
        '
        'ButtonItem_Paint_TabPen
        '
        Me.ButtonItem_Paint_TabPen.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonItem_Paint_TabPen.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ButtonItem_Paint_TabPen.FocusCuesEnabled = False
        resources.ApplyResources(Me.ButtonItem_Paint_TabPen, "ButtonItem_Paint_TabPen")
        Me.ButtonItem_Paint_TabPen.Image = My.Resources.Resources.pentab_26
        Me.ButtonItem_Paint_TabPen.Name = "ButtonItem_Paint_TabPen"
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_Paint_TabPen, CType(resources.GetObject("ButtonItem_Paint_TabPen.ShowHelp"), Boolean))
        Me.ButtonItem_Paint_TabPen.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        Me.ButtonItem_Paint_TabPen.SubItemsExpandWidth = 14
        '
        'ButtonItem_Paint_Text
        '
        Me.ButtonItem_Paint_Text.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonItem_Paint_Text.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ButtonItem_Paint_Text.FocusCuesEnabled = False
        resources.ApplyResources(Me.ButtonItem_Paint_Text, "ButtonItem_Paint_Text")
        Me.ButtonItem_Paint_Text.Image = My.Resources.Resources.text_paint_26
        Me.ButtonItem_Paint_Text.Name = "ButtonItem_Paint_Text"
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_Paint_Text, CType(resources.GetObject("ButtonItem_Paint_Text.ShowHelp"), Boolean))
        Me.ButtonItem_Paint_Text.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        Me.ButtonItem_Paint_Text.SubItemsExpandWidth = 14
        '
        'MetroTabPanel_Meeting
        '
        Me.MetroTabPanel_Meeting.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        Me.MetroTabPanel_Meeting.Controls.AddRange(New System.Windows.Forms.Control() {Me.ButtonItem_Minutes, Me.ButtonItem_AddDoc, Me.ButtonItem_UserList, Me.ButtonItem_QuizeWiz, Me.ButtonItem_QuizeWiz2, Me.ButtonItem_QuizeGraph, Me.ButtonItem_OABoard, Me.LabelX_Group, Me.TextBox_Group})
        resources.ApplyResources(Me.MetroTabPanel_Meeting, "MetroTabPanel_Meeting")
        Me.MetroTabPanel_Meeting.Name = "MetroTabPanel_Meeting"
        Me.HelpProvider1.SetShowHelp(Me.MetroTabPanel_Meeting, CType(resources.GetObject("MetroTabPanel_Meeting.ShowHelp"), Boolean))
        Me.MetroTabPanel_Meeting.Style.BackColor = System.Drawing.Color.WhiteSmoke
        Me.MetroTabPanel_Meeting.Style.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.MetroTabPanel_Meeting.Style.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.MetroTabPanel_Meeting.StyleMouseDown.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.MetroTabPanel_Meeting.StyleMouseOver.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        'ButtonItem_Minutes
        '
        Me.ButtonItem_Minutes.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonItem_Minutes.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        resources.ApplyResources(Me.ButtonItem_Minutes, "ButtonItem_Minutes")
        Me.ButtonItem_Minutes.Image = My.Resources.Resources.minutes_26
        Me.ButtonItem_Minutes.Name = "ButtonItem_Minutes"
        Me.ButtonItem_Minutes.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_Minutes, CType(resources.GetObject("ButtonItem_Minutes.ShowHelp"), Boolean))
        Me.ButtonItem_Minutes.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        Me.ButtonItem_Minutes.Tag = "0"
        '
        'ButtonItem_AddDoc
        '
        Me.ButtonItem_AddDoc.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonItem_AddDoc.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        resources.ApplyResources(Me.ButtonItem_AddDoc, "ButtonItem_AddDoc")
        Me.ButtonItem_AddDoc.Image = My.Resources.Resources.adddoc_26
        Me.ButtonItem_AddDoc.Name = "ButtonItem_AddDoc"
        Me.ButtonItem_AddDoc.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_AddDoc, CType(resources.GetObject("ButtonItem_AddDoc.ShowHelp"), Boolean))
        Me.ButtonItem_AddDoc.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        Me.ButtonItem_AddDoc.Tag = "0"
        '
        'ButtonItem_QuizeWiz2
        '
        Me.ButtonItem_QuizeWiz2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonItem_QuizeWiz2.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        resources.ApplyResources(Me.ButtonItem_QuizeWiz2, "ButtonItem_QuizeWiz2")
        Me.ButtonItem_QuizeWiz2.Image = My.Resources.Resources.vote_26
        Me.ButtonItem_QuizeWiz2.Name = "ButtonItem_QuizeWiz2"
        Me.ButtonItem_QuizeWiz2.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_QuizeWiz2, CType(resources.GetObject("ButtonItem_QuizeWiz2.ShowHelp"), Boolean))
        Me.ButtonItem_QuizeWiz2.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'ButtonItem_UserList
        '
        Me.ButtonItem_UserList.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonItem_UserList.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        resources.ApplyResources(Me.ButtonItem_UserList, "ButtonItem_UserList")
        Me.ButtonItem_UserList.Image = My.Resources.Resources.guest_26
        Me.ButtonItem_UserList.Name = "ButtonItem_UserList"
        Me.ButtonItem_UserList.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_UserList, CType(resources.GetObject("ButtonItem_UserList.ShowHelp"), Boolean))
        Me.ButtonItem_UserList.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        Me.ButtonItem_UserList.Tag = "0"
        '
        'LabelX_Group
        '
        Me.LabelX_Group.BackColor = System.Drawing.Color.Transparent
        Me.LabelX_Group.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        resources.ApplyResources(Me.LabelX_Group, "LabelX_Group")
        Me.LabelX_Group.ForeColor = System.Drawing.Color.Black
        Me.LabelX_Group.Name = "LabelX_Group"
        Me.HelpProvider1.SetShowHelp(Me.LabelX_Group, CType(resources.GetObject("LabelX_Group.ShowHelp"), Boolean))
        Me.LabelX_Group.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'TextBox_Group
        '
        Me.TextBox_Group.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.TextBox_Group, "TextBox_Group")
        Me.TextBox_Group.ForeColor = System.Drawing.Color.Black
        Me.TextBox_Group.Name = "TextBox_Group"
        Me.HelpProvider1.SetShowHelp(Me.TextBox_Group, CType(resources.GetObject("TextBox_Group.ShowHelp"), Boolean))
        '
        'ButtonItem_OABoard
        '
        Me.ButtonItem_OABoard.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonItem_OABoard.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        resources.ApplyResources(Me.ButtonItem_OABoard, "ButtonItem_OABoard")
        Me.ButtonItem_OABoard.Image = My.Resources.Resources.oaboard_26
        Me.ButtonItem_OABoard.Name = "ButtonItem_OABoard"
        Me.ButtonItem_OABoard.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_OABoard, CType(resources.GetObject("ButtonItem_OABoard.ShowHelp"), Boolean))
        Me.ButtonItem_OABoard.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        Me.ButtonItem_OABoard.Tag = "0"
        '
        'ButtonItem_NoRecieve
        '
        Me.ButtonItem_NoRecieve.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        resources.ApplyResources(Me.ButtonItem_NoRecieve, "ButtonItem_NoRecieve")
        Me.ButtonItem_NoRecieve.Image = My.Resources.Resources.persontow
        Me.ButtonItem_NoRecieve.Name = "ButtonItem_NoRecieve"
        Me.ButtonItem_NoRecieve.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_NoRecieve, CType(resources.GetObject("ButtonItem_NoRecieve.ShowHelp"), Boolean))
        Me.ButtonItem_NoRecieve.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        Me.ButtonItem_NoRecieve.Tag = "0"
        Me.ButtonItem_NoRecieve.ColorTable = DevComponents.DotNetBar.eButtonColor.Orange
        Me.ButtonItem_NoRecieve.BackColor = System.Drawing.Color.White
        '
        'ButtonItem_QuizeGraph
        '
        Me.ButtonItem_QuizeGraph.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonItem_QuizeGraph.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        resources.ApplyResources(Me.ButtonItem_QuizeGraph, "ButtonItem_QuizeGraph")
        Me.ButtonItem_QuizeGraph.Image = My.Resources.Resources.result_26
        Me.ButtonItem_QuizeGraph.Name = "ButtonItem_QuizeGraph"
        Me.ButtonItem_QuizeGraph.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_QuizeGraph, CType(resources.GetObject("ButtonItem_QuizeGraph.ShowHelp"), Boolean))
        Me.ButtonItem_QuizeGraph.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'ButtonItem_QuizeWiz
        '
        Me.ButtonItem_QuizeWiz.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonItem_QuizeWiz.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        resources.ApplyResources(Me.ButtonItem_QuizeWiz, "ButtonItem_QuizeWiz")
        Me.ButtonItem_QuizeWiz.Image = My.Resources.Resources.responce_26
        Me.ButtonItem_QuizeWiz.Name = "ButtonItem_QuizeWiz"
        Me.ButtonItem_QuizeWiz.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.HelpProvider1.SetShowHelp(Me.ButtonItem_QuizeWiz, CType(resources.GetObject("ButtonItem_QuizeWiz.ShowHelp"), Boolean))
        Me.ButtonItem_QuizeWiz.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'LabelItem2
        '
        Me.LabelItem2.Name = "LabelItem2"
        Me.LabelItem2.Width = 10
        '
        'ButtonItem_Menu
        '
        Me.ButtonItem_Menu.AutoExpandOnClick = True
        Me.ButtonItem_Menu.Image = My.Resources.Resources.w_left_round_26
        Me.ButtonItem_Menu.ImageFixedSize = New System.Drawing.Size(25, 25)
        Me.ButtonItem_Menu.KeyTips = "F"
        Me.ButtonItem_Menu.Name = "ButtonItem_Menu"
        Me.ButtonItem_Menu.PopupFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonItem_Menu.ShowSubItems = False
        Me.ButtonItem_Menu.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.ButtonItem_Save, Me.ButtonItem_New, Me.ButtonItem_Open, Me.ButtonItem_Close, Me.ButtonItem_ReloadDoc, Me.ButtonItem_RefDoc, Me.ButtonItem_OnlySync, Me.ButtonItem_QuizReport, Me.ButtonItem_Print, Me.ButtonItem_Preview, Me.ButtonItem_Help, Me.ButtonItem_Recent, Me.ButtonItem_Option, Me.ButtonItem_Exit})
        '
        'ButtonItem_Save
        '
        Me.ButtonItem_Save.Image = My.Resources.Resources.menu_save
        Me.ButtonItem_Save.KeyTips = "S"
        Me.ButtonItem_Save.Name = "ButtonItem_Save"
        resources.ApplyResources(Me.ButtonItem_Save, "ButtonItem_Save")
        '
        'ButtonItem_New
        '
        Me.ButtonItem_New.Image = My.Resources.Resources.menu_new
        Me.ButtonItem_New.KeyTips = "N"
        Me.ButtonItem_New.Name = "ButtonItem_New"
        Me.ButtonItem_New.SymbolSize = 25.0!
        resources.ApplyResources(Me.ButtonItem_New, "ButtonItem_New")
        '
        'ButtonItem_Open
        '
        Me.ButtonItem_Open.Image = My.Resources.Resources.menu_open
        Me.ButtonItem_Open.KeyTips = "O"
        Me.ButtonItem_Open.Name = "ButtonItem_Open"
        resources.ApplyResources(Me.ButtonItem_Open, "ButtonItem_Open")
        '
        'ButtonItem_Close
        '
        Me.ButtonItem_Close.Image = My.Resources.Resources.menu_close
        Me.ButtonItem_Close.KeyTips = "C"
        Me.ButtonItem_Close.Name = "ButtonItem_Close"
        resources.ApplyResources(Me.ButtonItem_Close, "ButtonItem_Close")
        '
        'ButtonItem_ReloadDoc
        '
        Me.ButtonItem_ReloadDoc.BeginGroup = True
        Me.ButtonItem_ReloadDoc.Image = My.Resources.Resources.menu_change
        Me.ButtonItem_ReloadDoc.Name = "ButtonItem_ReloadDoc"
        resources.ApplyResources(Me.ButtonItem_ReloadDoc, "ButtonItem_ReloadDoc")
        '
        'ButtonItem_RefDoc
        '
        Me.ButtonItem_RefDoc.Image = My.Resources.Resources.menu_related
        Me.ButtonItem_RefDoc.Name = "ButtonItem_RefDoc"
        resources.ApplyResources(Me.ButtonItem_RefDoc, "ButtonItem_RefDoc")
        '
        'ButtonItem_OnlySync
        '
        Me.ButtonItem_OnlySync.Image = My.Resources.Resources.menu_synconly
        Me.ButtonItem_OnlySync.Name = "ButtonItem_OnlySync"
        resources.ApplyResources(Me.ButtonItem_OnlySync, "ButtonItem_OnlySync")
        '
        'ButtonItem_QuizReport
        '
        Me.ButtonItem_QuizReport.Image = My.Resources.Resources.menu_responce
        Me.ButtonItem_QuizReport.Name = "ButtonItem_QuizReport"
        resources.ApplyResources(Me.ButtonItem_QuizReport, "ButtonItem_QuizReport")
        '
        'ButtonItem_Print
        '
        Me.ButtonItem_Print.BeginGroup = True
        Me.ButtonItem_Print.Image = My.Resources.Resources.menu_print
        Me.ButtonItem_Print.Name = "ButtonItem_Print"
        resources.ApplyResources(Me.ButtonItem_Print, "ButtonItem_Print")
        '
        'ButtonItem_Preview
        '
        Me.ButtonItem_Preview.Image = My.Resources.Resources.menu_preview
        Me.ButtonItem_Preview.Name = "ButtonItem_Preview"
        resources.ApplyResources(Me.ButtonItem_Preview, "ButtonItem_Preview")
        '
        'ButtonItem_Help
        '
        Me.ButtonItem_Help.BeginGroup = True
        Me.ButtonItem_Help.Image = My.Resources.Resources.menu_help
        Me.ButtonItem_Help.Name = "ButtonItem_Help"
        resources.ApplyResources(Me.ButtonItem_Help, "ButtonItem_Help")
        '
        'ButtonItem_Recent
        '
        Me.ButtonItem_Recent.Image = My.Resources.Resources.menu_latefile
        Me.ButtonItem_Recent.Name = "ButtonItem_Recent"
        resources.ApplyResources(Me.ButtonItem_Recent, "ButtonItem_Recent")
        '
        'ButtonItem_Option
        '
        Me.ButtonItem_Option.Image = My.Resources.Resources.menu_option
        Me.ButtonItem_Option.Name = "ButtonItem_Option"
        resources.ApplyResources(Me.ButtonItem_Option, "ButtonItem_Option")
        '
        'ButtonItem_Exit
        '
        Me.ButtonItem_Exit.BeginGroup = True
        Me.ButtonItem_Exit.Image = My.Resources.Resources.menu_logout
        Me.ButtonItem_Exit.Name = "ButtonItem_Exit"
        resources.ApplyResources(Me.ButtonItem_Exit, "ButtonItem_Exit")
        '
        'ButtonItem_QuickSave
        '
        Me.ButtonItem_QuickSave.DisabledImage = My.Resources.Resources.save_off
        Me.ButtonItem_QuickSave.Image = My.Resources.Resources.save_26
        Me.ButtonItem_QuickSave.Name = "ButtonItem_QuickSave"
        Me.ButtonItem_QuickSave.SymbolSize = 22.0!
        resources.ApplyResources(Me.ButtonItem_QuickSave, "ButtonItem_QuickSave")
        '
        'MetroTabItem_Home
        '
        Me.MetroTabItem_Home.ItemAlignment = DevComponents.DotNetBar.eItemAlignment.Far
        Me.MetroTabItem_Home.Name = "MetroTabItem_Home"
        Me.MetroTabItem_Home.Panel = Me.MetroTabPanel_Home
        resources.ApplyResources(Me.MetroTabItem_Home, "MetroTabItem_Home")
        '
        'MetroTabItem_Tool
        '
        Me.MetroTabItem_Tool.ItemAlignment = DevComponents.DotNetBar.eItemAlignment.Far
        Me.MetroTabItem_Tool.Name = "MetroTabItem_Tool"
        Me.MetroTabItem_Tool.Panel = Me.MetroTabPanel_Tool
        resources.ApplyResources(Me.MetroTabItem_Tool, "MetroTabItem_Tool")
        '
        'MetroTabItem_Paint
        '
        Me.MetroTabItem_Paint.ItemAlignment = DevComponents.DotNetBar.eItemAlignment.Far
        Me.MetroTabItem_Paint.Name = "MetroTabItem_Paint"
        Me.MetroTabItem_Paint.Panel = Me.MetroTabPanel1
        resources.ApplyResources(Me.MetroTabItem_Paint, "MetroTabItem_Paint")
        '
        'MetroTabItem_View
        '
        Me.MetroTabItem_View.ItemAlignment = DevComponents.DotNetBar.eItemAlignment.Far
        Me.MetroTabItem_View.Name = "MetroTabItem_View"
        Me.MetroTabItem_View.Panel = Me.MetroTabPanel_View
        resources.ApplyResources(Me.MetroTabItem_View, "MetroTabItem_View")
        '
        'MetroTabItem_Admin
        '
        Me.MetroTabItem_Admin.Checked = True
        Me.MetroTabItem_Admin.ItemAlignment = DevComponents.DotNetBar.eItemAlignment.Far
        Me.MetroTabItem_Admin.Name = "MetroTabItem_Admin"
        Me.MetroTabItem_Admin.Panel = Me.MetroTabPanel_Meeting
        resources.ApplyResources(Me.MetroTabItem_Admin, "MetroTabItem_Admin")
        '
        'ButtonItem_Sync
        '
        Me.ButtonItem_Sync.Image = My.Resources.Resources.sinchronize_26
        Me.ButtonItem_Sync.ItemAlignment = DevComponents.DotNetBar.eItemAlignment.Center
        Me.ButtonItem_Sync.Name = "ButtonItem_Sync"
        Me.ButtonItem_Sync.Visible = False
        '
        'LabelItem3
        '
        Me.LabelItem3.ItemAlignment = DevComponents.DotNetBar.eItemAlignment.Center
        Me.LabelItem3.Name = "LabelItem3"
        Me.LabelItem3.Width = 20
        '
        'ButtonItem_Left
        '
        Me.ButtonItem_Left.Image = My.Resources.Resources.left_circular_26
        Me.ButtonItem_Left.ItemAlignment = DevComponents.DotNetBar.eItemAlignment.Center
        Me.ButtonItem_Left.Name = "ButtonItem_Left"
        '
        'ButtonItem_Right
        '
        Me.ButtonItem_Right.Image = My.Resources.Resources.right_circular_26
        Me.ButtonItem_Right.ItemAlignment = DevComponents.DotNetBar.eItemAlignment.Center
        Me.ButtonItem_Right.Name = "ButtonItem_Right"
        '
        'LabelItem_pagelabel
        '
        Me.LabelItem_pagelabel.ForeColor = System.Drawing.Color.White
        Me.LabelItem_pagelabel.ItemAlignment = DevComponents.DotNetBar.eItemAlignment.Center
        Me.LabelItem_pagelabel.Name = "LabelItem_pagelabel"
        resources.ApplyResources(Me.LabelItem_pagelabel, "LabelItem_pagelabel")
        '
        'TextBoxItem_currpage
        '
        Me.TextBoxItem_currpage.ItemAlignment = DevComponents.DotNetBar.eItemAlignment.Center
        Me.TextBoxItem_currpage.Name = "TextBoxItem_currpage"
        resources.ApplyResources(Me.TextBoxItem_currpage, "TextBoxItem_currpage")
        Me.TextBoxItem_currpage.TextBoxWidth = 50
        Me.TextBoxItem_currpage.WatermarkColor = System.Drawing.SystemColors.GrayText
        '
        'LabelItem_TotalPage
        '
        Me.LabelItem_TotalPage.ForeColor = System.Drawing.Color.White
        Me.LabelItem_TotalPage.ItemAlignment = DevComponents.DotNetBar.eItemAlignment.Center
        Me.LabelItem_TotalPage.Name = "LabelItem_TotalPage"
        resources.ApplyResources(Me.LabelItem_TotalPage, "LabelItem_TotalPage")
        '
        'ButtonItem_httpstatus
        '
        Me.ButtonItem_httpstatus.DisabledImage = My.Resources.Resources.httpstatus_green
        Me.ButtonItem_httpstatus.Image = My.Resources.Resources.httpstatus_red
        Me.ButtonItem_httpstatus.ItemAlignment = DevComponents.DotNetBar.eItemAlignment.Center
        Me.ButtonItem_httpstatus.Name = "ButtonItem_httpstatus"
        Me.ButtonItem_httpstatus.Visible = False
        '
        'LabelItem1
        '
        Me.LabelItem1.ItemAlignment = DevComponents.DotNetBar.eItemAlignment.Center
        Me.LabelItem1.Name = "LabelItem1"
        Me.LabelItem1.Width = 20
        '
        'ButtonItem_WindowControl
        '
        Me.ButtonItem_WindowControl.Image = My.Resources.Resources.mini_26
        Me.ButtonItem_WindowControl.ItemAlignment = DevComponents.DotNetBar.eItemAlignment.Center
        Me.ButtonItem_WindowControl.Name = "ButtonItem_WindowControl"
        '
        'ButtonItem_WindowClose
        '
        Me.ButtonItem_WindowClose.Image = My.Resources.Resources.cancel_26
        Me.ButtonItem_WindowClose.ItemAlignment = DevComponents.DotNetBar.eItemAlignment.Center
        Me.ButtonItem_WindowClose.Name = "ButtonItem_WindowClose"
        '
        'TabStrip1
        '
        Me.TabStrip1.AutoSelectAttachedControl = False
        Me.TabStrip1.BackColor = System.Drawing.Color.Transparent
        Me.TabStrip1.BackgroundStyle.BackColor = System.Drawing.Color.Transparent
        Me.TabStrip1.BackgroundStyle.BackColor2 = System.Drawing.Color.Transparent
        Me.TabStrip1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TabStrip1.ContainerControlProcessDialogKey = True
        Me.TabStrip1.ControlBox.CloseBox.Name = ""
        Me.TabStrip1.ControlBox.MenuBox.Name = ""
        Me.TabStrip1.ControlBox.MenuBox.PopupFont = New System.Drawing.Font("MS UI Gothic", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TabStrip1.ControlBox.MenuBox.PopupWidth = 300
        Me.TabStrip1.ControlBox.MenuBox.Visible = False
        Me.TabStrip1.ControlBox.Name = ""
        Me.TabStrip1.ControlBox.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.TabStrip1.ControlBox.MenuBox, Me.TabStrip1.ControlBox.CloseBox})
        resources.ApplyResources(Me.TabStrip1, "TabStrip1")
        Me.TabStrip1.FixedTabSize = New System.Drawing.Size(240, 28)
        Me.TabStrip1.ForeColor = System.Drawing.Color.Black
        Me.TabStrip1.Name = "TabStrip1"
        Me.TabStrip1.ReorderTabsEnabled = True
        Me.TabStrip1.SelectedTabIndex = 0
        Me.HelpProvider1.SetShowHelp(Me.TabStrip1, CType(resources.GetObject("TabStrip1.ShowHelp"), Boolean))
        Me.TabStrip1.TabAlignment = DevComponents.DotNetBar.eTabStripAlignment.Right
        Me.TabStrip1.TabCloseButtonHot = Nothing
        Me.TabStrip1.Tabs.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.SuperTabItem1})
        Me.TabStrip1.TabStyle = DevComponents.DotNetBar.eSuperTabStyle.VisualStudio2008Dock
        '
        'SuperTabItem1
        '
        Me.SuperTabItem1.GlobalItem = False
        Me.SuperTabItem1.Name = "SuperTabItem1"
        Me.SuperTabItem1.PredefinedColor = DevComponents.DotNetBar.eTabItemColor.Green
        Me.SuperTabItem1.TabFont = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        resources.ApplyResources(Me.SuperTabItem1, "SuperTabItem1")
        '
        'StyleManager1
        '
        Me.StyleManager1.ManagerColorTint = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(172, Byte), Integer), CType(CType(154, Byte), Integer))
        Me.StyleManager1.ManagerStyle = DevComponents.DotNetBar.eStyle.VisualStudio2012Light
        Me.StyleManager1.MetroColorParameters = New DevComponents.DotNetBar.Metro.ColorTables.MetroColorGeneratorParameters(System.Drawing.Color.White, System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(49, Byte), Integer)))
        '
        'PrintPreviewDialog1
        '
        resources.ApplyResources(Me.PrintPreviewDialog1, "PrintPreviewDialog1")
        Me.PrintPreviewDialog1.Document = Me.PrintDocument1
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        Me.HelpProvider1.SetShowHelp(Me.PrintPreviewDialog1, CType(resources.GetObject("PrintPreviewDialog1.ShowHelp"), Boolean))
        Me.PrintPreviewDialog1.ShowIcon = False
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'FolderBrowserDialog1
        '
        Me.FolderBrowserDialog1.RootFolder = System.Environment.SpecialFolder.MyComputer
        '
        'FontDialog1
        '
        Me.FontDialog1.Color = System.Drawing.SystemColors.ControlText
        '
        'TouchKeyboard1
        '
        Me.TouchKeyboard1.FloatingLocation = New System.Drawing.Point(0, 0)
        Me.TouchKeyboard1.FloatingSize = New System.Drawing.Size(740, 250)
        Me.TouchKeyboard1.Location = New System.Drawing.Point(0, 0)
        Me.TouchKeyboard1.Size = New System.Drawing.Size(740, 250)
        Me.TouchKeyboard1.Text = ""
        '
        'Timer3
        '
        Me.Timer3.Interval = 60000
        '
        'HelpProvider1
        '
        resources.ApplyResources(Me.HelpProvider1, "HelpProvider1")
        '
        'MetroStatusBar1
        '
        Me.MetroStatusBar1.BackColor = System.Drawing.Color.White
        Me.MetroStatusBar1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.MetroStatusBar1.ContainerControlProcessDialogKey = True
        resources.ApplyResources(Me.MetroStatusBar1, "MetroStatusBar1")
        Me.MetroStatusBar1.DragDropSupport = True
        Me.MetroStatusBar1.ForeColor = System.Drawing.Color.Black
        Me.MetroStatusBar1.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.LabelItem_Status, Me.LabelItem_dmy, Me.LabelItem_MeetingStatus, Me.ButtonItem_Note, Me.ButtonItem_keyboard, Me.SwitchButtonItem_Rotate90, Me.SliderItem_Zoom})
        Me.MetroStatusBar1.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.MetroStatusBar1.Name = "MetroStatusBar1"
        Me.HelpProvider1.SetShowHelp(Me.MetroStatusBar1, CType(resources.GetObject("MetroStatusBar1.ShowHelp"), Boolean))
        '
        'LabelItem_Status
        '
        Me.LabelItem_Status.Name = "LabelItem_Status"
        Me.LabelItem_Status.Stretch = True
        resources.ApplyResources(Me.LabelItem_Status, "LabelItem_Status")
        Me.LabelItem_Status.Width = 600
        '
        'LabelItem_dmy
        '
        Me.LabelItem_dmy.Name = "LabelItem_dmy"
        Me.LabelItem_dmy.Stretch = True
        '
        'LabelItem_MeetingStatus
        '
        Me.LabelItem_MeetingStatus.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelItem_MeetingStatus.ItemAlignment = DevComponents.DotNetBar.eItemAlignment.Center
        Me.LabelItem_MeetingStatus.Name = "LabelItem_MeetingStatus"
        resources.ApplyResources(Me.LabelItem_MeetingStatus, "LabelItem_MeetingStatus")
        '
        'ButtonItem_Note
        '
        Me.ButtonItem_Note.ItemAlignment = DevComponents.DotNetBar.eItemAlignment.Center
        Me.ButtonItem_Note.Name = "ButtonItem_Note"
        Me.ButtonItem_Note.Symbol = ChrW(&HF016)
        Me.ButtonItem_Note.SymbolColor = System.Drawing.Color.White
        Me.ButtonItem_Note.SymbolSize = 12.0!
        resources.ApplyResources(Me.ButtonItem_Note, "ButtonItem_Note")
        '
        'ButtonItem_keyboard
        '
        Me.ButtonItem_keyboard.ItemAlignment = DevComponents.DotNetBar.eItemAlignment.Center
        Me.ButtonItem_keyboard.Name = "ButtonItem_keyboard"
        Me.ButtonItem_keyboard.Symbol = ChrW(&HF11C)
        Me.ButtonItem_keyboard.SymbolColor = System.Drawing.Color.White
        '
        'SwitchButtonItem_Rotate90
        '
        Me.SwitchButtonItem_Rotate90.BorderColor = System.Drawing.Color.Green
        Me.SwitchButtonItem_Rotate90.ItemAlignment = DevComponents.DotNetBar.eItemAlignment.Center
        Me.SwitchButtonItem_Rotate90.Name = "SwitchButtonItem_Rotate90"
        resources.ApplyResources(Me.SwitchButtonItem_Rotate90, "SwitchButtonItem_Rotate90")
        Me.SwitchButtonItem_Rotate90.Stretch = True
        Me.SwitchButtonItem_Rotate90.SwitchBackColor = System.Drawing.Color.Transparent
        Me.SwitchButtonItem_Rotate90.SwitchBorderColor = System.Drawing.Color.Green
        Me.SwitchButtonItem_Rotate90.TextColor = System.Drawing.Color.White
        '
        'ButtonX_TabList
        '
        Me.ButtonX_TabList.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX_TabList.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ButtonX_TabList.Image = My.Resources.Resources.icon_arrowmark
        resources.ApplyResources(Me.ButtonX_TabList, "ButtonX_TabList")
        Me.ButtonX_TabList.Name = "ButtonX_TabList"
        Me.HelpProvider1.SetShowHelp(Me.ButtonX_TabList, CType(resources.GetObject("ButtonX_TabList.ShowHelp"), Boolean))
        Me.ButtonX_TabList.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'Form1
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.ButtonX_TabList)
        Me.Controls.Add(Me.TabStrip1)
        Me.Controls.Add(Me.MetroStatusBar1)
        Me.Controls.Add(Me.MetroShell1)
        Me.DoubleBuffered = True
        Me.IsMdiContainer = True
        Me.Name = "Form1"
        Me.HelpProvider1.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.Sizable = False
        Me.MetroShell1.ResumeLayout(False)
        Me.MetroShell1.PerformLayout()
        Me.MetroTabPanel_Home.ResumeLayout(False)
        Me.PanelEx1.ResumeLayout(False)
        Me.MetroTabPanel_View.ResumeLayout(False)
        Me.MetroTabPanel_Tool.ResumeLayout(False)
        Me.MetroTabPanel_Tool.PerformLayout()
        Me.PanelEx2.ResumeLayout(False)
        Me.MetroTabPanel1.ResumeLayout(False)
        Me.MetroTabPanel_Meeting.ResumeLayout(False)
        Me.MetroTabPanel_Meeting.PerformLayout()
        CType(Me.TabStrip1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
