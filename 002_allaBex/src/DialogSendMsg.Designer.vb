<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogSendMsg
    Inherits DevComponents.DotNetBar.Metro.MetroForm

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DialogSendMsg))
        Me.ButtonX1 = New DevComponents.DotNetBar.ButtonX()
        Me.ButtonX2 = New DevComponents.DotNetBar.ButtonX()
        Me.TextBoxX_Msg = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.SuspendLayout()
        '
        'ButtonX1
        '
        resources.ApplyResources(Me.ButtonX1, "ButtonX1")
        Me.ButtonX1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX1.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2010
        Me.ButtonX1.Name = "ButtonX1"
        Me.ButtonX1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'ButtonX2
        '
        resources.ApplyResources(Me.ButtonX2, "ButtonX2")
        Me.ButtonX2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX2.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2010
        Me.ButtonX2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonX2.Name = "ButtonX2"
        Me.ButtonX2.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'TextBoxX_Msg
        '
        resources.ApplyResources(Me.TextBoxX_Msg, "TextBoxX_Msg")
        Me.TextBoxX_Msg.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBoxX_Msg.Border.Class = "TextBoxBorder"
        Me.TextBoxX_Msg.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        '
        '
        '
        Me.TextBoxX_Msg.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBoxX_Msg.ButtonCustom.DisplayPosition"), Integer)
        Me.TextBoxX_Msg.ButtonCustom.Image = CType(resources.GetObject("TextBoxX_Msg.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBoxX_Msg.ButtonCustom.Text = resources.GetString("TextBoxX_Msg.ButtonCustom.Text")
        Me.TextBoxX_Msg.ButtonCustom.Tooltip = resources.GetString("TextBoxX_Msg.ButtonCustom.Tooltip")
        '
        '
        '
        Me.TextBoxX_Msg.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBoxX_Msg.ButtonCustom2.DisplayPosition"), Integer)
        Me.TextBoxX_Msg.ButtonCustom2.Image = CType(resources.GetObject("TextBoxX_Msg.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBoxX_Msg.ButtonCustom2.Text = resources.GetString("TextBoxX_Msg.ButtonCustom2.Text")
        Me.TextBoxX_Msg.ButtonCustom2.Tooltip = resources.GetString("TextBoxX_Msg.ButtonCustom2.Tooltip")
        Me.TextBoxX_Msg.DisabledBackColor = System.Drawing.Color.White
        Me.TextBoxX_Msg.ForeColor = System.Drawing.Color.Black
        Me.TextBoxX_Msg.Name = "TextBoxX_Msg"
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
        '
        'DialogSendMsg
        '
        Me.AcceptButton = Me.ButtonX1
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.ButtonX2
        Me.CaptionFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Controls.Add(Me.LabelX1)
        Me.Controls.Add(Me.TextBoxX_Msg)
        Me.Controls.Add(Me.ButtonX2)
        Me.Controls.Add(Me.ButtonX1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogSendMsg"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonX1 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX2 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents TextBoxX_Msg As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
End Class
