<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormQuize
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormQuize))
        Me.ButtonX_Send = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonX_Cancel = New DevComponents.DotNetBar.ButtonX()
        Me.TextBoxX_Q = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.ListBox_Select = New System.Windows.Forms.ListBox()
        Me.TextBoxX_Select = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.ButtonX_Add = New DevComponents.DotNetBar.ButtonX()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.ButtonX_Del = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonX_Read = New DevComponents.DotNetBar.ButtonX()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.IntegerInput_Time = New DevComponents.Editors.IntegerInput()
        Me.CheckBoxX_TimeLimit = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.CheckBoxX_Single = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.CheckBoxX_Mulutiple = New DevComponents.DotNetBar.Controls.CheckBoxX()
        CType(Me.IntegerInput_Time, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonX_Send
        '
        resources.ApplyResources(Me.ButtonX_Send, "ButtonX_Send")
        Me.ButtonX_Send.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX_Send.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.ButtonX_Send.Name = "ButtonX_Send"
        Me.ButtonX_Send.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'ButtonX_Cancel
        '
        resources.ApplyResources(Me.ButtonX_Cancel, "ButtonX_Cancel")
        Me.ButtonX_Cancel.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX_Cancel.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.ButtonX_Cancel.Name = "ButtonX_Cancel"
        Me.ButtonX_Cancel.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'TextBoxX_Q
        '
        resources.ApplyResources(Me.TextBoxX_Q, "TextBoxX_Q")
        Me.TextBoxX_Q.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBoxX_Q.Border.Class = "TextBoxBorder"
        Me.TextBoxX_Q.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxX_Q.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBoxX_Q.ButtonCustom.DisplayPosition"), Integer)
        Me.TextBoxX_Q.ButtonCustom.Image = CType(resources.GetObject("TextBoxX_Q.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBoxX_Q.ButtonCustom.Text = resources.GetString("TextBoxX_Q.ButtonCustom.Text")
        Me.TextBoxX_Q.ButtonCustom.Tooltip = resources.GetString("TextBoxX_Q.ButtonCustom.Tooltip")
        Me.TextBoxX_Q.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBoxX_Q.ButtonCustom2.DisplayPosition"), Integer)
        Me.TextBoxX_Q.ButtonCustom2.Image = CType(resources.GetObject("TextBoxX_Q.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBoxX_Q.ButtonCustom2.Text = resources.GetString("TextBoxX_Q.ButtonCustom2.Text")
        Me.TextBoxX_Q.ButtonCustom2.Tooltip = resources.GetString("TextBoxX_Q.ButtonCustom2.Tooltip")
        Me.TextBoxX_Q.DisabledBackColor = System.Drawing.Color.White
        Me.TextBoxX_Q.ForeColor = System.Drawing.Color.Black
        Me.TextBoxX_Q.Name = "TextBoxX_Q"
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
        Me.LabelX1.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'ListBox_Select
        '
        resources.ApplyResources(Me.ListBox_Select, "ListBox_Select")
        Me.ListBox_Select.BackColor = System.Drawing.Color.White
        Me.ListBox_Select.ForeColor = System.Drawing.Color.Black
        Me.ListBox_Select.FormattingEnabled = True
        Me.ListBox_Select.Name = "ListBox_Select"
        '
        'TextBoxX_Select
        '
        resources.ApplyResources(Me.TextBoxX_Select, "TextBoxX_Select")
        Me.TextBoxX_Select.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBoxX_Select.Border.Class = "TextBoxBorder"
        Me.TextBoxX_Select.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxX_Select.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBoxX_Select.ButtonCustom.DisplayPosition"), Integer)
        Me.TextBoxX_Select.ButtonCustom.Image = CType(resources.GetObject("TextBoxX_Select.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBoxX_Select.ButtonCustom.Text = resources.GetString("TextBoxX_Select.ButtonCustom.Text")
        Me.TextBoxX_Select.ButtonCustom.Tooltip = resources.GetString("TextBoxX_Select.ButtonCustom.Tooltip")
        Me.TextBoxX_Select.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBoxX_Select.ButtonCustom2.DisplayPosition"), Integer)
        Me.TextBoxX_Select.ButtonCustom2.Image = CType(resources.GetObject("TextBoxX_Select.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBoxX_Select.ButtonCustom2.Text = resources.GetString("TextBoxX_Select.ButtonCustom2.Text")
        Me.TextBoxX_Select.ButtonCustom2.Tooltip = resources.GetString("TextBoxX_Select.ButtonCustom2.Tooltip")
        Me.TextBoxX_Select.DisabledBackColor = System.Drawing.Color.White
        Me.TextBoxX_Select.ForeColor = System.Drawing.Color.Black
        Me.TextBoxX_Select.Name = "TextBoxX_Select"
        '
        'ButtonX_Add
        '
        resources.ApplyResources(Me.ButtonX_Add, "ButtonX_Add")
        Me.ButtonX_Add.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX_Add.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.ButtonX_Add.Name = "ButtonX_Add"
        Me.ButtonX_Add.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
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
        Me.LabelX2.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'ButtonX_Del
        '
        resources.ApplyResources(Me.ButtonX_Del, "ButtonX_Del")
        Me.ButtonX_Del.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX_Del.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.ButtonX_Del.Name = "ButtonX_Del"
        Me.ButtonX_Del.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'ButtonX_Read
        '
        resources.ApplyResources(Me.ButtonX_Read, "ButtonX_Read")
        Me.ButtonX_Read.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX_Read.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.ButtonX_Read.Name = "ButtonX_Read"
        Me.ButtonX_Read.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        resources.ApplyResources(Me.OpenFileDialog1, "OpenFileDialog1")
        '
        'IntegerInput_Time
        '
        resources.ApplyResources(Me.IntegerInput_Time, "IntegerInput_Time")
        '
        '
        '
        Me.IntegerInput_Time.BackColor = System.Drawing.Color.White
        Me.IntegerInput_Time.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.IntegerInput_Time.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.IntegerInput_Time.ButtonCalculator.DisplayPosition = CType(resources.GetObject("IntegerInput_Time.ButtonCalculator.DisplayPosition"), Integer)
        Me.IntegerInput_Time.ButtonCalculator.Image = CType(resources.GetObject("IntegerInput_Time.ButtonCalculator.Image"), System.Drawing.Image)
        Me.IntegerInput_Time.ButtonCalculator.Text = resources.GetString("IntegerInput_Time.ButtonCalculator.Text")
        Me.IntegerInput_Time.ButtonCalculator.Tooltip = resources.GetString("IntegerInput_Time.ButtonCalculator.Tooltip")
        '
        '
        '
        Me.IntegerInput_Time.ButtonClear.DisplayPosition = CType(resources.GetObject("IntegerInput_Time.ButtonClear.DisplayPosition"), Integer)
        Me.IntegerInput_Time.ButtonClear.Image = CType(resources.GetObject("IntegerInput_Time.ButtonClear.Image"), System.Drawing.Image)
        Me.IntegerInput_Time.ButtonClear.Text = resources.GetString("IntegerInput_Time.ButtonClear.Text")
        Me.IntegerInput_Time.ButtonClear.Tooltip = resources.GetString("IntegerInput_Time.ButtonClear.Tooltip")
        '
        '
        '
        Me.IntegerInput_Time.ButtonCustom.DisplayPosition = CType(resources.GetObject("IntegerInput_Time.ButtonCustom.DisplayPosition"), Integer)
        Me.IntegerInput_Time.ButtonCustom.Image = CType(resources.GetObject("IntegerInput_Time.ButtonCustom.Image"), System.Drawing.Image)
        Me.IntegerInput_Time.ButtonCustom.Text = resources.GetString("IntegerInput_Time.ButtonCustom.Text")
        Me.IntegerInput_Time.ButtonCustom.Tooltip = resources.GetString("IntegerInput_Time.ButtonCustom.Tooltip")
        '
        '
        '
        Me.IntegerInput_Time.ButtonCustom2.DisplayPosition = CType(resources.GetObject("IntegerInput_Time.ButtonCustom2.DisplayPosition"), Integer)
        Me.IntegerInput_Time.ButtonCustom2.Image = CType(resources.GetObject("IntegerInput_Time.ButtonCustom2.Image"), System.Drawing.Image)
        Me.IntegerInput_Time.ButtonCustom2.Text = resources.GetString("IntegerInput_Time.ButtonCustom2.Text")
        Me.IntegerInput_Time.ButtonCustom2.Tooltip = resources.GetString("IntegerInput_Time.ButtonCustom2.Tooltip")
        '
        '
        '
        Me.IntegerInput_Time.ButtonDropDown.DisplayPosition = CType(resources.GetObject("IntegerInput_Time.ButtonDropDown.DisplayPosition"), Integer)
        Me.IntegerInput_Time.ButtonDropDown.Image = CType(resources.GetObject("IntegerInput_Time.ButtonDropDown.Image"), System.Drawing.Image)
        Me.IntegerInput_Time.ButtonDropDown.Text = resources.GetString("IntegerInput_Time.ButtonDropDown.Text")
        Me.IntegerInput_Time.ButtonDropDown.Tooltip = resources.GetString("IntegerInput_Time.ButtonDropDown.Tooltip")
        '
        '
        '
        Me.IntegerInput_Time.ButtonFreeText.Checked = True
        Me.IntegerInput_Time.ButtonFreeText.DisplayPosition = CType(resources.GetObject("IntegerInput_Time.ButtonFreeText.DisplayPosition"), Integer)
        Me.IntegerInput_Time.ButtonFreeText.Image = CType(resources.GetObject("IntegerInput_Time.ButtonFreeText.Image"), System.Drawing.Image)
        Me.IntegerInput_Time.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.IntegerInput_Time.ButtonFreeText.Text = resources.GetString("IntegerInput_Time.ButtonFreeText.Text")
        Me.IntegerInput_Time.ButtonFreeText.Tooltip = resources.GetString("IntegerInput_Time.ButtonFreeText.Tooltip")
        Me.IntegerInput_Time.ForeColor = System.Drawing.Color.Black
        Me.IntegerInput_Time.FreeTextEntryMode = True
        Me.IntegerInput_Time.Name = "IntegerInput_Time"
        Me.IntegerInput_Time.ShowUpDown = True
        Me.IntegerInput_Time.Value = 60
        '
        'CheckBoxX_TimeLimit
        '
        resources.ApplyResources(Me.CheckBoxX_TimeLimit, "CheckBoxX_TimeLimit")
        Me.CheckBoxX_TimeLimit.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.CheckBoxX_TimeLimit.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.CheckBoxX_TimeLimit.Checked = True
        Me.CheckBoxX_TimeLimit.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxX_TimeLimit.CheckValue = "Y"
        Me.CheckBoxX_TimeLimit.ForeColor = System.Drawing.Color.Black
        Me.CheckBoxX_TimeLimit.Name = "CheckBoxX_TimeLimit"
        Me.CheckBoxX_TimeLimit.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2010
        '
        'CheckBoxX_Single
        '
        resources.ApplyResources(Me.CheckBoxX_Single, "CheckBoxX_Single")
        Me.CheckBoxX_Single.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.CheckBoxX_Single.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.CheckBoxX_Single.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
        Me.CheckBoxX_Single.ForeColor = System.Drawing.Color.Black
        Me.CheckBoxX_Single.Name = "CheckBoxX_Single"
        Me.CheckBoxX_Single.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2012
        '
        'CheckBoxX_Mulutiple
        '
        resources.ApplyResources(Me.CheckBoxX_Mulutiple, "CheckBoxX_Mulutiple")
        Me.CheckBoxX_Mulutiple.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.CheckBoxX_Mulutiple.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.CheckBoxX_Mulutiple.CheckBoxStyle = DevComponents.DotNetBar.eCheckBoxStyle.RadioButton
        Me.CheckBoxX_Mulutiple.ForeColor = System.Drawing.Color.Black
        Me.CheckBoxX_Mulutiple.Name = "CheckBoxX_Mulutiple"
        Me.CheckBoxX_Mulutiple.Style = DevComponents.DotNetBar.eDotNetBarStyle.VS2012
        '
        'FormQuize
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CaptionFont = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.Controls.Add(Me.CheckBoxX_Mulutiple)
        Me.Controls.Add(Me.CheckBoxX_Single)
        Me.Controls.Add(Me.CheckBoxX_TimeLimit)
        Me.Controls.Add(Me.IntegerInput_Time)
        Me.Controls.Add(Me.ButtonX_Read)
        Me.Controls.Add(Me.ButtonX_Del)
        Me.Controls.Add(Me.LabelX2)
        Me.Controls.Add(Me.ButtonX_Add)
        Me.Controls.Add(Me.TextBoxX_Select)
        Me.Controls.Add(Me.ListBox_Select)
        Me.Controls.Add(Me.LabelX1)
        Me.Controls.Add(Me.TextBoxX_Q)
        Me.Controls.Add(Me.ButtonX_Cancel)
        Me.Controls.Add(Me.ButtonX_Send)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormQuize"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        CType(Me.IntegerInput_Time, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonX_Send As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX_Cancel As DevComponents.DotNetBar.ButtonX
    Friend WithEvents TextBoxX_Q As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ListBox_Select As System.Windows.Forms.ListBox
    Friend WithEvents TextBoxX_Select As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents ButtonX_Add As DevComponents.DotNetBar.ButtonX
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ButtonX_Del As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX_Read As DevComponents.DotNetBar.ButtonX
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents IntegerInput_Time As DevComponents.Editors.IntegerInput
    Friend WithEvents CheckBoxX_TimeLimit As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents CheckBoxX_Single As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents CheckBoxX_Mulutiple As DevComponents.DotNetBar.Controls.CheckBoxX
End Class
