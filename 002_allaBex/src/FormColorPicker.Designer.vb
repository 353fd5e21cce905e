<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormColorPicker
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormColorPicker))
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.ButtonX_SelectColor = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonX1 = New DevComponents.DotNetBar.ButtonX()
        Me.Panel_Black = New DevComponents.DotNetBar.PanelEx()
        Me.Panel_Select = New DevComponents.DotNetBar.PanelEx()
        Me.Panel_Red = New DevComponents.DotNetBar.PanelEx()
        Me.Panel_Yellow = New DevComponents.DotNetBar.PanelEx()
        Me.Panel_White = New DevComponents.DotNetBar.PanelEx()
        Me.Panel_Blue = New DevComponents.DotNetBar.PanelEx()
        Me.Panel_Green = New DevComponents.DotNetBar.PanelEx()
        Me.SuspendLayout()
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
        Me.LabelX1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.LabelX1.WordWrap = True
        '
        'ButtonX_SelectColor
        '
        resources.ApplyResources(Me.ButtonX_SelectColor, "ButtonX_SelectColor")
        Me.ButtonX_SelectColor.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX_SelectColor.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ButtonX_SelectColor.Name = "ButtonX_SelectColor"
        Me.ButtonX_SelectColor.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        '
        'ButtonX1
        '
        resources.ApplyResources(Me.ButtonX1, "ButtonX1")
        Me.ButtonX1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX1.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ButtonX1.Name = "ButtonX1"
        Me.ButtonX1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        '
        'Panel_Black
        '
        resources.ApplyResources(Me.Panel_Black, "Panel_Black")
        Me.Panel_Black.CanvasColor = System.Drawing.SystemColors.Control
        Me.Panel_Black.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.Panel_Black.DisabledBackColor = System.Drawing.Color.Empty
        Me.Panel_Black.Name = "Panel_Black"
        Me.Panel_Black.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.Panel_Black.Style.BackColor1.Color = System.Drawing.Color.Black
        Me.Panel_Black.Style.BackColor2.Color = System.Drawing.Color.Black
        Me.Panel_Black.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.Panel_Black.Style.GradientAngle = 90
        '
        'Panel_Select
        '
        resources.ApplyResources(Me.Panel_Select, "Panel_Select")
        Me.Panel_Select.CanvasColor = System.Drawing.SystemColors.Control
        Me.Panel_Select.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.Panel_Select.DisabledBackColor = System.Drawing.Color.Empty
        Me.Panel_Select.Name = "Panel_Select"
        Me.Panel_Select.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.Panel_Select.Style.BackColor1.Color = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(216, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.Panel_Select.Style.BackColor2.Color = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(216, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.Panel_Select.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.Panel_Select.Style.GradientAngle = 90
        '
        'Panel_Red
        '
        resources.ApplyResources(Me.Panel_Red, "Panel_Red")
        Me.Panel_Red.CanvasColor = System.Drawing.SystemColors.Control
        Me.Panel_Red.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.Panel_Red.DisabledBackColor = System.Drawing.Color.Empty
        Me.Panel_Red.Name = "Panel_Red"
        Me.Panel_Red.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.Panel_Red.Style.BackColor1.Color = System.Drawing.Color.Red
        Me.Panel_Red.Style.BackColor2.Color = System.Drawing.Color.Red
        Me.Panel_Red.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.Panel_Red.Style.GradientAngle = 90
        '
        'Panel_Yellow
        '
        resources.ApplyResources(Me.Panel_Yellow, "Panel_Yellow")
        Me.Panel_Yellow.CanvasColor = System.Drawing.SystemColors.Control
        Me.Panel_Yellow.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.Panel_Yellow.DisabledBackColor = System.Drawing.Color.Empty
        Me.Panel_Yellow.Name = "Panel_Yellow"
        Me.Panel_Yellow.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.Panel_Yellow.Style.BackColor1.Color = System.Drawing.Color.Yellow
        Me.Panel_Yellow.Style.BackColor2.Color = System.Drawing.Color.Yellow
        Me.Panel_Yellow.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.Panel_Yellow.Style.GradientAngle = 90
        '
        'Panel_White
        '
        resources.ApplyResources(Me.Panel_White, "Panel_White")
        Me.Panel_White.CanvasColor = System.Drawing.SystemColors.Control
        Me.Panel_White.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.Panel_White.DisabledBackColor = System.Drawing.Color.Empty
        Me.Panel_White.Name = "Panel_White"
        Me.Panel_White.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.Panel_White.Style.BackColor1.Color = System.Drawing.Color.White
        Me.Panel_White.Style.BackColor2.Color = System.Drawing.Color.White
        Me.Panel_White.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.Panel_White.Style.BorderColor.Color = System.Drawing.Color.Black
        Me.Panel_White.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.Panel_White.Style.GradientAngle = 90
        '
        'Panel_Blue
        '
        resources.ApplyResources(Me.Panel_Blue, "Panel_Blue")
        Me.Panel_Blue.CanvasColor = System.Drawing.SystemColors.Control
        Me.Panel_Blue.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.Panel_Blue.DisabledBackColor = System.Drawing.Color.Empty
        Me.Panel_Blue.Name = "Panel_Blue"
        Me.Panel_Blue.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.Panel_Blue.Style.BackColor1.Color = System.Drawing.Color.Blue
        Me.Panel_Blue.Style.BackColor2.Color = System.Drawing.Color.Blue
        Me.Panel_Blue.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.Panel_Blue.Style.GradientAngle = 90
        '
        'Panel_Green
        '
        resources.ApplyResources(Me.Panel_Green, "Panel_Green")
        Me.Panel_Green.CanvasColor = System.Drawing.SystemColors.Control
        Me.Panel_Green.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.Office2010
        Me.Panel_Green.DisabledBackColor = System.Drawing.Color.Empty
        Me.Panel_Green.Name = "Panel_Green"
        Me.Panel_Green.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.Panel_Green.Style.BackColor1.Color = System.Drawing.Color.Green
        Me.Panel_Green.Style.BackColor2.Color = System.Drawing.Color.Green
        Me.Panel_Green.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.Panel_Green.Style.GradientAngle = 90
        '
        'FormColorPicker
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CaptionFont = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.Controls.Add(Me.Panel_Green)
        Me.Controls.Add(Me.Panel_Blue)
        Me.Controls.Add(Me.Panel_White)
        Me.Controls.Add(Me.Panel_Yellow)
        Me.Controls.Add(Me.Panel_Red)
        Me.Controls.Add(Me.Panel_Select)
        Me.Controls.Add(Me.Panel_Black)
        Me.Controls.Add(Me.ButtonX1)
        Me.Controls.Add(Me.ButtonX_SelectColor)
        Me.Controls.Add(Me.LabelX1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormColorPicker"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents ButtonX_SelectColor As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX1 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents Panel_Black As DevComponents.DotNetBar.PanelEx
    Friend WithEvents Panel_Select As DevComponents.DotNetBar.PanelEx
    Friend WithEvents Panel_Red As DevComponents.DotNetBar.PanelEx
    Friend WithEvents Panel_Yellow As DevComponents.DotNetBar.PanelEx
    Friend WithEvents Panel_White As DevComponents.DotNetBar.PanelEx
    Friend WithEvents Panel_Blue As DevComponents.DotNetBar.PanelEx
    Friend WithEvents Panel_Green As DevComponents.DotNetBar.PanelEx

End Class
