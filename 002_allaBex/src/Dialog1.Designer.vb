<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dialog1
    Inherits DevComponents.DotNetBar.Metro.MetroForm

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Dialog1))
        Me.TextBox_Name = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.TextBox_Email = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.LabelX3 = New DevComponents.DotNetBar.LabelX()
        Me.TextBox_Cource = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX5 = New DevComponents.DotNetBar.LabelX()
        Me.TextBox_Room = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.OK_Button = New DevComponents.DotNetBar.ButtonX()
        Me.Cancel_Button = New DevComponents.DotNetBar.ButtonX()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TabControl1 = New DevComponents.DotNetBar.TabControl()
        Me.TabControlPanel1 = New DevComponents.DotNetBar.TabControlPanel()
        Me.LabelX_OldPassword = New DevComponents.DotNetBar.LabelX()
        Me.Label_CustCD = New DevComponents.DotNetBar.LabelX()
        Me.ComboBox_CustCD = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.TextBox_Password_New2 = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX_Password_New2 = New DevComponents.DotNetBar.LabelX()
        Me.TextBox_Password_New = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX_Password_New = New DevComponents.DotNetBar.LabelX()
        Me.TextBox_Password = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX4 = New DevComponents.DotNetBar.LabelX()
        Me.TextBox_LoginID = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX_Password = New DevComponents.DotNetBar.LabelX()
        Me.TabItem1 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.TabControlPanel2 = New DevComponents.DotNetBar.TabControlPanel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.TabItem2 = New DevComponents.DotNetBar.TabItem(Me.components)
        Me.Label_Message = New DevComponents.DotNetBar.LabelX()
        Me.TouchKeyboard1 = New DevComponents.DotNetBar.Keyboard.TouchKeyboard()
        Me.ButtonX_keyboard = New DevComponents.DotNetBar.ButtonX()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabControlPanel1.SuspendLayout()
        Me.TabControlPanel2.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextBox_Name
        '
        resources.ApplyResources(Me.TextBox_Name, "TextBox_Name")
        Me.TextBox_Name.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBox_Name.Border.Class = "TextBoxBorder"
        Me.TextBox_Name.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.TextBox_Name.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBox_Name.ButtonCustom.DisplayPosition"), Integer)
        Me.TextBox_Name.ButtonCustom.Image = CType(resources.GetObject("TextBox_Name.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBox_Name.ButtonCustom.Text = resources.GetString("TextBox_Name.ButtonCustom.Text")
        Me.TextBox_Name.ButtonCustom.Tooltip = resources.GetString("TextBox_Name.ButtonCustom.Tooltip")
        '
        '
        '
        Me.TextBox_Name.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBox_Name.ButtonCustom2.DisplayPosition"), Integer)
        Me.TextBox_Name.ButtonCustom2.Image = CType(resources.GetObject("TextBox_Name.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBox_Name.ButtonCustom2.Text = resources.GetString("TextBox_Name.ButtonCustom2.Text")
        Me.TextBox_Name.ButtonCustom2.Tooltip = resources.GetString("TextBox_Name.ButtonCustom2.Tooltip")
        Me.TextBox_Name.DisabledBackColor = System.Drawing.Color.White
        Me.TextBox_Name.ForeColor = System.Drawing.Color.Black
        Me.TextBox_Name.Name = "TextBox_Name"
        '
        'TextBox_Email
        '
        resources.ApplyResources(Me.TextBox_Email, "TextBox_Email")
        Me.TextBox_Email.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBox_Email.Border.Class = "TextBoxBorder"
        Me.TextBox_Email.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.TextBox_Email.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBox_Email.ButtonCustom.DisplayPosition"), Integer)
        Me.TextBox_Email.ButtonCustom.Image = CType(resources.GetObject("TextBox_Email.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBox_Email.ButtonCustom.Text = resources.GetString("TextBox_Email.ButtonCustom.Text")
        Me.TextBox_Email.ButtonCustom.Tooltip = resources.GetString("TextBox_Email.ButtonCustom.Tooltip")
        '
        '
        '
        Me.TextBox_Email.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBox_Email.ButtonCustom2.DisplayPosition"), Integer)
        Me.TextBox_Email.ButtonCustom2.Image = CType(resources.GetObject("TextBox_Email.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBox_Email.ButtonCustom2.Text = resources.GetString("TextBox_Email.ButtonCustom2.Text")
        Me.TextBox_Email.ButtonCustom2.Tooltip = resources.GetString("TextBox_Email.ButtonCustom2.Tooltip")
        Me.TextBox_Email.DisabledBackColor = System.Drawing.Color.White
        Me.TextBox_Email.ForeColor = System.Drawing.Color.Black
        Me.TextBox_Email.Name = "TextBox_Email"
        '
        'LabelX1
        '
        resources.ApplyResources(Me.LabelX1, "LabelX1")
        '
        '
        '
        Me.LabelX1.BackColor = System.Drawing.Color.Transparent
        Me.LabelX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX1.ForeColor = System.Drawing.Color.Black
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'LabelX2
        '
        resources.ApplyResources(Me.LabelX2, "LabelX2")
        '
        '
        '
        Me.LabelX2.BackColor = System.Drawing.Color.Transparent
        Me.LabelX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX2.ForeColor = System.Drawing.Color.Black
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'LabelX3
        '
        resources.ApplyResources(Me.LabelX3, "LabelX3")
        '
        '
        '
        Me.LabelX3.BackColor = System.Drawing.Color.Transparent
        Me.LabelX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX3.ForeColor = System.Drawing.Color.Black
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'TextBox_Cource
        '
        resources.ApplyResources(Me.TextBox_Cource, "TextBox_Cource")
        Me.TextBox_Cource.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBox_Cource.Border.Class = "TextBoxBorder"
        Me.TextBox_Cource.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.TextBox_Cource.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBox_Cource.ButtonCustom.DisplayPosition"), Integer)
        Me.TextBox_Cource.ButtonCustom.Image = CType(resources.GetObject("TextBox_Cource.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBox_Cource.ButtonCustom.Text = resources.GetString("TextBox_Cource.ButtonCustom.Text")
        Me.TextBox_Cource.ButtonCustom.Tooltip = resources.GetString("TextBox_Cource.ButtonCustom.Tooltip")
        '
        '
        '
        Me.TextBox_Cource.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBox_Cource.ButtonCustom2.DisplayPosition"), Integer)
        Me.TextBox_Cource.ButtonCustom2.Image = CType(resources.GetObject("TextBox_Cource.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBox_Cource.ButtonCustom2.Text = resources.GetString("TextBox_Cource.ButtonCustom2.Text")
        Me.TextBox_Cource.ButtonCustom2.Tooltip = resources.GetString("TextBox_Cource.ButtonCustom2.Tooltip")
        Me.TextBox_Cource.DisabledBackColor = System.Drawing.Color.White
        Me.TextBox_Cource.ForeColor = System.Drawing.Color.Black
        Me.TextBox_Cource.Name = "TextBox_Cource"
        Me.TextBox_Cource.ReadOnly = True
        '
        'LabelX5
        '
        resources.ApplyResources(Me.LabelX5, "LabelX5")
        '
        '
        '
        Me.LabelX5.BackColor = System.Drawing.Color.Transparent
        Me.LabelX5.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX5.ForeColor = System.Drawing.Color.Black
        Me.LabelX5.Name = "LabelX5"
        Me.LabelX5.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'TextBox_Room
        '
        resources.ApplyResources(Me.TextBox_Room, "TextBox_Room")
        Me.TextBox_Room.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBox_Room.Border.Class = "TextBoxBorder"
        Me.TextBox_Room.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.TextBox_Room.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBox_Room.ButtonCustom.DisplayPosition"), Integer)
        Me.TextBox_Room.ButtonCustom.Image = CType(resources.GetObject("TextBox_Room.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBox_Room.ButtonCustom.Text = resources.GetString("TextBox_Room.ButtonCustom.Text")
        Me.TextBox_Room.ButtonCustom.Tooltip = resources.GetString("TextBox_Room.ButtonCustom.Tooltip")
        '
        '
        '
        Me.TextBox_Room.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBox_Room.ButtonCustom2.DisplayPosition"), Integer)
        Me.TextBox_Room.ButtonCustom2.Image = CType(resources.GetObject("TextBox_Room.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBox_Room.ButtonCustom2.Text = resources.GetString("TextBox_Room.ButtonCustom2.Text")
        Me.TextBox_Room.ButtonCustom2.Tooltip = resources.GetString("TextBox_Room.ButtonCustom2.Tooltip")
        Me.TextBox_Room.DisabledBackColor = System.Drawing.Color.White
        Me.TextBox_Room.ForeColor = System.Drawing.Color.Black
        Me.TextBox_Room.Name = "TextBox_Room"
        Me.TextBox_Room.ReadOnly = True
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.OK_Button.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.OK_Button.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.Cancel_Button.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Cancel_Button.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.ForeColor = System.Drawing.Color.Black
        Me.PictureBox1.Image = My.Resources.Resources.icon_viewer_90
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'TabControl1
        '
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.BackColor = System.Drawing.Color.White
        Me.TabControl1.CanReorderTabs = True
        Me.TabControl1.ColorScheme.TabBackground = System.Drawing.Color.White
        Me.TabControl1.ColorScheme.TabBorder = System.Drawing.Color.White
        Me.TabControl1.ColorScheme.TabItemBackground = System.Drawing.Color.White
        Me.TabControl1.ColorScheme.TabItemBackgroundColorBlend.AddRange(New DevComponents.DotNetBar.BackgroundColorBlend() {New DevComponents.DotNetBar.BackgroundColorBlend(System.Drawing.Color.Empty, 0.0!), New DevComponents.DotNetBar.BackgroundColorBlend(System.Drawing.Color.Empty, 0.45!), New DevComponents.DotNetBar.BackgroundColorBlend(System.Drawing.Color.Empty, 0.45!), New DevComponents.DotNetBar.BackgroundColorBlend(System.Drawing.Color.Empty, 1.0!)})
        Me.TabControl1.ColorScheme.TabItemBorder = System.Drawing.Color.White
        Me.TabControl1.ColorScheme.TabItemHotBackgroundColorBlend.AddRange(New DevComponents.DotNetBar.BackgroundColorBlend() {New DevComponents.DotNetBar.BackgroundColorBlend(System.Drawing.Color.FromArgb(CType(CType(19, Byte), Integer), CType(CType(158, Byte), Integer), CType(CType(19, Byte), Integer)), 0.0!), New DevComponents.DotNetBar.BackgroundColorBlend(System.Drawing.Color.Empty, 0.45!), New DevComponents.DotNetBar.BackgroundColorBlend(System.Drawing.Color.Empty, 0.45!), New DevComponents.DotNetBar.BackgroundColorBlend(System.Drawing.Color.Empty, 1.0!)})
        Me.TabControl1.ColorScheme.TabItemSelectedBackgroundColorBlend.AddRange(New DevComponents.DotNetBar.BackgroundColorBlend() {New DevComponents.DotNetBar.BackgroundColorBlend(System.Drawing.Color.Green, 0.0!), New DevComponents.DotNetBar.BackgroundColorBlend(System.Drawing.Color.Empty, 0.45!), New DevComponents.DotNetBar.BackgroundColorBlend(System.Drawing.Color.Empty, 0.45!), New DevComponents.DotNetBar.BackgroundColorBlend(System.Drawing.Color.Empty, 1.0!)})
        Me.TabControl1.Controls.Add(Me.TabControlPanel1)
        Me.TabControl1.Controls.Add(Me.TabControlPanel2)
        Me.TabControl1.ForeColor = System.Drawing.Color.Black
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedTabFont = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TabControl1.SelectedTabIndex = 0
        Me.TabControl1.Style = DevComponents.DotNetBar.eTabStripStyle.StyleManagerControlled
        Me.TabControl1.TabAlignment = DevComponents.DotNetBar.eTabStripAlignment.Bottom
        Me.TabControl1.TabLayoutType = DevComponents.DotNetBar.eTabLayoutType.FixedWithNavigationBox
        Me.TabControl1.Tabs.Add(Me.TabItem1)
        Me.TabControl1.Tabs.Add(Me.TabItem2)
        '
        'TabControlPanel1
        '
        resources.ApplyResources(Me.TabControlPanel1, "TabControlPanel1")
        Me.TabControlPanel1.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.TabControlPanel1.Controls.Add(Me.PictureBox1)
        Me.TabControlPanel1.Controls.Add(Me.LabelX_OldPassword)
        Me.TabControlPanel1.Controls.Add(Me.Label_CustCD)
        Me.TabControlPanel1.Controls.Add(Me.ComboBox_CustCD)
        Me.TabControlPanel1.Controls.Add(Me.TextBox_Password_New2)
        Me.TabControlPanel1.Controls.Add(Me.LabelX_Password_New2)
        Me.TabControlPanel1.Controls.Add(Me.TextBox_Password_New)
        Me.TabControlPanel1.Controls.Add(Me.LabelX_Password_New)
        Me.TabControlPanel1.Controls.Add(Me.TextBox_Password)
        Me.TabControlPanel1.Controls.Add(Me.LabelX4)
        Me.TabControlPanel1.Controls.Add(Me.TextBox_LoginID)
        Me.TabControlPanel1.Controls.Add(Me.LabelX_Password)
        Me.TabControlPanel1.DisabledBackColor = System.Drawing.Color.Empty
        Me.TabControlPanel1.Name = "TabControlPanel1"
        Me.TabControlPanel1.Style.BackColor1.Color = System.Drawing.Color.White
        Me.TabControlPanel1.Style.BackColor2.Color = System.Drawing.Color.White
        Me.TabControlPanel1.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel1.Style.BorderColor.Color = System.Drawing.Color.White
        Me.TabControlPanel1.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Top) _
            Or DevComponents.DotNetBar.eBorderSide.Right), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel1.Style.GradientAngle = -90
        Me.TabControlPanel1.TabItem = Me.TabItem1
        '
        'LabelX_OldPassword
        '
        resources.ApplyResources(Me.LabelX_OldPassword, "LabelX_OldPassword")
        '
        '
        '
        Me.LabelX_OldPassword.BackColor = System.Drawing.Color.Transparent
        Me.LabelX_OldPassword.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX_OldPassword.ForeColor = System.Drawing.Color.Black
        Me.LabelX_OldPassword.Name = "LabelX_OldPassword"
        Me.LabelX_OldPassword.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'Label_CustCD
        '
        resources.ApplyResources(Me.Label_CustCD, "Label_CustCD")
        '
        '
        '
        Me.Label_CustCD.BackColor = System.Drawing.Color.Transparent
        Me.Label_CustCD.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.Label_CustCD.ForeColor = System.Drawing.Color.Black
        Me.Label_CustCD.Name = "Label_CustCD"
        Me.Label_CustCD.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'ComboBox_CustCD
        '
        resources.ApplyResources(Me.ComboBox_CustCD, "ComboBox_CustCD")
        Me.ComboBox_CustCD.DisplayMember = "Text"
        Me.ComboBox_CustCD.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBox_CustCD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_CustCD.ForeColor = System.Drawing.Color.Black
        Me.ComboBox_CustCD.FormattingEnabled = True
        Me.ComboBox_CustCD.Name = "ComboBox_CustCD"
        Me.ComboBox_CustCD.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'TextBox_Password_New2
        '
        resources.ApplyResources(Me.TextBox_Password_New2, "TextBox_Password_New2")
        Me.TextBox_Password_New2.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBox_Password_New2.Border.Class = "TextBoxBorder"
        Me.TextBox_Password_New2.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.TextBox_Password_New2.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBox_Password_New2.ButtonCustom.DisplayPosition"), Integer)
        Me.TextBox_Password_New2.ButtonCustom.Image = CType(resources.GetObject("TextBox_Password_New2.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBox_Password_New2.ButtonCustom.Text = resources.GetString("TextBox_Password_New2.ButtonCustom.Text")
        Me.TextBox_Password_New2.ButtonCustom.Tooltip = resources.GetString("TextBox_Password_New2.ButtonCustom.Tooltip")
        '
        '
        '
        Me.TextBox_Password_New2.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBox_Password_New2.ButtonCustom2.DisplayPosition"), Integer)
        Me.TextBox_Password_New2.ButtonCustom2.Image = CType(resources.GetObject("TextBox_Password_New2.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBox_Password_New2.ButtonCustom2.Text = resources.GetString("TextBox_Password_New2.ButtonCustom2.Text")
        Me.TextBox_Password_New2.ButtonCustom2.Tooltip = resources.GetString("TextBox_Password_New2.ButtonCustom2.Tooltip")
        Me.TextBox_Password_New2.DisabledBackColor = System.Drawing.Color.White
        Me.TextBox_Password_New2.ForeColor = System.Drawing.Color.Black
        Me.TextBox_Password_New2.Name = "TextBox_Password_New2"
        '
        'LabelX_Password_New2
        '
        resources.ApplyResources(Me.LabelX_Password_New2, "LabelX_Password_New2")
        '
        '
        '
        Me.LabelX_Password_New2.BackColor = System.Drawing.Color.Transparent
        Me.LabelX_Password_New2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX_Password_New2.ForeColor = System.Drawing.Color.Black
        Me.LabelX_Password_New2.Name = "LabelX_Password_New2"
        Me.LabelX_Password_New2.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'TextBox_Password_New
        '
        resources.ApplyResources(Me.TextBox_Password_New, "TextBox_Password_New")
        Me.TextBox_Password_New.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBox_Password_New.Border.Class = "TextBoxBorder"
        Me.TextBox_Password_New.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.TextBox_Password_New.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBox_Password_New.ButtonCustom.DisplayPosition"), Integer)
        Me.TextBox_Password_New.ButtonCustom.Image = CType(resources.GetObject("TextBox_Password_New.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBox_Password_New.ButtonCustom.Text = resources.GetString("TextBox_Password_New.ButtonCustom.Text")
        Me.TextBox_Password_New.ButtonCustom.Tooltip = resources.GetString("TextBox_Password_New.ButtonCustom.Tooltip")
        '
        '
        '
        Me.TextBox_Password_New.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBox_Password_New.ButtonCustom2.DisplayPosition"), Integer)
        Me.TextBox_Password_New.ButtonCustom2.Image = CType(resources.GetObject("TextBox_Password_New.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBox_Password_New.ButtonCustom2.Text = resources.GetString("TextBox_Password_New.ButtonCustom2.Text")
        Me.TextBox_Password_New.ButtonCustom2.Tooltip = resources.GetString("TextBox_Password_New.ButtonCustom2.Tooltip")
        Me.TextBox_Password_New.DisabledBackColor = System.Drawing.Color.White
        Me.TextBox_Password_New.ForeColor = System.Drawing.Color.Black
        Me.TextBox_Password_New.Name = "TextBox_Password_New"
        '
        'LabelX_Password_New
        '
        resources.ApplyResources(Me.LabelX_Password_New, "LabelX_Password_New")
        '
        '
        '
        Me.LabelX_Password_New.BackColor = System.Drawing.Color.Transparent
        Me.LabelX_Password_New.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX_Password_New.ForeColor = System.Drawing.Color.Black
        Me.LabelX_Password_New.Name = "LabelX_Password_New"
        Me.LabelX_Password_New.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'TextBox_Password
        '
        resources.ApplyResources(Me.TextBox_Password, "TextBox_Password")
        Me.TextBox_Password.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBox_Password.Border.Class = "TextBoxBorder"
        Me.TextBox_Password.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.TextBox_Password.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBox_Password.ButtonCustom.DisplayPosition"), Integer)
        Me.TextBox_Password.ButtonCustom.Image = CType(resources.GetObject("TextBox_Password.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBox_Password.ButtonCustom.Text = resources.GetString("TextBox_Password.ButtonCustom.Text")
        Me.TextBox_Password.ButtonCustom.Tooltip = resources.GetString("TextBox_Password.ButtonCustom.Tooltip")
        '
        '
        '
        Me.TextBox_Password.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBox_Password.ButtonCustom2.DisplayPosition"), Integer)
        Me.TextBox_Password.ButtonCustom2.Image = CType(resources.GetObject("TextBox_Password.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBox_Password.ButtonCustom2.Text = resources.GetString("TextBox_Password.ButtonCustom2.Text")
        Me.TextBox_Password.ButtonCustom2.Tooltip = resources.GetString("TextBox_Password.ButtonCustom2.Tooltip")
        Me.TextBox_Password.DisabledBackColor = System.Drawing.Color.White
        Me.TextBox_Password.ForeColor = System.Drawing.Color.Black
        Me.TextBox_Password.Name = "TextBox_Password"
        '
        'LabelX4
        '
        resources.ApplyResources(Me.LabelX4, "LabelX4")
        '
        '
        '
        Me.LabelX4.BackColor = System.Drawing.Color.Transparent
        Me.LabelX4.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX4.ForeColor = System.Drawing.Color.Black
        Me.LabelX4.Name = "LabelX4"
        Me.LabelX4.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'TextBox_LoginID
        '
        resources.ApplyResources(Me.TextBox_LoginID, "TextBox_LoginID")
        Me.TextBox_LoginID.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBox_LoginID.Border.Class = "TextBoxBorder"
        Me.TextBox_LoginID.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.TextBox_LoginID.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBox_LoginID.ButtonCustom.DisplayPosition"), Integer)
        Me.TextBox_LoginID.ButtonCustom.Image = CType(resources.GetObject("TextBox_LoginID.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBox_LoginID.ButtonCustom.Text = resources.GetString("TextBox_LoginID.ButtonCustom.Text")
        Me.TextBox_LoginID.ButtonCustom.Tooltip = resources.GetString("TextBox_LoginID.ButtonCustom.Tooltip")
        '
        '
        '
        Me.TextBox_LoginID.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBox_LoginID.ButtonCustom2.DisplayPosition"), Integer)
        Me.TextBox_LoginID.ButtonCustom2.Image = CType(resources.GetObject("TextBox_LoginID.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBox_LoginID.ButtonCustom2.Text = resources.GetString("TextBox_LoginID.ButtonCustom2.Text")
        Me.TextBox_LoginID.ButtonCustom2.Tooltip = resources.GetString("TextBox_LoginID.ButtonCustom2.Tooltip")
        Me.TextBox_LoginID.DisabledBackColor = System.Drawing.Color.White
        Me.TextBox_LoginID.ForeColor = System.Drawing.Color.Black
        Me.TextBox_LoginID.Name = "TextBox_LoginID"
        '
        'LabelX_Password
        '
        resources.ApplyResources(Me.LabelX_Password, "LabelX_Password")
        '
        '
        '
        Me.LabelX_Password.BackColor = System.Drawing.Color.Transparent
        Me.LabelX_Password.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX_Password.ForeColor = System.Drawing.Color.Black
        Me.LabelX_Password.Name = "LabelX_Password"
        Me.LabelX_Password.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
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
        Me.TabControlPanel2.Controls.Add(Me.PictureBox2)
        Me.TabControlPanel2.Controls.Add(Me.LabelX1)
        Me.TabControlPanel2.Controls.Add(Me.TextBox_Name)
        Me.TabControlPanel2.Controls.Add(Me.LabelX2)
        Me.TabControlPanel2.Controls.Add(Me.TextBox_Email)
        Me.TabControlPanel2.DisabledBackColor = System.Drawing.Color.Empty
        Me.TabControlPanel2.Name = "TabControlPanel2"
        Me.TabControlPanel2.Style.BackColor1.Color = System.Drawing.Color.White
        Me.TabControlPanel2.Style.BackColor2.Color = System.Drawing.Color.White
        Me.TabControlPanel2.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.TabControlPanel2.Style.BorderColor.Color = System.Drawing.Color.White
        Me.TabControlPanel2.Style.BorderSide = CType(((DevComponents.DotNetBar.eBorderSide.Left Or DevComponents.DotNetBar.eBorderSide.Top) _
            Or DevComponents.DotNetBar.eBorderSide.Right), DevComponents.DotNetBar.eBorderSide)
        Me.TabControlPanel2.Style.GradientAngle = -90
        Me.TabControlPanel2.TabItem = Me.TabItem2
        '
        'PictureBox2
        '
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.ForeColor = System.Drawing.Color.Black
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'TabItem2
        '
        Me.TabItem2.AttachedControl = Me.TabControlPanel2
        Me.TabItem2.Name = "TabItem2"
        resources.ApplyResources(Me.TabItem2, "TabItem2")
        '
        'Label_Message
        '
        resources.ApplyResources(Me.Label_Message, "Label_Message")
        '
        '
        '
        Me.Label_Message.BackColor = System.Drawing.Color.Transparent
        Me.Label_Message.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.Label_Message.ForeColor = System.Drawing.Color.Black
        Me.Label_Message.Name = "Label_Message"
        Me.Label_Message.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'TouchKeyboard1
        '
        Me.TouchKeyboard1.FloatingLocation = New System.Drawing.Point(0, 0)
        Me.TouchKeyboard1.FloatingSize = New System.Drawing.Size(740, 250)
        Me.TouchKeyboard1.Location = New System.Drawing.Point(0, 0)
        Me.TouchKeyboard1.Size = New System.Drawing.Size(740, 250)
        Me.TouchKeyboard1.Text = ""
        '
        'ButtonX_keyboard
        '
        resources.ApplyResources(Me.ButtonX_keyboard, "ButtonX_keyboard")
        Me.ButtonX_keyboard.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX_keyboard.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.ButtonX_keyboard.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ButtonX_keyboard.FocusCuesEnabled = False
        Me.ButtonX_keyboard.Name = "ButtonX_keyboard"
        Me.ButtonX_keyboard.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ButtonX_keyboard.Symbol = ChrW(&HF11C)
        Me.ButtonX_keyboard.SymbolSize = 25.0!
        '
        'Dialog1
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ControlBox = False
        Me.Controls.Add(Me.ButtonX_keyboard)
        Me.Controls.Add(Me.Label_Message)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.TextBox_Room)
        Me.Controls.Add(Me.LabelX5)
        Me.Controls.Add(Me.TextBox_Cource)
        Me.Controls.Add(Me.LabelX3)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Dialog1"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabControlPanel1.ResumeLayout(False)
        Me.TabControlPanel1.PerformLayout()
        Me.TabControlPanel2.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TextBox_Name As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents TextBox_Email As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.LabelX
    Friend WithEvents TextBox_Cource As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX5 As DevComponents.DotNetBar.LabelX
    Friend WithEvents TextBox_Room As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents OK_Button As DevComponents.DotNetBar.ButtonX
    Friend WithEvents Cancel_Button As DevComponents.DotNetBar.ButtonX
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TabControl1 As DevComponents.DotNetBar.TabControl
    Friend WithEvents TabControlPanel1 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents TabItem1 As DevComponents.DotNetBar.TabItem
    Friend WithEvents TabControlPanel2 As DevComponents.DotNetBar.TabControlPanel
    Friend WithEvents TabItem2 As DevComponents.DotNetBar.TabItem
    Friend WithEvents LabelX4 As DevComponents.DotNetBar.LabelX
    Friend WithEvents TextBox_LoginID As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX_Password As DevComponents.DotNetBar.LabelX
    Friend WithEvents TextBox_Password As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX_Password_New As DevComponents.DotNetBar.LabelX
    Friend WithEvents TextBox_Password_New As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents TextBox_Password_New2 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX_Password_New2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents Label_Message As DevComponents.DotNetBar.LabelX
    Friend WithEvents Label_CustCD As DevComponents.DotNetBar.LabelX
    Friend WithEvents ComboBox_CustCD As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents LabelX_OldPassword As DevComponents.DotNetBar.LabelX
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents TouchKeyboard1 As DevComponents.DotNetBar.Keyboard.TouchKeyboard
    Friend WithEvents ButtonX_keyboard As DevComponents.DotNetBar.ButtonX
End Class
