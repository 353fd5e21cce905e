<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogCourse
    Inherits DevComponents.DotNetBar.Metro.MetroForm

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DialogCourse))
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX()
        Me.DateTimeInput_Start = New DevComponents.Editors.DateTimeAdv.DateTimeInput()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.ComboBoxEx_Room = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.ButtonX1 = New DevComponents.DotNetBar.ButtonX()
        Me.AdvTree1 = New DevComponents.AdvTree.AdvTree()
        Me.ColumnHeader4 = New DevComponents.AdvTree.ColumnHeader()
        Me.ColumnHeader5 = New DevComponents.AdvTree.ColumnHeader()
        Me.ColumnHeader6 = New DevComponents.AdvTree.ColumnHeader()
        Me.Node1 = New DevComponents.AdvTree.Node()
        Me.Node2 = New DevComponents.AdvTree.Node()
        Me.ElementStyle1 = New DevComponents.DotNetBar.ElementStyle()
        Me.ElementStyle3 = New DevComponents.DotNetBar.ElementStyle()
        Me.ElementStyle2 = New DevComponents.DotNetBar.ElementStyle()
        Me.NodeConnector1 = New DevComponents.AdvTree.NodeConnector()
        Me.ButtonX2 = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonX_Cal = New DevComponents.DotNetBar.ButtonX()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.DateTimeInput_Start,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.AdvTree1,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'LabelX3
        '
        resources.ApplyResources(Me.LabelX3, "LabelX3")
        Me.LabelX3.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.LabelX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX3.ForeColor = System.Drawing.Color.Black
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ToolTip1.SetToolTip(Me.LabelX3, resources.GetString("LabelX3.ToolTip"))
        '
        'DateTimeInput_Start
        '
        resources.ApplyResources(Me.DateTimeInput_Start, "DateTimeInput_Start")
        '
        '
        '
        Me.DateTimeInput_Start.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.DateTimeInput_Start.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.DateTimeInput_Start.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.DateTimeInput_Start.ButtonClear.DisplayPosition = CType(resources.GetObject("DateTimeInput_Start.ButtonClear.DisplayPosition"),Integer)
        Me.DateTimeInput_Start.ButtonClear.Image = CType(resources.GetObject("DateTimeInput_Start.ButtonClear.Image"),System.Drawing.Image)
        Me.DateTimeInput_Start.ButtonClear.Text = resources.GetString("DateTimeInput_Start.ButtonClear.Text")
        Me.DateTimeInput_Start.ButtonClear.Tooltip = resources.GetString("DateTimeInput_Start.ButtonClear.Tooltip")
        Me.DateTimeInput_Start.ButtonCustom.DisplayPosition = CType(resources.GetObject("DateTimeInput_Start.ButtonCustom.DisplayPosition"),Integer)
        Me.DateTimeInput_Start.ButtonCustom.Image = CType(resources.GetObject("DateTimeInput_Start.ButtonCustom.Image"),System.Drawing.Image)
        Me.DateTimeInput_Start.ButtonCustom.Text = resources.GetString("DateTimeInput_Start.ButtonCustom.Text")
        Me.DateTimeInput_Start.ButtonCustom.Tooltip = resources.GetString("DateTimeInput_Start.ButtonCustom.Tooltip")
        Me.DateTimeInput_Start.ButtonCustom2.DisplayPosition = CType(resources.GetObject("DateTimeInput_Start.ButtonCustom2.DisplayPosition"),Integer)
        Me.DateTimeInput_Start.ButtonCustom2.Image = CType(resources.GetObject("DateTimeInput_Start.ButtonCustom2.Image"),System.Drawing.Image)
        Me.DateTimeInput_Start.ButtonCustom2.Text = resources.GetString("DateTimeInput_Start.ButtonCustom2.Text")
        Me.DateTimeInput_Start.ButtonCustom2.Tooltip = resources.GetString("DateTimeInput_Start.ButtonCustom2.Tooltip")
        Me.DateTimeInput_Start.ButtonDropDown.DisplayPosition = CType(resources.GetObject("DateTimeInput_Start.ButtonDropDown.DisplayPosition"),Integer)
        Me.DateTimeInput_Start.ButtonDropDown.Image = CType(resources.GetObject("DateTimeInput_Start.ButtonDropDown.Image"),System.Drawing.Image)
        Me.DateTimeInput_Start.ButtonDropDown.Shortcut = DevComponents.DotNetBar.eShortcut.AltDown
        Me.DateTimeInput_Start.ButtonDropDown.Text = resources.GetString("DateTimeInput_Start.ButtonDropDown.Text")
        Me.DateTimeInput_Start.ButtonDropDown.Tooltip = resources.GetString("DateTimeInput_Start.ButtonDropDown.Tooltip")
        Me.DateTimeInput_Start.ButtonDropDown.Visible = true
        Me.DateTimeInput_Start.ButtonFreeText.DisplayPosition = CType(resources.GetObject("DateTimeInput_Start.ButtonFreeText.DisplayPosition"),Integer)
        Me.DateTimeInput_Start.ButtonFreeText.Image = CType(resources.GetObject("DateTimeInput_Start.ButtonFreeText.Image"),System.Drawing.Image)
        Me.DateTimeInput_Start.ButtonFreeText.Text = resources.GetString("DateTimeInput_Start.ButtonFreeText.Text")
        Me.DateTimeInput_Start.ButtonFreeText.Tooltip = resources.GetString("DateTimeInput_Start.ButtonFreeText.Tooltip")
        Me.DateTimeInput_Start.ForeColor = System.Drawing.Color.Black
        Me.DateTimeInput_Start.IsPopupCalendarOpen = false
        '
        '
        '
        Me.DateTimeInput_Start.MonthCalendar.AnnuallyMarkedDates = CType(resources.GetObject("DateTimeInput_Start.MonthCalendar.AnnuallyMarkedDates"),Date())
        '
        '
        '
        Me.DateTimeInput_Start.MonthCalendar.BackgroundStyle.BackColor = System.Drawing.SystemColors.Window
        Me.DateTimeInput_Start.MonthCalendar.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.DateTimeInput_Start.MonthCalendar.CalendarDimensions = New System.Drawing.Size(1, 1)
        Me.DateTimeInput_Start.MonthCalendar.Category = resources.GetString("DateTimeInput_Start.MonthCalendar.Category")
        Me.DateTimeInput_Start.MonthCalendar.ClearButtonVisible = true
        '
        '
        '
        Me.DateTimeInput_Start.MonthCalendar.CommandParameter = CType(resources.GetObject("DateTimeInput_Start.MonthCalendar.CommandParameter"),Object)
        '
        '
        '
        Me.DateTimeInput_Start.MonthCalendar.CommandsBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground2
        Me.DateTimeInput_Start.MonthCalendar.CommandsBackgroundStyle.BackColorGradientAngle = 90
        Me.DateTimeInput_Start.MonthCalendar.CommandsBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarBackground
        Me.DateTimeInput_Start.MonthCalendar.CommandsBackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.DateTimeInput_Start.MonthCalendar.CommandsBackgroundStyle.BorderTopColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.BarDockedBorder
        Me.DateTimeInput_Start.MonthCalendar.CommandsBackgroundStyle.BorderTopWidth = 1
        Me.DateTimeInput_Start.MonthCalendar.CommandsBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.DateTimeInput_Start.MonthCalendar.DayNames = CType(resources.GetObject("DateTimeInput_Start.MonthCalendar.DayNames"),String())
        Me.DateTimeInput_Start.MonthCalendar.DaySize = New System.Drawing.Size(50, 32)
        Me.DateTimeInput_Start.MonthCalendar.Description = resources.GetString("DateTimeInput_Start.MonthCalendar.Description")
        Me.DateTimeInput_Start.MonthCalendar.DisplayMonth = New Date(2011, 6, 1, 0, 0, 0, 0)
        Me.DateTimeInput_Start.MonthCalendar.MarkedDates = CType(resources.GetObject("DateTimeInput_Start.MonthCalendar.MarkedDates"),Date())
        Me.DateTimeInput_Start.MonthCalendar.MonthlyMarkedDates = CType(resources.GetObject("DateTimeInput_Start.MonthCalendar.MonthlyMarkedDates"),Date())
        '
        '
        '
        Me.DateTimeInput_Start.MonthCalendar.NavigationBackgroundStyle.BackColor2SchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground2
        Me.DateTimeInput_Start.MonthCalendar.NavigationBackgroundStyle.BackColorGradientAngle = 90
        Me.DateTimeInput_Start.MonthCalendar.NavigationBackgroundStyle.BackColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.DateTimeInput_Start.MonthCalendar.NavigationBackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.DateTimeInput_Start.MonthCalendar.Tag = resources.GetString("DateTimeInput_Start.MonthCalendar.Tag")
        Me.DateTimeInput_Start.MonthCalendar.Text = resources.GetString("DateTimeInput_Start.MonthCalendar.Text")
        Me.DateTimeInput_Start.MonthCalendar.TodayButtonVisible = true
        Me.DateTimeInput_Start.MonthCalendar.Tooltip = resources.GetString("DateTimeInput_Start.MonthCalendar.Tooltip")
        Me.DateTimeInput_Start.MonthCalendar.WeeklyMarkedDays = CType(resources.GetObject("DateTimeInput_Start.MonthCalendar.WeeklyMarkedDays"),System.DayOfWeek())
        Me.DateTimeInput_Start.Name = "DateTimeInput_Start"
        Me.DateTimeInput_Start.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ToolTip1.SetToolTip(Me.DateTimeInput_Start, resources.GetString("DateTimeInput_Start.ToolTip"))
        '
        'LabelX2
        '
        resources.ApplyResources(Me.LabelX2, "LabelX2")
        Me.LabelX2.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.LabelX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX2.ForeColor = System.Drawing.Color.Black
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ToolTip1.SetToolTip(Me.LabelX2, resources.GetString("LabelX2.ToolTip"))
        '
        'ComboBoxEx_Room
        '
        resources.ApplyResources(Me.ComboBoxEx_Room, "ComboBoxEx_Room")
        Me.ComboBoxEx_Room.DisplayMember = "Text"
        Me.ComboBoxEx_Room.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx_Room.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx_Room.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxEx_Room.FormattingEnabled = true
        Me.ComboBoxEx_Room.Name = "ComboBoxEx_Room"
        Me.ComboBoxEx_Room.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ToolTip1.SetToolTip(Me.ComboBoxEx_Room, resources.GetString("ComboBoxEx_Room.ToolTip"))
        '
        'LabelX1
        '
        resources.ApplyResources(Me.LabelX1, "LabelX1")
        Me.LabelX1.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX1.ForeColor = System.Drawing.Color.Black
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ToolTip1.SetToolTip(Me.LabelX1, resources.GetString("LabelX1.ToolTip"))
        '
        'ButtonX1
        '
        resources.ApplyResources(Me.ButtonX1, "ButtonX1")
        Me.ButtonX1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX1.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ButtonX1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonX1.Name = "ButtonX1"
        Me.ButtonX1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ToolTip1.SetToolTip(Me.ButtonX1, resources.GetString("ButtonX1.ToolTip"))
        '
        'AdvTree1
        '
        resources.ApplyResources(Me.AdvTree1, "AdvTree1")
        Me.AdvTree1.AccessibleRole = System.Windows.Forms.AccessibleRole.Outline
        Me.AdvTree1.AllowDrop = true
        Me.AdvTree1.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.AdvTree1.BackgroundStyle.Class = "TreeBorderKey"
        Me.AdvTree1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        '
        '
        '
        Me.AdvTree1.Columns.Add(Me.ColumnHeader4)
        Me.AdvTree1.Columns.Add(Me.ColumnHeader5)
        Me.AdvTree1.Columns.Add(Me.ColumnHeader6)
        Me.AdvTree1.EndCellEditingOnLostFocus = false
        Me.AdvTree1.ExpandButtonType = DevComponents.AdvTree.eExpandButtonType.Triangle
        Me.AdvTree1.ExpandWidth = 8
        Me.AdvTree1.ForeColor = System.Drawing.Color.Black
        Me.AdvTree1.GridLinesColor = System.Drawing.Color.FromArgb(CType(CType(224,Byte),Integer), CType(CType(224,Byte),Integer), CType(CType(224,Byte),Integer))
        Me.AdvTree1.GridRowLines = true
        Me.AdvTree1.HScrollBarVisible = false
        Me.AdvTree1.Indent = 8
        Me.AdvTree1.LicenseKey = "F962CEC7-CD8F-4911-A9E9-CAB39962FC1F"
        Me.AdvTree1.MultiNodeDragCountVisible = false
        Me.AdvTree1.MultiNodeDragDropAllowed = false
        Me.AdvTree1.Name = "AdvTree1"
        Me.AdvTree1.NodeHorizontalSpacing = 0
        Me.AdvTree1.Nodes.AddRange(New DevComponents.AdvTree.Node() {Me.Node1})
        Me.AdvTree1.NodeSpacing = 0
        Me.AdvTree1.NodeStyle = Me.ElementStyle1
        Me.AdvTree1.NodeStyleSelected = Me.ElementStyle3
        Me.AdvTree1.PathSeparator = ";"
        Me.AdvTree1.SelectionBoxStyle = DevComponents.AdvTree.eSelectionStyle.FullRowSelect
        Me.AdvTree1.Styles.Add(Me.ElementStyle1)
        Me.AdvTree1.Styles.Add(Me.ElementStyle2)
        Me.AdvTree1.Styles.Add(Me.ElementStyle3)
        Me.ToolTip1.SetToolTip(Me.AdvTree1, resources.GetString("AdvTree1.ToolTip"))
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Editable = false
        Me.ColumnHeader4.MinimumWidth = 120
        Me.ColumnHeader4.Name = "ColumnHeader4"
        Me.ColumnHeader4.SortingEnabled = false
        resources.ApplyResources(Me.ColumnHeader4, "ColumnHeader4")
        Me.ColumnHeader4.Width.Absolute = 180
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Editable = false
        Me.ColumnHeader5.Name = "ColumnHeader5"
        Me.ColumnHeader5.SortingEnabled = false
        Me.ColumnHeader5.StretchToFill = true
        resources.ApplyResources(Me.ColumnHeader5, "ColumnHeader5")
        Me.ColumnHeader5.Width.Absolute = 480
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Editable = false
        Me.ColumnHeader6.MinimumWidth = 300
        Me.ColumnHeader6.Name = "ColumnHeader6"
        Me.ColumnHeader6.SortingEnabled = false
        resources.ApplyResources(Me.ColumnHeader6, "ColumnHeader6")
        Me.ColumnHeader6.Width.Absolute = 340
        '
        'Node1
        '
        Me.Node1.Expanded = true
        Me.Node1.Name = "Node1"
        Me.Node1.Nodes.AddRange(New DevComponents.AdvTree.Node() {Me.Node2})
        resources.ApplyResources(Me.Node1, "Node1")
        '
        'Node2
        '
        Me.Node2.Name = "Node2"
        resources.ApplyResources(Me.Node2, "Node2")
        '
        'ElementStyle1
        '
        Me.ElementStyle1.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ElementStyle1.Name = "ElementStyle1"
        Me.ElementStyle1.TextColor = System.Drawing.Color.Black
        '
        'ElementStyle3
        '
        Me.ElementStyle3.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ElementStyle3.Name = "ElementStyle3"
        '
        'ElementStyle2
        '
        Me.ElementStyle2.BackColor = System.Drawing.Color.LightGreen
        Me.ElementStyle2.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ElementStyle2.Name = "ElementStyle2"
        '
        'NodeConnector1
        '
        Me.NodeConnector1.LineColor = System.Drawing.Color.FromArgb(CType(CType(135,Byte),Integer), CType(CType(135,Byte),Integer), CType(CType(135,Byte),Integer))
        '
        'ButtonX2
        '
        resources.ApplyResources(Me.ButtonX2, "ButtonX2")
        Me.ButtonX2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX2.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ButtonX2.Name = "ButtonX2"
        Me.ButtonX2.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ToolTip1.SetToolTip(Me.ButtonX2, resources.GetString("ButtonX2.ToolTip"))
        '
        'ButtonX_Cal
        '
        resources.ApplyResources(Me.ButtonX_Cal, "ButtonX_Cal")
        Me.ButtonX_Cal.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX_Cal.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ButtonX_Cal.Image = My.Resources.Resources.icon_arrowmark
        Me.ButtonX_Cal.Name = "ButtonX_Cal"
        Me.ButtonX_Cal.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ToolTip1.SetToolTip(Me.ButtonX_Cal, resources.GetString("ButtonX_Cal.ToolTip"))
        '
        'ToolTip1
        '
        Me.ToolTip1.BackColor = System.Drawing.Color.White
        '
        'DialogCourse
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CaptionFont = New System.Drawing.Font("Segoe UI", 12!)
        Me.Controls.Add(Me.ButtonX_Cal)
        Me.Controls.Add(Me.ButtonX2)
        Me.Controls.Add(Me.AdvTree1)
        Me.Controls.Add(Me.LabelX3)
        Me.Controls.Add(Me.DateTimeInput_Start)
        Me.Controls.Add(Me.LabelX2)
        Me.Controls.Add(Me.ComboBoxEx_Room)
        Me.Controls.Add(Me.LabelX1)
        Me.Controls.Add(Me.ButtonX1)
        Me.DoubleBuffered = true
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "DialogCourse"
        Me.ShowIcon = false
        Me.ShowInTaskbar = false
        Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        CType(Me.DateTimeInput_Start,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.AdvTree1,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub

    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents DateTimeInput_Start As DevComponents.Editors.DateTimeAdv.DateTimeInput
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ComboBoxEx_Room As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ButtonX1 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents AdvTree1 As DevComponents.AdvTree.AdvTree
    Friend WithEvents ColumnHeader4 As DevComponents.AdvTree.ColumnHeader
    Friend WithEvents ColumnHeader5 As DevComponents.AdvTree.ColumnHeader
    Friend WithEvents ColumnHeader6 As DevComponents.AdvTree.ColumnHeader
    Friend WithEvents NodeConnector1 As DevComponents.AdvTree.NodeConnector
    Friend WithEvents ElementStyle1 As DevComponents.DotNetBar.ElementStyle
    Friend WithEvents Node1 As DevComponents.AdvTree.Node
    Friend WithEvents Node2 As DevComponents.AdvTree.Node
    Friend WithEvents ElementStyle2 As DevComponents.DotNetBar.ElementStyle
    Friend WithEvents ButtonX2 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX_Cal As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ElementStyle3 As DevComponents.DotNetBar.ElementStyle
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
