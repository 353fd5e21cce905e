<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDocument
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormDocument))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.PdfPageThumbnailView1 = New O2S.Components.PDFView4NET.PDFPageThumbnailView()
        Me.PdfDocument1 = New O2S.Components.PDFView4NET.PDFDocument(Me.components)
        Me.PdfPageView1 = New O2S.Components.PDFView4NET.PDFPageView()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem_NoteSendTo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem_Cut = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_Copy = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_Past = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem_SendTo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem_Property = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_Edit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_Delete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_EditCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_Preview = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.ContextMenuStrip3 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem_DeleteFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_EditFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip4 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem_TextCopy = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ContextMenuStrip2.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ContextMenuStrip3.SuspendLayout()
        Me.ContextMenuStrip4.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.BackColor = System.Drawing.Color.White
        Me.SplitContainer1.ForeColor = System.Drawing.Color.Black
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        resources.ApplyResources(Me.SplitContainer1.Panel1, "SplitContainer1.Panel1")
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.SplitContainer1.Panel1.Controls.Add(Me.PdfPageThumbnailView1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PdfPageView1)
        Me.SplitContainer1.Panel1.ForeColor = System.Drawing.Color.Black
        '
        'SplitContainer1.Panel2
        '
        resources.ApplyResources(Me.SplitContainer1.Panel2, "SplitContainer1.Panel2")
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.SplitContainer1.Panel2.Controls.Add(Me.RichTextBox1)
        Me.SplitContainer1.Panel2.ForeColor = System.Drawing.Color.Black
        '
        'PdfPageThumbnailView1
        '
        resources.ApplyResources(Me.PdfPageThumbnailView1, "PdfPageThumbnailView1")
        Me.PdfPageThumbnailView1.BackColor = System.Drawing.Color.White
        Me.PdfPageThumbnailView1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PdfPageThumbnailView1.Document = Me.PdfDocument1
        Me.PdfPageThumbnailView1.ForeColor = System.Drawing.Color.Black
        Me.PdfPageThumbnailView1.Name = "PdfPageThumbnailView1"
        Me.PdfPageThumbnailView1.PageView = Me.PdfPageView1
        Me.PdfPageThumbnailView1.SelectedPages = New Integer(-1) {}
        Me.PdfPageThumbnailView1.ShowPageNumbers = True
        '
        'PdfDocument1
        '
        Me.PdfDocument1.Metadata = Nothing
        Me.PdfDocument1.PageLayout = O2S.Components.PDFView4NET.PDFPageLayout.SinglePage
        Me.PdfDocument1.PageMode = O2S.Components.PDFView4NET.PDFPageMode.UseNone
        '
        'PdfPageView1
        '
        resources.ApplyResources(Me.PdfPageView1, "PdfPageView1")
        Me.PdfPageView1.BackColor = System.Drawing.Color.White
        Me.PdfPageView1.DefaultEllipseAnnotationBorderWidth = 1.0R
        Me.PdfPageView1.DefaultInkAnnotationWidth = 1.0R
        Me.PdfPageView1.DefaultRectangleAnnotationBorderWidth = 1.0R
        Me.PdfPageView1.Document = Me.PdfDocument1
        Me.PdfPageView1.DownscaleLargeImages = False
        Me.PdfPageView1.EnableRepeatedKeys = False
        Me.PdfPageView1.ForeColor = System.Drawing.Color.Black
        Me.PdfPageView1.Name = "PdfPageView1"
        Me.PdfPageView1.PageNumber = 0
        Me.PdfPageView1.RenderingProgressColor = System.Drawing.Color.Empty
        Me.PdfPageView1.RequiredFormFieldHighlightColor = System.Drawing.Color.Empty
        Me.PdfPageView1.ScrollPosition = New System.Drawing.Point(0, 0)
        Me.PdfPageView1.SubstituteFonts = Nothing
        Me.PdfPageView1.WorkMode = O2S.Components.PDFView4NET.UserInteractiveWorkMode.CurrentPage
        '
        'RichTextBox1
        '
        resources.ApplyResources(Me.RichTextBox1, "RichTextBox1")
        Me.RichTextBox1.BackColor = System.Drawing.Color.White
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RichTextBox1.ContextMenuStrip = Me.ContextMenuStrip2
        Me.RichTextBox1.ForeColor = System.Drawing.Color.Black
        Me.RichTextBox1.Name = "RichTextBox1"
        '
        'ContextMenuStrip2
        '
        resources.ApplyResources(Me.ContextMenuStrip2, "ContextMenuStrip2")
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_NoteSendTo, Me.ToolStripMenuItem2, Me.ToolStripMenuItem_Cut, Me.ToolStripMenuItem_Copy, Me.ToolStripMenuItem_Past})
        Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
        '
        'ToolStripMenuItem_NoteSendTo
        '
        resources.ApplyResources(Me.ToolStripMenuItem_NoteSendTo, "ToolStripMenuItem_NoteSendTo")
        Me.ToolStripMenuItem_NoteSendTo.Name = "ToolStripMenuItem_NoteSendTo"
        '
        'ToolStripMenuItem2
        '
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        '
        'ToolStripMenuItem_Cut
        '
        resources.ApplyResources(Me.ToolStripMenuItem_Cut, "ToolStripMenuItem_Cut")
        Me.ToolStripMenuItem_Cut.Name = "ToolStripMenuItem_Cut"
        '
        'ToolStripMenuItem_Copy
        '
        resources.ApplyResources(Me.ToolStripMenuItem_Copy, "ToolStripMenuItem_Copy")
        Me.ToolStripMenuItem_Copy.Name = "ToolStripMenuItem_Copy"
        '
        'ToolStripMenuItem_Past
        '
        resources.ApplyResources(Me.ToolStripMenuItem_Past, "ToolStripMenuItem_Past")
        Me.ToolStripMenuItem_Past.Name = "ToolStripMenuItem_Past"
        '
        'ContextMenuStrip1
        '
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_SendTo, Me.ToolStripMenuItem1, Me.ToolStripMenuItem_Property, Me.ToolStripMenuItem_Edit, Me.ToolStripMenuItem_Delete, Me.ToolStripMenuItem_EditCopy, Me.ToolStripMenuItem_Preview})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        '
        'ToolStripMenuItem_SendTo
        '
        resources.ApplyResources(Me.ToolStripMenuItem_SendTo, "ToolStripMenuItem_SendTo")
        Me.ToolStripMenuItem_SendTo.Name = "ToolStripMenuItem_SendTo"
        '
        'ToolStripMenuItem1
        '
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        '
        'ToolStripMenuItem_Property
        '
        resources.ApplyResources(Me.ToolStripMenuItem_Property, "ToolStripMenuItem_Property")
        Me.ToolStripMenuItem_Property.Name = "ToolStripMenuItem_Property"
        '
        'ToolStripMenuItem_Edit
        '
        resources.ApplyResources(Me.ToolStripMenuItem_Edit, "ToolStripMenuItem_Edit")
        Me.ToolStripMenuItem_Edit.Name = "ToolStripMenuItem_Edit"
        '
        'ToolStripMenuItem_Delete
        '
        resources.ApplyResources(Me.ToolStripMenuItem_Delete, "ToolStripMenuItem_Delete")
        Me.ToolStripMenuItem_Delete.Name = "ToolStripMenuItem_Delete"
        '
        'ToolStripMenuItem_EditCopy
        '
        resources.ApplyResources(Me.ToolStripMenuItem_EditCopy, "ToolStripMenuItem_EditCopy")
        Me.ToolStripMenuItem_EditCopy.Name = "ToolStripMenuItem_EditCopy"
        '
        'ToolStripMenuItem_Preview
        '
        resources.ApplyResources(Me.ToolStripMenuItem_Preview, "ToolStripMenuItem_Preview")
        Me.ToolStripMenuItem_Preview.Name = "ToolStripMenuItem_Preview"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "node_icon0.png")
        Me.ImageList1.Images.SetKeyName(1, "node_icon0x.png")
        Me.ImageList1.Images.SetKeyName(2, "node_icon1.png")
        Me.ImageList1.Images.SetKeyName(3, "node_icon1x.png")
        Me.ImageList1.Images.SetKeyName(4, "node_icon2.png")
        Me.ImageList1.Images.SetKeyName(5, "node_icon2x.png")
        Me.ImageList1.Images.SetKeyName(6, "node_icon3.png")
        Me.ImageList1.Images.SetKeyName(7, "node_icon3x.png")
        '
        'ImageList2
        '
        Me.ImageList2.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        resources.ApplyResources(Me.ImageList2, "ImageList2")
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        '
        'ContextMenuStrip3
        '
        resources.ApplyResources(Me.ContextMenuStrip3, "ContextMenuStrip3")
        Me.ContextMenuStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_DeleteFile, Me.ToolStripMenuItem_EditFile})
        Me.ContextMenuStrip3.Name = "ContextMenuStrip3"
        '
        'ToolStripMenuItem_DeleteFile
        '
        resources.ApplyResources(Me.ToolStripMenuItem_DeleteFile, "ToolStripMenuItem_DeleteFile")
        Me.ToolStripMenuItem_DeleteFile.Name = "ToolStripMenuItem_DeleteFile"
        '
        'ToolStripMenuItem_EditFile
        '
        resources.ApplyResources(Me.ToolStripMenuItem_EditFile, "ToolStripMenuItem_EditFile")
        Me.ToolStripMenuItem_EditFile.Name = "ToolStripMenuItem_EditFile"
        '
        'ContextMenuStrip4
        '
        resources.ApplyResources(Me.ContextMenuStrip4, "ContextMenuStrip4")
        Me.ContextMenuStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_TextCopy})
        Me.ContextMenuStrip4.Name = "ContextMenuStrip4"
        '
        'ToolStripMenuItem_TextCopy
        '
        resources.ApplyResources(Me.ToolStripMenuItem_TextCopy, "ToolStripMenuItem_TextCopy")
        Me.ToolStripMenuItem_TextCopy.Name = "ToolStripMenuItem_TextCopy"
        '
        'FormDocument
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ControlBox = False
        Me.Controls.Add(Me.SplitContainer1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormDocument"
        Me.RenderFormIcon = False
        Me.RenderFormText = False
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ContextMenuStrip2.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ContextMenuStrip3.ResumeLayout(False)
        Me.ContextMenuStrip4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PdfDocument1 As O2S.Components.PDFView4NET.PDFDocument
    Friend WithEvents PdfPageView1 As O2S.Components.PDFView4NET.PDFPageView
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem_SendTo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem_Property As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_Edit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_Delete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_EditCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_Preview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents ContextMenuStrip3 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem_DeleteFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_EditFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem_NoteSendTo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem_Cut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_Past As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip4 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem_TextCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents PdfPageThumbnailView1 As O2S.Components.PDFView4NET.PDFPageThumbnailView

End Class
