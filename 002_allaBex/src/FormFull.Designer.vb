<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormFull
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormFull))
        Me.PdfPageView1 = New O2S.Components.PDFView4NET.PDFPageView()
        Me.ButtonX1 = New DevComponents.DotNetBar.ButtonX()
        Me.SuspendLayout()
        '
        'PdfPageView1
        '
        resources.ApplyResources(Me.PdfPageView1, "PdfPageView1")
        Me.PdfPageView1.DefaultEllipseAnnotationBorderWidth = 1.0R
        Me.PdfPageView1.DefaultInkAnnotationWidth = 1.0R
        Me.PdfPageView1.DefaultRectangleAnnotationBorderWidth = 1.0R
        Me.PdfPageView1.DownscaleLargeImages = False
        Me.PdfPageView1.EnableRepeatedKeys = False
        Me.PdfPageView1.Name = "PdfPageView1"
        Me.PdfPageView1.PageNumber = 0
        Me.PdfPageView1.RenderingProgressColor = System.Drawing.Color.Empty
        Me.PdfPageView1.RequiredFormFieldHighlightColor = System.Drawing.Color.Empty
        Me.PdfPageView1.ScrollPosition = New System.Drawing.Point(0, 0)
        Me.PdfPageView1.SubstituteFonts = Nothing
        Me.PdfPageView1.WorkMode = O2S.Components.PDFView4NET.UserInteractiveWorkMode.Select
        '
        'ButtonX1
        '
        resources.ApplyResources(Me.ButtonX1, "ButtonX1")
        Me.ButtonX1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX1.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ButtonX1.Name = "ButtonX1"
        Me.ButtonX1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        '
        'FormFull
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.Black
        Me.ControlBox = False
        Me.Controls.Add(Me.ButtonX1)
        Me.Controls.Add(Me.PdfPageView1)
        Me.Name = "FormFull"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PdfPageView1 As O2S.Components.PDFView4NET.PDFPageView
    Friend WithEvents ButtonX1 As DevComponents.DotNetBar.ButtonX
End Class
