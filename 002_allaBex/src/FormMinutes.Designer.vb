Partial Class FormMinutes
    Inherits DevComponents.DotNetBar.Metro.MetroForm

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMinutes))
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.TextBoxX_Title = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.DateTimeInput_Date = New DevComponents.Editors.DateTimeAdv.DateTimeInput()
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonX1 = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonX2 = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonX3 = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonX4 = New DevComponents.DotNetBar.ButtonX()
        Me.LabelX8 = New DevComponents.DotNetBar.LabelX()
        Me.TextBoxX_Name = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX6 = New DevComponents.DotNetBar.LabelX()
        Me.TextBoxX_Room = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.TextBoxX_member = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.TabControl1 = New DevComponents.DotNetBar.TabControl()
        Me.TabControlPanel1 = New DevComponents.DotNetBar.TabControlPanel()
        Me.AdvTree1 = New DevComponents.AdvTree.AdvTree()
        Me.ColumnHeader1 = New DevComponents.AdvTree.ColumnHeader()
        Me.ColumnHeader2 = New DevComponents.AdvTree.ColumnHeader()
        Me.ColumnHeader3 = New DevComponents.AdvTree.ColumnHeader()
        Me.ColumnHeader4 = New DevComponents.AdvTree.ColumnHeader()
        Me.Node1 = New DevComponents.AdvTree.Node()
        Me.Node2 = New DevComponents.AdvTree.Node()
        Me.Cell1 = New DevComponents.AdvTree.Cell()
        Me.Cell2 = New DevComponents.AdvTree.Cell()
        Me.NodeConnector1 = New DevComponents.AdvTree.NodeConnector()
        Me.ElementStyle1 = New DevComponents.DotNetBar.ElementStyle()
        Me.ElementStyle2 = New DevComponents.DotNetBar.ElementStyle()
        Me.ElementStyle_Cell1 = New DevComponents.DotNetBar.ElementStyle()
        Me.TabItem1 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel2 = New DevComponents.DotNetBar.TabControlPanel()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.TabItem2 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.DateTimeInput_Start = New DevComponents.Editors.DateTimeAdv.DateTimeInput()
        Me.DateTimeInput_End = New DevComponents.Editors.DateTimeAdv.DateTimeInput()
        Me.BalloonTip1 = New DevComponents.DotNetBar.BalloonTip()
        Me.ButtonX_Copy = New DevComponents.DotNetBar.ButtonX()
        Me.ExpandablePanel1 = New DevComponents.DotNetBar.ExpandablePanel()
        Me.Panel1 = New DevComponents.DotNetBar.PanelEx()
        Me.ButtonX5 = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonX6 = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonX7 = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonX8 = New DevComponents.DotNetBar.ButtonX()
        CType(Me.DateTimeInput_Date, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabControlPanel1.SuspendLayout()
        CType(Me.AdvTree1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControlPanel2.SuspendLayout()
        CType(Me.DateTimeInput_Start, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DateTimeInput_End, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ExpandablePanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelX1
        '
        resources.ApplyResources(Me.LabelX1, "LabelX1")
        Me.LabelX1.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.BalloonTip1.SetBalloonCaption(Me.LabelX1, resources.GetString("LabelX1.BalloonCaption"))
        Me.BalloonTip1.SetBalloonText(Me.LabelX1, resources.GetString("LabelX1.BalloonText"))
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'TextBoxX_Title
        '
        resources.ApplyResources(Me.TextBoxX_Title, "TextBoxX_Title")
        Me.TextBoxX_Title.BackColor = System.Drawing.Color.White
        Me.BalloonTip1.SetBalloonCaption(Me.TextBoxX_Title, resources.GetString("TextBoxX_Title.BalloonCaption"))
        Me.BalloonTip1.SetBalloonText(Me.TextBoxX_Title, resources.GetString("TextBoxX_Title.BalloonText"))
        '
        '
        '
        Me.TextBoxX_Title.Border.Class = "TextBoxBorder"
        Me.TextBoxX_Title.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxX_Title.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBoxX_Title.ButtonCustom.DisplayPosition"), Integer)
        Me.TextBoxX_Title.ButtonCustom.Image = CType(resources.GetObject("TextBoxX_Title.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBoxX_Title.ButtonCustom.Text = resources.GetString("TextBoxX_Title.ButtonCustom.Text")
        Me.TextBoxX_Title.ButtonCustom.Tooltip = resources.GetString("TextBoxX_Title.ButtonCustom.Tooltip")
        Me.TextBoxX_Title.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBoxX_Title.ButtonCustom2.DisplayPosition"), Integer)
        Me.TextBoxX_Title.ButtonCustom2.Image = CType(resources.GetObject("TextBoxX_Title.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBoxX_Title.ButtonCustom2.Text = resources.GetString("TextBoxX_Title.ButtonCustom2.Text")
        Me.TextBoxX_Title.ButtonCustom2.Tooltip = resources.GetString("TextBoxX_Title.ButtonCustom2.Tooltip")
        Me.TextBoxX_Title.DisabledBackColor = System.Drawing.Color.White
        Me.TextBoxX_Title.ForeColor = System.Drawing.Color.Black
        Me.TextBoxX_Title.Name = "TextBoxX_Title"
        '
        'LabelX2
        '
        resources.ApplyResources(Me.LabelX2, "LabelX2")
        Me.LabelX2.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.BalloonTip1.SetBalloonCaption(Me.LabelX2, resources.GetString("LabelX2.BalloonCaption"))
        Me.BalloonTip1.SetBalloonText(Me.LabelX2, resources.GetString("LabelX2.BalloonText"))
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'DateTimeInput_Date
        '
        resources.ApplyResources(Me.DateTimeInput_Date, "DateTimeInput_Date")
        '
        '
        '
        Me.DateTimeInput_Date.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.DateTimeInput_Date.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.BalloonTip1.SetBalloonCaption(Me.DateTimeInput_Date, resources.GetString("DateTimeInput_Date.BalloonCaption"))
        Me.BalloonTip1.SetBalloonText(Me.DateTimeInput_Date, resources.GetString("DateTimeInput_Date.BalloonText"))
        Me.DateTimeInput_Date.ButtonClear.DisplayPosition = CType(resources.GetObject("DateTimeInput_Date.ButtonClear.DisplayPosition"), Integer)
        Me.DateTimeInput_Date.ButtonClear.Image = CType(resources.GetObject("DateTimeInput_Date.ButtonClear.Image"), System.Drawing.Image)
        Me.DateTimeInput_Date.ButtonClear.Text = resources.GetString("DateTimeInput_Date.ButtonClear.Text")
        Me.DateTimeInput_Date.ButtonClear.Tooltip = resources.GetString("DateTimeInput_Date.ButtonClear.Tooltip")
        '
        '
        '
        Me.DateTimeInput_Date.ButtonCustom.DisplayPosition = CType(resources.GetObject("DateTimeInput_Date.ButtonCustom.DisplayPosition"), Integer)
        Me.DateTimeInput_Date.ButtonCustom.Image = CType(resources.GetObject("DateTimeInput_Date.ButtonCustom.Image"), System.Drawing.Image)
        Me.DateTimeInput_Date.ButtonCustom.Text = resources.GetString("DateTimeInput_Date.ButtonCustom.Text")
        Me.DateTimeInput_Date.ButtonCustom.Tooltip = resources.GetString("DateTimeInput_Date.ButtonCustom.Tooltip")
        '
        '
        '
        Me.DateTimeInput_Date.ButtonCustom2.DisplayPosition = CType(resources.GetObject("DateTimeInput_Date.ButtonCustom2.DisplayPosition"), Integer)
        Me.DateTimeInput_Date.ButtonCustom2.Image = CType(resources.GetObject("DateTimeInput_Date.ButtonCustom2.Image"), System.Drawing.Image)
        Me.DateTimeInput_Date.ButtonCustom2.Text = resources.GetString("DateTimeInput_Date.ButtonCustom2.Text")
        Me.DateTimeInput_Date.ButtonCustom2.Tooltip = resources.GetString("DateTimeInput_Date.ButtonCustom2.Tooltip")
        Me.DateTimeInput_Date.ButtonDropDown.DisplayPosition = CType(resources.GetObject("DateTimeInput_Date.ButtonDropDown.DisplayPosition"), Integer)
        Me.DateTimeInput_Date.ButtonDropDown.Image = CType(resources.GetObject("DateTimeInput_Date.ButtonDropDown.Image"), System.Drawing.Image)
        Me.DateTimeInput_Date.ButtonDropDown.Shortcut = DevComponents.DotNetBar.eShortcut.AltDown
        Me.DateTimeInput_Date.ButtonDropDown.Text = resources.GetString("DateTimeInput_Date.ButtonDropDown.Text")
        Me.DateTimeInput_Date.ButtonDropDown.Tooltip = resources.GetString("DateTimeInput_Date.ButtonDropDown.Tooltip")
        Me.DateTimeInput_Date.ButtonDropDown.Visible = True
        Me.DateTimeInput_Date.ButtonFreeText.DisplayPosition = CType(resources.GetObject("DateTimeInput_Date.ButtonFreeText.DisplayPosition"), Integer)
        Me.DateTimeInput_Date.ButtonFreeText.Image = CType(resources.GetObject("DateTimeInput_Date.ButtonFreeText.Image"), System.Drawing.Image)
        Me.DateTimeInput_Date.ButtonFreeText.Text = resources.GetString("DateTimeInput_Date.ButtonFreeText.Text")
        Me.DateTimeInput_Date.ButtonFreeText.Tooltip = resources.GetString("DateTimeInput_Date.ButtonFreeText.Tooltip")
        Me.DateTimeInput_Date.IsPopupCalendarOpen = False
        Me.DateTimeInput_Date.MonthCalendar.AnnuallyMarkedDates = CType(resources.GetObject("DateTimeInput_Date.MonthCalendar.AnnuallyMarkedDates"), Date())
        '
        '
        '
        Me.DateTimeInput_Date.MonthCalendar.BackgroundStyle.BackColor = System.Drawing.SystemColors.Window
        Me.DateTimeInput_Date.MonthCalendar.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.DateTimeInput_Date.MonthCalendar.CalendarDimensions = New System.Drawing.Size(1, 1)
        Me.DateTimeInput_Date.MonthCalendar.Category = resources.GetString("DateTimeInput_Date.MonthCalendar.Category")
        Me.DateTimeInput_Date.MonthCalendar.ClearButtonVisible = True
        Me.DateTimeInput_Date.MonthCalendar.CommandParameter = resources.GetObject("DateTimeInput_Date.MonthCalendar.CommandParameter")
        '
        '
        '
        Me.DateTimeInput_Date.MonthCalendar.CommandsBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.DateTimeInput_Date.MonthCalendar.CommandsBackgroundStyle.BackColorGradientAngle = 90
        Me.DateTimeInput_Date.MonthCalendar.CommandsBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.DateTimeInput_Date.MonthCalendar.CommandsBackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.DateTimeInput_Date.MonthCalendar.CommandsBackgroundStyle.BorderTopColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.DateTimeInput_Date.MonthCalendar.CommandsBackgroundStyle.BorderTopWidth = 1
        Me.DateTimeInput_Date.MonthCalendar.CommandsBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.DateTimeInput_Date.MonthCalendar.DayNames = CType(resources.GetObject("DateTimeInput_Date.MonthCalendar.DayNames"), String())
        Me.DateTimeInput_Date.MonthCalendar.Description = resources.GetString("DateTimeInput_Date.MonthCalendar.Description")
        Me.DateTimeInput_Date.MonthCalendar.DisplayMonth = New Date(2011, 6, 1, 0, 0, 0, 0)
        Me.DateTimeInput_Date.MonthCalendar.MarkedDates = CType(resources.GetObject("DateTimeInput_Date.MonthCalendar.MarkedDates"), Date())
        Me.DateTimeInput_Date.MonthCalendar.MonthlyMarkedDates = CType(resources.GetObject("DateTimeInput_Date.MonthCalendar.MonthlyMarkedDates"), Date())
        '
        '
        '
        Me.DateTimeInput_Date.MonthCalendar.NavigationBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground2
        Me.DateTimeInput_Date.MonthCalendar.NavigationBackgroundStyle.BackColorGradientAngle = 90
        Me.DateTimeInput_Date.MonthCalendar.NavigationBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.DateTimeInput_Date.MonthCalendar.NavigationBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.DateTimeInput_Date.MonthCalendar.Tag = resources.GetString("DateTimeInput_Date.MonthCalendar.Tag")
        Me.DateTimeInput_Date.MonthCalendar.Text = resources.GetString("DateTimeInput_Date.MonthCalendar.Text")
        Me.DateTimeInput_Date.MonthCalendar.TodayButtonVisible = True
        Me.DateTimeInput_Date.MonthCalendar.Tooltip = resources.GetString("DateTimeInput_Date.MonthCalendar.Tooltip")
        Me.DateTimeInput_Date.MonthCalendar.WeeklyMarkedDays = CType(resources.GetObject("DateTimeInput_Date.MonthCalendar.WeeklyMarkedDays"), System.DayOfWeek())
        Me.DateTimeInput_Date.Name = "DateTimeInput_Date"
        Me.DateTimeInput_Date.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'LabelX3
        '
        resources.ApplyResources(Me.LabelX3, "LabelX3")
        Me.LabelX3.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.BalloonTip1.SetBalloonCaption(Me.LabelX3, resources.GetString("LabelX3.BalloonCaption"))
        Me.BalloonTip1.SetBalloonText(Me.LabelX3, resources.GetString("LabelX3.BalloonText"))
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'LabelX4
        '
        resources.ApplyResources(Me.LabelX4, "LabelX4")
        Me.LabelX4.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX4.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.BalloonTip1.SetBalloonCaption(Me.LabelX4, resources.GetString("LabelX4.BalloonCaption"))
        Me.BalloonTip1.SetBalloonText(Me.LabelX4, resources.GetString("LabelX4.BalloonText"))
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'LabelX5
        '
        resources.ApplyResources(Me.LabelX5, "LabelX5")
        '
        '
        '
        Me.LabelX5.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.BalloonTip1.SetBalloonCaption(Me.LabelX5, resources.GetString("LabelX5.BalloonCaption"))
        Me.BalloonTip1.SetBalloonText(Me.LabelX5, resources.GetString("LabelX5.BalloonText"))
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "tree_01.png")
        Me.ImageList1.Images.SetKeyName(1, "tree_02.png")
        Me.ImageList1.Images.SetKeyName(2, "tree_03.png")
        Me.ImageList1.Images.SetKeyName(3, "tree_04.png")
        '
        'ButtonX1
        '
        resources.ApplyResources(Me.ButtonX1, "ButtonX1")
        Me.ButtonX1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.BalloonTip1.SetBalloonCaption(Me.ButtonX1, resources.GetString("ButtonX1.BalloonCaption"))
        Me.BalloonTip1.SetBalloonText(Me.ButtonX1, resources.GetString("ButtonX1.BalloonText"))
        Me.ButtonX1.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.ButtonX1.Name = "ButtonX1"
        Me.ButtonX1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'ButtonX2
        '
        resources.ApplyResources(Me.ButtonX2, "ButtonX2")
        Me.ButtonX2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.BalloonTip1.SetBalloonCaption(Me.ButtonX2, resources.GetString("ButtonX2.BalloonCaption"))
        Me.BalloonTip1.SetBalloonText(Me.ButtonX2, resources.GetString("ButtonX2.BalloonText"))
        Me.ButtonX2.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.ButtonX2.Name = "ButtonX2"
        Me.ButtonX2.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'ButtonX3
        '
        resources.ApplyResources(Me.ButtonX3, "ButtonX3")
        Me.ButtonX3.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.BalloonTip1.SetBalloonCaption(Me.ButtonX3, resources.GetString("ButtonX3.BalloonCaption"))
        Me.BalloonTip1.SetBalloonText(Me.ButtonX3, resources.GetString("ButtonX3.BalloonText"))
        Me.ButtonX3.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.ButtonX3.Name = "ButtonX3"
        Me.ButtonX3.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'ButtonX4
        '
        resources.ApplyResources(Me.ButtonX4, "ButtonX4")
        Me.ButtonX4.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.BalloonTip1.SetBalloonCaption(Me.ButtonX4, resources.GetString("ButtonX4.BalloonCaption"))
        Me.BalloonTip1.SetBalloonText(Me.ButtonX4, resources.GetString("ButtonX4.BalloonText"))
        Me.ButtonX4.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.ButtonX4.Name = "ButtonX4"
        Me.ButtonX4.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'LabelX8
        '
        resources.ApplyResources(Me.LabelX8, "LabelX8")
        Me.LabelX8.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX8.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.BalloonTip1.SetBalloonCaption(Me.LabelX8, resources.GetString("LabelX8.BalloonCaption"))
        Me.BalloonTip1.SetBalloonText(Me.LabelX8, resources.GetString("LabelX8.BalloonText"))
        Me.LabelX8.Name = "LabelX8"
        Me.LabelX8.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'TextBoxX_Name
        '
        resources.ApplyResources(Me.TextBoxX_Name, "TextBoxX_Name")
        Me.TextBoxX_Name.BackColor = System.Drawing.Color.White
        Me.BalloonTip1.SetBalloonCaption(Me.TextBoxX_Name, resources.GetString("TextBoxX_Name.BalloonCaption"))
        Me.BalloonTip1.SetBalloonText(Me.TextBoxX_Name, resources.GetString("TextBoxX_Name.BalloonText"))
        '
        '
        '
        Me.TextBoxX_Name.Border.Class = "TextBoxBorder"
        Me.TextBoxX_Name.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxX_Name.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBoxX_Name.ButtonCustom.DisplayPosition"), Integer)
        Me.TextBoxX_Name.ButtonCustom.Image = CType(resources.GetObject("TextBoxX_Name.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBoxX_Name.ButtonCustom.Text = resources.GetString("TextBoxX_Name.ButtonCustom.Text")
        Me.TextBoxX_Name.ButtonCustom.Tooltip = resources.GetString("TextBoxX_Name.ButtonCustom.Tooltip")
        Me.TextBoxX_Name.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBoxX_Name.ButtonCustom2.DisplayPosition"), Integer)
        Me.TextBoxX_Name.ButtonCustom2.Image = CType(resources.GetObject("TextBoxX_Name.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBoxX_Name.ButtonCustom2.Text = resources.GetString("TextBoxX_Name.ButtonCustom2.Text")
        Me.TextBoxX_Name.ButtonCustom2.Tooltip = resources.GetString("TextBoxX_Name.ButtonCustom2.Tooltip")
        Me.TextBoxX_Name.DisabledBackColor = System.Drawing.Color.White
        Me.TextBoxX_Name.ForeColor = System.Drawing.Color.Black
        Me.TextBoxX_Name.Name = "TextBoxX_Name"
        '
        'LabelX6
        '
        resources.ApplyResources(Me.LabelX6, "LabelX6")
        Me.LabelX6.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX6.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.BalloonTip1.SetBalloonCaption(Me.LabelX6, resources.GetString("LabelX6.BalloonCaption"))
        Me.BalloonTip1.SetBalloonText(Me.LabelX6, resources.GetString("LabelX6.BalloonText"))
        Me.LabelX6.Name = "LabelX6"
        Me.LabelX6.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'TextBoxX_Room
        '
        resources.ApplyResources(Me.TextBoxX_Room, "TextBoxX_Room")
        Me.TextBoxX_Room.BackColor = System.Drawing.Color.White
        Me.BalloonTip1.SetBalloonCaption(Me.TextBoxX_Room, resources.GetString("TextBoxX_Room.BalloonCaption"))
        Me.BalloonTip1.SetBalloonText(Me.TextBoxX_Room, resources.GetString("TextBoxX_Room.BalloonText"))
        '
        '
        '
        Me.TextBoxX_Room.Border.Class = "TextBoxBorder"
        Me.TextBoxX_Room.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxX_Room.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBoxX_Room.ButtonCustom.DisplayPosition"), Integer)
        Me.TextBoxX_Room.ButtonCustom.Image = CType(resources.GetObject("TextBoxX_Room.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBoxX_Room.ButtonCustom.Text = resources.GetString("TextBoxX_Room.ButtonCustom.Text")
        Me.TextBoxX_Room.ButtonCustom.Tooltip = resources.GetString("TextBoxX_Room.ButtonCustom.Tooltip")
        Me.TextBoxX_Room.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBoxX_Room.ButtonCustom2.DisplayPosition"), Integer)
        Me.TextBoxX_Room.ButtonCustom2.Image = CType(resources.GetObject("TextBoxX_Room.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBoxX_Room.ButtonCustom2.Text = resources.GetString("TextBoxX_Room.ButtonCustom2.Text")
        Me.TextBoxX_Room.ButtonCustom2.Tooltip = resources.GetString("TextBoxX_Room.ButtonCustom2.Tooltip")
        Me.TextBoxX_Room.DisabledBackColor = System.Drawing.Color.White
        Me.TextBoxX_Room.ForeColor = System.Drawing.Color.Black
        Me.TextBoxX_Room.Name = "TextBoxX_Room"
        '
        'TextBoxX_member
        '
        resources.ApplyResources(Me.TextBoxX_member, "TextBoxX_member")
        Me.TextBoxX_member.BackColor = System.Drawing.Color.White
        Me.BalloonTip1.SetBalloonCaption(Me.TextBoxX_member, resources.GetString("TextBoxX_member.BalloonCaption"))
        Me.BalloonTip1.SetBalloonText(Me.TextBoxX_member, resources.GetString("TextBoxX_member.BalloonText"))
        '
        '
        '
        Me.TextBoxX_member.Border.Class = "TextBoxBorder"
        Me.TextBoxX_member.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxX_member.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBoxX_member.ButtonCustom.DisplayPosition"), Integer)
        Me.TextBoxX_member.ButtonCustom.Image = CType(resources.GetObject("TextBoxX_member.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBoxX_member.ButtonCustom.Text = resources.GetString("TextBoxX_member.ButtonCustom.Text")
        Me.TextBoxX_member.ButtonCustom.Tooltip = resources.GetString("TextBoxX_member.ButtonCustom.Tooltip")
        Me.TextBoxX_member.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBoxX_member.ButtonCustom2.DisplayPosition"), Integer)
        Me.TextBoxX_member.ButtonCustom2.Image = CType(resources.GetObject("TextBoxX_member.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBoxX_member.ButtonCustom2.Text = resources.GetString("TextBoxX_member.ButtonCustom2.Text")
        Me.TextBoxX_member.ButtonCustom2.Tooltip = resources.GetString("TextBoxX_member.ButtonCustom2.Tooltip")
        Me.TextBoxX_member.DisabledBackColor = System.Drawing.Color.White
        Me.TextBoxX_member.ForeColor = System.Drawing.Color.Black
        Me.TextBoxX_member.Name = "TextBoxX_member"
        '
        'TabControl1
        '
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BalloonTip1.SetBalloonCaption(Me.TabControl1, resources.GetString("TabControl1.BalloonCaption"))
        Me.BalloonTip1.SetBalloonText(Me.TabControl1, resources.GetString("TabControl1.BalloonText"))
        Me.TabControl1.CanReorderTabs = True
        '
        '
        '
        Me.TabControl1.ColorScheme.TabItemBackgroundColorBlend.AddRange(New DevComponents.DotNetBar.BackgroundColorBlend() {New DevComponents.DotNetBar.BackgroundColorBlend(System.Drawing.Color.Empty, 0.0!), New DevComponents.DotNetBar.BackgroundColorBlend(System.Drawing.Color.Empty, 0.45!), New DevComponents.DotNetBar.BackgroundColorBlend(System.Drawing.Color.Empty, 0.45!), New DevComponents.DotNetBar.BackgroundColorBlend(System.Drawing.Color.Empty, 1.0!)})
        '
        '
        '
        Me.TabControl1.ColorScheme.TabItemHotBackgroundColorBlend.AddRange(New DevComponents.DotNetBar.BackgroundColorBlend() {New DevComponents.DotNetBar.BackgroundColorBlend(System.Drawing.Color.Empty, 0.0!), New DevComponents.DotNetBar.BackgroundColorBlend(System.Drawing.Color.Empty, 0.45!), New DevComponents.DotNetBar.BackgroundColorBlend(System.Drawing.Color.Empty, 0.45!), New DevComponents.DotNetBar.BackgroundColorBlend(System.Drawing.Color.Empty, 1.0!)})
        Me.TabControl1.ColorScheme.TabItemHotText = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        '
        '
        '
        Me.TabControl1.ColorScheme.TabItemSelectedBackgroundColorBlend.AddRange(New DevComponents.DotNetBar.BackgroundColorBlend() {New DevComponents.DotNetBar.BackgroundColorBlend(System.Drawing.Color.Empty, 0.0!), New DevComponents.DotNetBar.BackgroundColorBlend(System.Drawing.Color.Empty, 0.45!), New DevComponents.DotNetBar.BackgroundColorBlend(System.Drawing.Color.Empty, 0.45!), New DevComponents.DotNetBar.BackgroundColorBlend(System.Drawing.Color.Empty, 1.0!)})
        Me.TabControl1.Controls.Add(Me.TabControlPanel1)
        Me.TabControl1.Controls.Add(Me.TabControlPanel2)
        Me.TabControl1.FixedTabSize = New System.Drawing.Size(160, 0)
        Me.TabControl1.ForeColor = System.Drawing.Color.Black
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedTabFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TabControl1.SelectedTabIndex = 1
        Me.TabControl1.Style = DevComponents.DotNetBar.eTabStripStyle.Metro
        Me.TabControl1.TabAlignment = DevComponents.DotNetBar.eTabStripAlignment.Top
        Me.TabControl1.TabLayoutType = DevComponents.DotNetBar.eTabLayoutType.FixedWithNavigationBox
        Me.TabControl1.Tabs.Add(Me.TabItem1)
        Me.TabControl1.Tabs.Add(Me.TabItem2)
        '
        'TabControlPanel1
        '
        resources.ApplyResources(Me.TabControlPanel1, "TabControlPanel1")
        Me.BalloonTip1.SetBalloonCaption(Me.TabControlPanel1, resources.GetString("TabControlPanel1.BalloonCaption"))
        Me.BalloonTip1.SetBalloonText(Me.TabControlPanel1, resources.GetString("TabControlPanel1.BalloonText"))
        Me.TabControlPanel1.Controls.Add(Me.AdvTree1)
        Me.TabControlPanel1.DisabledBackColor = System.Drawing.Color.Empty
        Me.TabControlPanel1.Name = "TabControlPanel1"
        Me.TabControlPanel1.Style.BackColor1.Color = System.Drawing.Color.White
        Me.TabControlPanel1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel1.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.TabControlPanel1.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Right Or DevComponents.DotNetBar.eBorderSide.Top) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel1.TabItem = Me.TabItem1
        '
        'AdvTree1
        '
        resources.ApplyResources(Me.AdvTree1, "AdvTree1")
        Me.AdvTree1.AccessibleRole = System.Windows.Forms.AccessibleRole.Outline
        Me.AdvTree1.AllowDrop = True
        Me.AdvTree1.BackColor = System.Drawing.SystemColors.Window
        '
        '
        '
        Me.AdvTree1.BackgroundStyle.Class = "TreeBorderKey"
        Me.AdvTree1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.BalloonTip1.SetBalloonCaption(Me.AdvTree1, resources.GetString("AdvTree1.BalloonCaption"))
        Me.BalloonTip1.SetBalloonText(Me.AdvTree1, resources.GetString("AdvTree1.BalloonText"))
        '
        '
        '
        Me.AdvTree1.Columns.Add(Me.ColumnHeader1)
        Me.AdvTree1.Columns.Add(Me.ColumnHeader2)
        Me.AdvTree1.Columns.Add(Me.ColumnHeader3)
        Me.AdvTree1.Columns.Add(Me.ColumnHeader4)
        Me.AdvTree1.GridLinesColor = System.Drawing.Color.Silver
        Me.AdvTree1.GridRowLines = True
        Me.AdvTree1.ImageList = Me.ImageList1
        Me.AdvTree1.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.AdvTree1.Name = "AdvTree1"
        Me.AdvTree1.Nodes.AddRange(New DevComponents.AdvTree.Node() {Me.Node1})
        Me.AdvTree1.NodesConnector = Me.NodeConnector1
        Me.AdvTree1.NodeStyle = Me.ElementStyle1
        Me.AdvTree1.PathSeparator = ";"
        Me.AdvTree1.SelectionBoxStyle = DevComponents.AdvTree.eSelectionStyle.HighlightCells
        Me.AdvTree1.Styles.Add(Me.ElementStyle1)
        Me.AdvTree1.Styles.Add(Me.ElementStyle2)
        Me.AdvTree1.Styles.Add(Me.ElementStyle_Cell1)
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Editable = False
        Me.ColumnHeader1.Name = "ColumnHeader1"
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        Me.ColumnHeader1.Width.Absolute = 150
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Editable = False
        Me.ColumnHeader2.Name = "ColumnHeader2"
        resources.ApplyResources(Me.ColumnHeader2, "ColumnHeader2")
        Me.ColumnHeader2.Width.Absolute = 300
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Name = "ColumnHeader3"
        resources.ApplyResources(Me.ColumnHeader3, "ColumnHeader3")
        Me.ColumnHeader3.Width.Absolute = 120
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Name = "ColumnHeader4"
        resources.ApplyResources(Me.ColumnHeader4, "ColumnHeader4")
        Me.ColumnHeader4.Width.Absolute = 80
        '
        'Node1
        '
        Me.Node1.Expanded = True
        Me.Node1.Name = "Node1"
        Me.Node1.Nodes.AddRange(New DevComponents.AdvTree.Node() {Me.Node2})
        resources.ApplyResources(Me.Node1, "Node1")
        '
        'Node2
        '
        Me.Node2.Cells.Add(Me.Cell1)
        Me.Node2.Cells.Add(Me.Cell2)
        Me.Node2.Name = "Node2"
        resources.ApplyResources(Me.Node2, "Node2")
        '
        'Cell1
        '
        Me.Cell1.Name = "Cell1"
        Me.Cell1.StyleMouseOver = Nothing
        resources.ApplyResources(Me.Cell1, "Cell1")
        '
        'Cell2
        '
        Me.Cell2.Name = "Cell2"
        Me.Cell2.StyleMouseOver = Nothing
        resources.ApplyResources(Me.Cell2, "Cell2")
        '
        'NodeConnector1
        '
        Me.NodeConnector1.LineColor = System.Drawing.SystemColors.ControlText
        '
        'ElementStyle1
        '
        Me.ElementStyle1.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ElementStyle1.Name = "ElementStyle1"
        Me.ElementStyle1.TextColor = System.Drawing.SystemColors.ControlText
        '
        'ElementStyle2
        '
        Me.ElementStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.ElementStyle2.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(168, Byte), Integer), CType(CType(228, Byte), Integer))
        Me.ElementStyle2.BackColorGradientAngle = 90
        Me.ElementStyle2.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.ElementStyle2.BorderBottomWidth = 1
        Me.ElementStyle2.BorderColor = System.Drawing.Color.DarkGray
        Me.ElementStyle2.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.ElementStyle2.BorderLeftWidth = 1
        Me.ElementStyle2.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.ElementStyle2.BorderRightWidth = 1
        Me.ElementStyle2.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.ElementStyle2.BorderTopWidth = 1
        Me.ElementStyle2.CornerDiameter = 4
        Me.ElementStyle2.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ElementStyle2.Description = "Blue"
        Me.ElementStyle2.Name = "ElementStyle2"
        Me.ElementStyle2.PaddingBottom = 1
        Me.ElementStyle2.PaddingLeft = 1
        Me.ElementStyle2.PaddingRight = 1
        Me.ElementStyle2.PaddingTop = 1
        Me.ElementStyle2.TextColor = System.Drawing.Color.Black
        '
        'ElementStyle_Cell1
        '
        Me.ElementStyle_Cell1.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ElementStyle_Cell1.Name = "ElementStyle_Cell1"
        Me.ElementStyle_Cell1.TextLineAlignment = DevComponents.DotNetBar.eStyleTextAlignment.Near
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
        Me.BalloonTip1.SetBalloonCaption(Me.TabControlPanel2, resources.GetString("TabControlPanel2.BalloonCaption"))
        Me.BalloonTip1.SetBalloonText(Me.TabControlPanel2, resources.GetString("TabControlPanel2.BalloonText"))
        Me.TabControlPanel2.Controls.Add(Me.WebBrowser1)
        Me.TabControlPanel2.DisabledBackColor = System.Drawing.Color.Empty
        Me.TabControlPanel2.Name = "TabControlPanel2"
        Me.TabControlPanel2.Style.BackColor1.Color = System.Drawing.Color.White
        Me.TabControlPanel2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel2.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(211, Byte), Integer))
        Me.TabControlPanel2.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Right Or DevComponents.DotNetBar.eBorderSide.Top) _
            Or DevComponents.DotNetBar.eBorderSide.Bottom), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel2.TabItem = Me.TabItem2
        '
        'WebBrowser1
        '
        resources.ApplyResources(Me.WebBrowser1, "WebBrowser1")
        Me.BalloonTip1.SetBalloonCaption(Me.WebBrowser1, resources.GetString("WebBrowser1.BalloonCaption"))
        Me.BalloonTip1.SetBalloonText(Me.WebBrowser1, resources.GetString("WebBrowser1.BalloonText"))
        Me.WebBrowser1.Name = "WebBrowser1"
        '
        'TabItem2
        '
        Me.TabItem2.AttachedControl = Me.TabControlPanel2
        Me.TabItem2.Name = "TabItem2"
        resources.ApplyResources(Me.TabItem2, "TabItem2")
        '
        'DateTimeInput_Start
        '
        resources.ApplyResources(Me.DateTimeInput_Start, "DateTimeInput_Start")
        '
        '
        '
        Me.DateTimeInput_Start.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.DateTimeInput_Start.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.BalloonTip1.SetBalloonCaption(Me.DateTimeInput_Start, resources.GetString("DateTimeInput_Start.BalloonCaption"))
        Me.BalloonTip1.SetBalloonText(Me.DateTimeInput_Start, resources.GetString("DateTimeInput_Start.BalloonText"))
        Me.DateTimeInput_Start.ButtonClear.DisplayPosition = CType(resources.GetObject("DateTimeInput_Start.ButtonClear.DisplayPosition"), Integer)
        Me.DateTimeInput_Start.ButtonClear.Image = CType(resources.GetObject("DateTimeInput_Start.ButtonClear.Image"), System.Drawing.Image)
        Me.DateTimeInput_Start.ButtonClear.Text = resources.GetString("DateTimeInput_Start.ButtonClear.Text")
        Me.DateTimeInput_Start.ButtonClear.Tooltip = resources.GetString("DateTimeInput_Start.ButtonClear.Tooltip")
        Me.DateTimeInput_Start.ButtonClear.Visible = True
        '
        '
        '
        Me.DateTimeInput_Start.ButtonCustom.DisplayPosition = CType(resources.GetObject("DateTimeInput_Start.ButtonCustom.DisplayPosition"), Integer)
        Me.DateTimeInput_Start.ButtonCustom.Image = CType(resources.GetObject("DateTimeInput_Start.ButtonCustom.Image"), System.Drawing.Image)
        Me.DateTimeInput_Start.ButtonCustom.Text = resources.GetString("DateTimeInput_Start.ButtonCustom.Text")
        Me.DateTimeInput_Start.ButtonCustom.Tooltip = resources.GetString("DateTimeInput_Start.ButtonCustom.Tooltip")
        '
        '
        '
        Me.DateTimeInput_Start.ButtonCustom2.DisplayPosition = CType(resources.GetObject("DateTimeInput_Start.ButtonCustom2.DisplayPosition"), Integer)
        Me.DateTimeInput_Start.ButtonCustom2.Image = CType(resources.GetObject("DateTimeInput_Start.ButtonCustom2.Image"), System.Drawing.Image)
        Me.DateTimeInput_Start.ButtonCustom2.Text = resources.GetString("DateTimeInput_Start.ButtonCustom2.Text")
        Me.DateTimeInput_Start.ButtonCustom2.Tooltip = resources.GetString("DateTimeInput_Start.ButtonCustom2.Tooltip")
        Me.DateTimeInput_Start.ButtonDropDown.DisplayPosition = CType(resources.GetObject("DateTimeInput_Start.ButtonDropDown.DisplayPosition"), Integer)
        Me.DateTimeInput_Start.ButtonDropDown.Image = CType(resources.GetObject("DateTimeInput_Start.ButtonDropDown.Image"), System.Drawing.Image)
        Me.DateTimeInput_Start.ButtonDropDown.Shortcut = DevComponents.DotNetBar.eShortcut.AltDown
        Me.DateTimeInput_Start.ButtonDropDown.Text = resources.GetString("DateTimeInput_Start.ButtonDropDown.Text")
        Me.DateTimeInput_Start.ButtonDropDown.Tooltip = resources.GetString("DateTimeInput_Start.ButtonDropDown.Tooltip")
        Me.DateTimeInput_Start.ButtonFreeText.Checked = True
        Me.DateTimeInput_Start.ButtonFreeText.DisplayPosition = CType(resources.GetObject("DateTimeInput_Start.ButtonFreeText.DisplayPosition"), Integer)
        Me.DateTimeInput_Start.ButtonFreeText.Image = CType(resources.GetObject("DateTimeInput_Start.ButtonFreeText.Image"), System.Drawing.Image)
        Me.DateTimeInput_Start.ButtonFreeText.Text = resources.GetString("DateTimeInput_Start.ButtonFreeText.Text")
        Me.DateTimeInput_Start.ButtonFreeText.Tooltip = resources.GetString("DateTimeInput_Start.ButtonFreeText.Tooltip")
        Me.DateTimeInput_Start.Format = DevComponents.Editors.eDateTimePickerFormat.Time
        Me.DateTimeInput_Start.FreeTextEntryMode = True
        Me.DateTimeInput_Start.IsPopupCalendarOpen = False
        Me.DateTimeInput_Start.MonthCalendar.AnnuallyMarkedDates = CType(resources.GetObject("DateTimeInput_Start.MonthCalendar.AnnuallyMarkedDates"), Date())
        '
        '
        '
        Me.DateTimeInput_Start.MonthCalendar.BackgroundStyle.BackColor = System.Drawing.SystemColors.Window
        Me.DateTimeInput_Start.MonthCalendar.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.DateTimeInput_Start.MonthCalendar.CalendarDimensions = New System.Drawing.Size(1, 1)
        Me.DateTimeInput_Start.MonthCalendar.Category = resources.GetString("DateTimeInput_Start.MonthCalendar.Category")
        Me.DateTimeInput_Start.MonthCalendar.ClearButtonVisible = True
        Me.DateTimeInput_Start.MonthCalendar.CommandParameter = resources.GetObject("DateTimeInput_Start.MonthCalendar.CommandParameter")
        '
        '
        '
        Me.DateTimeInput_Start.MonthCalendar.CommandsBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.DateTimeInput_Start.MonthCalendar.CommandsBackgroundStyle.BackColorGradientAngle = 90
        Me.DateTimeInput_Start.MonthCalendar.CommandsBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.DateTimeInput_Start.MonthCalendar.CommandsBackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.DateTimeInput_Start.MonthCalendar.CommandsBackgroundStyle.BorderTopColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.DateTimeInput_Start.MonthCalendar.CommandsBackgroundStyle.BorderTopWidth = 1
        Me.DateTimeInput_Start.MonthCalendar.CommandsBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.DateTimeInput_Start.MonthCalendar.DayNames = CType(resources.GetObject("DateTimeInput_Start.MonthCalendar.DayNames"), String())
        Me.DateTimeInput_Start.MonthCalendar.Description = resources.GetString("DateTimeInput_Start.MonthCalendar.Description")
        Me.DateTimeInput_Start.MonthCalendar.DisplayMonth = New Date(2011, 6, 1, 0, 0, 0, 0)
        Me.DateTimeInput_Start.MonthCalendar.MarkedDates = CType(resources.GetObject("DateTimeInput_Start.MonthCalendar.MarkedDates"), Date())
        Me.DateTimeInput_Start.MonthCalendar.MonthlyMarkedDates = CType(resources.GetObject("DateTimeInput_Start.MonthCalendar.MonthlyMarkedDates"), Date())
        '
        '
        '
        Me.DateTimeInput_Start.MonthCalendar.NavigationBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground2
        Me.DateTimeInput_Start.MonthCalendar.NavigationBackgroundStyle.BackColorGradientAngle = 90
        Me.DateTimeInput_Start.MonthCalendar.NavigationBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.DateTimeInput_Start.MonthCalendar.NavigationBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.DateTimeInput_Start.MonthCalendar.Tag = resources.GetString("DateTimeInput_Start.MonthCalendar.Tag")
        Me.DateTimeInput_Start.MonthCalendar.Text = resources.GetString("DateTimeInput_Start.MonthCalendar.Text")
        Me.DateTimeInput_Start.MonthCalendar.TodayButtonVisible = True
        Me.DateTimeInput_Start.MonthCalendar.Tooltip = resources.GetString("DateTimeInput_Start.MonthCalendar.Tooltip")
        Me.DateTimeInput_Start.MonthCalendar.Visible = False
        Me.DateTimeInput_Start.MonthCalendar.WeeklyMarkedDays = CType(resources.GetObject("DateTimeInput_Start.MonthCalendar.WeeklyMarkedDays"), System.DayOfWeek())
        Me.DateTimeInput_Start.Name = "DateTimeInput_Start"
        Me.DateTimeInput_Start.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'DateTimeInput_End
        '
        resources.ApplyResources(Me.DateTimeInput_End, "DateTimeInput_End")
        '
        '
        '
        Me.DateTimeInput_End.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.DateTimeInput_End.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.BalloonTip1.SetBalloonCaption(Me.DateTimeInput_End, resources.GetString("DateTimeInput_End.BalloonCaption"))
        Me.BalloonTip1.SetBalloonText(Me.DateTimeInput_End, resources.GetString("DateTimeInput_End.BalloonText"))
        Me.DateTimeInput_End.ButtonClear.DisplayPosition = CType(resources.GetObject("DateTimeInput_End.ButtonClear.DisplayPosition"), Integer)
        Me.DateTimeInput_End.ButtonClear.Image = CType(resources.GetObject("DateTimeInput_End.ButtonClear.Image"), System.Drawing.Image)
        Me.DateTimeInput_End.ButtonClear.Text = resources.GetString("DateTimeInput_End.ButtonClear.Text")
        Me.DateTimeInput_End.ButtonClear.Tooltip = resources.GetString("DateTimeInput_End.ButtonClear.Tooltip")
        Me.DateTimeInput_End.ButtonClear.Visible = True
        '
        '
        '
        Me.DateTimeInput_End.ButtonCustom.DisplayPosition = CType(resources.GetObject("DateTimeInput_End.ButtonCustom.DisplayPosition"), Integer)
        Me.DateTimeInput_End.ButtonCustom.Image = CType(resources.GetObject("DateTimeInput_End.ButtonCustom.Image"), System.Drawing.Image)
        Me.DateTimeInput_End.ButtonCustom.Text = resources.GetString("DateTimeInput_End.ButtonCustom.Text")
        Me.DateTimeInput_End.ButtonCustom.Tooltip = resources.GetString("DateTimeInput_End.ButtonCustom.Tooltip")
        '
        '
        '
        Me.DateTimeInput_End.ButtonCustom2.DisplayPosition = CType(resources.GetObject("DateTimeInput_End.ButtonCustom2.DisplayPosition"), Integer)
        Me.DateTimeInput_End.ButtonCustom2.Image = CType(resources.GetObject("DateTimeInput_End.ButtonCustom2.Image"), System.Drawing.Image)
        Me.DateTimeInput_End.ButtonCustom2.Text = resources.GetString("DateTimeInput_End.ButtonCustom2.Text")
        Me.DateTimeInput_End.ButtonCustom2.Tooltip = resources.GetString("DateTimeInput_End.ButtonCustom2.Tooltip")
        Me.DateTimeInput_End.ButtonDropDown.DisplayPosition = CType(resources.GetObject("DateTimeInput_End.ButtonDropDown.DisplayPosition"), Integer)
        Me.DateTimeInput_End.ButtonDropDown.Image = CType(resources.GetObject("DateTimeInput_End.ButtonDropDown.Image"), System.Drawing.Image)
        Me.DateTimeInput_End.ButtonDropDown.Shortcut = DevComponents.DotNetBar.eShortcut.AltDown
        Me.DateTimeInput_End.ButtonDropDown.Text = resources.GetString("DateTimeInput_End.ButtonDropDown.Text")
        Me.DateTimeInput_End.ButtonDropDown.Tooltip = resources.GetString("DateTimeInput_End.ButtonDropDown.Tooltip")
        Me.DateTimeInput_End.ButtonFreeText.Checked = True
        Me.DateTimeInput_End.ButtonFreeText.DisplayPosition = CType(resources.GetObject("DateTimeInput_End.ButtonFreeText.DisplayPosition"), Integer)
        Me.DateTimeInput_End.ButtonFreeText.Image = CType(resources.GetObject("DateTimeInput_End.ButtonFreeText.Image"), System.Drawing.Image)
        Me.DateTimeInput_End.ButtonFreeText.Text = resources.GetString("DateTimeInput_End.ButtonFreeText.Text")
        Me.DateTimeInput_End.ButtonFreeText.Tooltip = resources.GetString("DateTimeInput_End.ButtonFreeText.Tooltip")
        Me.DateTimeInput_End.Format = DevComponents.Editors.eDateTimePickerFormat.Time
        Me.DateTimeInput_End.FreeTextEntryMode = True
        Me.DateTimeInput_End.IsPopupCalendarOpen = False
        Me.DateTimeInput_End.MonthCalendar.AnnuallyMarkedDates = CType(resources.GetObject("DateTimeInput_End.MonthCalendar.AnnuallyMarkedDates"), Date())
        '
        '
        '
        Me.DateTimeInput_End.MonthCalendar.BackgroundStyle.BackColor = System.Drawing.SystemColors.Window
        Me.DateTimeInput_End.MonthCalendar.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.DateTimeInput_End.MonthCalendar.CalendarDimensions = New System.Drawing.Size(1, 1)
        Me.DateTimeInput_End.MonthCalendar.Category = resources.GetString("DateTimeInput_End.MonthCalendar.Category")
        Me.DateTimeInput_End.MonthCalendar.ClearButtonVisible = True
        Me.DateTimeInput_End.MonthCalendar.CommandParameter = resources.GetObject("DateTimeInput_End.MonthCalendar.CommandParameter")
        '
        '
        '
        Me.DateTimeInput_End.MonthCalendar.CommandsBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.DateTimeInput_End.MonthCalendar.CommandsBackgroundStyle.BackColorGradientAngle = 90
        Me.DateTimeInput_End.MonthCalendar.CommandsBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.DateTimeInput_End.MonthCalendar.CommandsBackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.DateTimeInput_End.MonthCalendar.CommandsBackgroundStyle.BorderTopColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBorder
        Me.DateTimeInput_End.MonthCalendar.CommandsBackgroundStyle.BorderTopWidth = 1
        Me.DateTimeInput_End.MonthCalendar.CommandsBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.DateTimeInput_End.MonthCalendar.DayNames = CType(resources.GetObject("DateTimeInput_End.MonthCalendar.DayNames"), String())
        Me.DateTimeInput_End.MonthCalendar.Description = resources.GetString("DateTimeInput_End.MonthCalendar.Description")
        Me.DateTimeInput_End.MonthCalendar.DisplayMonth = New Date(2011, 6, 1, 0, 0, 0, 0)
        Me.DateTimeInput_End.MonthCalendar.MarkedDates = CType(resources.GetObject("DateTimeInput_End.MonthCalendar.MarkedDates"), Date())
        Me.DateTimeInput_End.MonthCalendar.MonthlyMarkedDates = CType(resources.GetObject("DateTimeInput_End.MonthCalendar.MonthlyMarkedDates"), Date())
        '
        '
        '
        Me.DateTimeInput_End.MonthCalendar.NavigationBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground2
        Me.DateTimeInput_End.MonthCalendar.NavigationBackgroundStyle.BackColorGradientAngle = 90
        Me.DateTimeInput_End.MonthCalendar.NavigationBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.DateTimeInput_End.MonthCalendar.NavigationBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.DateTimeInput_End.MonthCalendar.Tag = resources.GetString("DateTimeInput_End.MonthCalendar.Tag")
        Me.DateTimeInput_End.MonthCalendar.Text = resources.GetString("DateTimeInput_End.MonthCalendar.Text")
        Me.DateTimeInput_End.MonthCalendar.TodayButtonVisible = True
        Me.DateTimeInput_End.MonthCalendar.Tooltip = resources.GetString("DateTimeInput_End.MonthCalendar.Tooltip")
        Me.DateTimeInput_End.MonthCalendar.Visible = False
        Me.DateTimeInput_End.MonthCalendar.WeeklyMarkedDays = CType(resources.GetObject("DateTimeInput_End.MonthCalendar.WeeklyMarkedDays"), System.DayOfWeek())
        Me.DateTimeInput_End.Name = "DateTimeInput_End"
        Me.DateTimeInput_End.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'BalloonTip1
        '
        Me.BalloonTip1.Style = DevComponents.DotNetBar.eBallonStyle.Office2007Alert
        '
        'ButtonX_Copy
        '
        resources.ApplyResources(Me.ButtonX_Copy, "ButtonX_Copy")
        Me.ButtonX_Copy.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.BalloonTip1.SetBalloonCaption(Me.ButtonX_Copy, resources.GetString("ButtonX_Copy.BalloonCaption"))
        Me.BalloonTip1.SetBalloonText(Me.ButtonX_Copy, resources.GetString("ButtonX_Copy.BalloonText"))
        Me.ButtonX_Copy.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.ButtonX_Copy.Name = "ButtonX_Copy"
        Me.ButtonX_Copy.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'ExpandablePanel1
        '
        resources.ApplyResources(Me.ExpandablePanel1, "ExpandablePanel1")
        Me.BalloonTip1.SetBalloonCaption(Me.ExpandablePanel1, resources.GetString("ExpandablePanel1.BalloonCaption"))
        Me.BalloonTip1.SetBalloonText(Me.ExpandablePanel1, resources.GetString("ExpandablePanel1.BalloonText"))
        Me.ExpandablePanel1.CanvasColor = System.Drawing.SystemColors.Control
        Me.ExpandablePanel1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ExpandablePanel1.Controls.Add(Me.Panel1)
        Me.ExpandablePanel1.Controls.Add(Me.TextBoxX_Title)
        Me.ExpandablePanel1.Controls.Add(Me.LabelX1)
        Me.ExpandablePanel1.Controls.Add(Me.DateTimeInput_End)
        Me.ExpandablePanel1.Controls.Add(Me.TextBoxX_member)
        Me.ExpandablePanel1.Controls.Add(Me.TextBoxX_Name)
        Me.ExpandablePanel1.Controls.Add(Me.DateTimeInput_Start)
        Me.ExpandablePanel1.Controls.Add(Me.LabelX2)
        Me.ExpandablePanel1.Controls.Add(Me.DateTimeInput_Date)
        Me.ExpandablePanel1.Controls.Add(Me.LabelX4)
        Me.ExpandablePanel1.Controls.Add(Me.TextBoxX_Room)
        Me.ExpandablePanel1.Controls.Add(Me.LabelX3)
        Me.ExpandablePanel1.Controls.Add(Me.LabelX8)
        Me.ExpandablePanel1.Controls.Add(Me.LabelX6)
        Me.ExpandablePanel1.DisabledBackColor = System.Drawing.Color.Empty
        Me.ExpandablePanel1.Name = "ExpandablePanel1"
        Me.ExpandablePanel1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.ExpandablePanel1.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.ExpandablePanel1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.ExpandablePanel1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.ItemText
        Me.ExpandablePanel1.Style.GradientAngle = 90
        Me.ExpandablePanel1.TitleHeight = 35
        Me.ExpandablePanel1.TitleStyle.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.ExpandablePanel1.TitleStyle.Border = DevComponents.DotNetBar.eBorderType.RaisedInner
        Me.ExpandablePanel1.TitleStyle.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.ExpandablePanel1.TitleStyle.GradientAngle = 90
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.BalloonTip1.SetBalloonCaption(Me.Panel1, resources.GetString("Panel1.BalloonCaption"))
        Me.BalloonTip1.SetBalloonText(Me.Panel1, resources.GetString("Panel1.BalloonText"))
        Me.Panel1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.OfficeMobile2014
        Me.Panel1.DisabledBackColor = System.Drawing.Color.Empty
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.Panel1.Style.BackColor1.Color = System.Drawing.Color.White
        Me.Panel1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.Panel1.Style.BorderColor.Color = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.Panel1.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.Panel1.Style.GradientAngle = 90
        '
        'ButtonX5
        '
        resources.ApplyResources(Me.ButtonX5, "ButtonX5")
        Me.ButtonX5.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.BalloonTip1.SetBalloonCaption(Me.ButtonX5, resources.GetString("ButtonX5.BalloonCaption"))
        Me.BalloonTip1.SetBalloonText(Me.ButtonX5, resources.GetString("ButtonX5.BalloonText"))
        Me.ButtonX5.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.ButtonX5.Name = "ButtonX5"
        Me.ButtonX5.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'ButtonX6
        '
        resources.ApplyResources(Me.ButtonX6, "ButtonX6")
        Me.ButtonX6.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.BalloonTip1.SetBalloonCaption(Me.ButtonX6, resources.GetString("ButtonX6.BalloonCaption"))
        Me.BalloonTip1.SetBalloonText(Me.ButtonX6, resources.GetString("ButtonX6.BalloonText"))
        Me.ButtonX6.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.ButtonX6.Name = "ButtonX6"
        Me.ButtonX6.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'ButtonX7
        '
        resources.ApplyResources(Me.ButtonX7, "ButtonX7")
        Me.ButtonX7.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.BalloonTip1.SetBalloonCaption(Me.ButtonX7, resources.GetString("ButtonX7.BalloonCaption"))
        Me.BalloonTip1.SetBalloonText(Me.ButtonX7, resources.GetString("ButtonX7.BalloonText"))
        Me.ButtonX7.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.ButtonX7.Name = "ButtonX7"
        Me.ButtonX7.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'ButtonX8
        '
        resources.ApplyResources(Me.ButtonX8, "ButtonX8")
        Me.ButtonX8.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.BalloonTip1.SetBalloonCaption(Me.ButtonX8, resources.GetString("ButtonX8.BalloonCaption"))
        Me.BalloonTip1.SetBalloonText(Me.ButtonX8, resources.GetString("ButtonX8.BalloonText"))
        Me.ButtonX8.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.ButtonX8.Name = "ButtonX8"
        Me.ButtonX8.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'FormMinutes
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BalloonTip1.SetBalloonCaption(Me, resources.GetString("$this.BalloonCaption"))
        Me.BalloonTip1.SetBalloonText(Me, resources.GetString("$this.BalloonText"))
        Me.CaptionFont = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.Controls.Add(Me.ButtonX6)
        Me.Controls.Add(Me.ButtonX7)
        Me.Controls.Add(Me.ButtonX8)
        Me.Controls.Add(Me.ButtonX5)
        Me.Controls.Add(Me.ButtonX_Copy)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ButtonX4)
        Me.Controls.Add(Me.ButtonX3)
        Me.Controls.Add(Me.ButtonX2)
        Me.Controls.Add(Me.ButtonX1)
        Me.Controls.Add(Me.LabelX5)
        Me.Controls.Add(Me.ExpandablePanel1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FormMinutes"
        Me.ShowIcon = False
        CType(Me.DateTimeInput_Date, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabControlPanel1.ResumeLayout(False)
        CType(Me.AdvTree1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControlPanel2.ResumeLayout(False)
        CType(Me.DateTimeInput_Start, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DateTimeInput_End, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ExpandablePanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
