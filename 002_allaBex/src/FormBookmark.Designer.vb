<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormBookmark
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormBookmark))
        Me.PdfBookmarksView1 = New O2S.Components.PDFView4NET.PDFBookmarksView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'PdfBookmarksView1
        '
        resources.ApplyResources(Me.PdfBookmarksView1, "PdfBookmarksView1")
        Me.PdfBookmarksView1.BackColor = System.Drawing.Color.White
        Me.PdfBookmarksView1.ForeColor = System.Drawing.Color.Black
        Me.PdfBookmarksView1.ImageList = Me.ImageList1
        Me.PdfBookmarksView1.Name = "PdfBookmarksView1"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "node_icon0.png")
        Me.ImageList1.Images.SetKeyName(1, "node_icon1.png")
        Me.ImageList1.Images.SetKeyName(2, "node_icon2.png")
        Me.ImageList1.Images.SetKeyName(3, "node_icon3x.png")
        '
        'FormBookmark
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CaptionFont = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.Controls.Add(Me.PdfBookmarksView1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormBookmark"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PdfBookmarksView1 As O2S.Components.PDFView4NET.PDFBookmarksView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
End Class
