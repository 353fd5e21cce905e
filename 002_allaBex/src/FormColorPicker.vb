' A modal color picker: clicking a swatch copies its color into the caller's pnl and closes with
' OK, while ButtonX1 closes with Cancel.
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Metro
Public Class FormColorPicker
    ''' <summary>
    ''' Must be assigned before the form is shown, since every swatch click writes to it.
    ''' </summary>
    Public pnl As DevComponents.DotNetBar.PanelEx

    Sub New()
        ' 設計工具需要這個呼叫。
        Common.setLocale()
        InitializeComponent()

        ' 在 InitializeComponent() 呼叫之後加入任何初始設定。

    End Sub
    Private Sub Panel_Select_Click(sender As Object, e As EventArgs) Handles Panel_Select.Click, Panel_Black.Click, Panel_Red.Click, Panel_Red.Click, Panel_Blue.Click, Panel_Green.Click, Panel_White.Click, Panel_Yellow.Click
        pnl.Style.BackColor1.Color = CType(sender, PanelEx).Style.BackColor1.Color
        ' Both gradient stops take the swatch's BackColor1, so pnl shows one flat color.
        pnl.Style.BackColor2.Color = CType(sender, PanelEx).Style.BackColor1.Color
        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    Private Sub ButtonX_SelectColor_Click(sender As Object, e As EventArgs) Handles ButtonX_SelectColor.Click
        '選擇顏色
        If ColorDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' This only recolors the custom swatch; pnl changes when Panel_Select is then clicked.
            Panel_Select.Style.BackColor1.Color = ColorDialog1.Color
            Panel_Select.Style.BackColor2.Color = ColorDialog1.Color

        End If
    End Sub


    Private Sub ButtonX1_Click(sender As Object, e As EventArgs) Handles ButtonX1.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
