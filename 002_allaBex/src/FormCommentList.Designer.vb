<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCommentList
    Inherits DevComponents.DotNetBar.Metro.MetroForm

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormCommentList))
        Me.TextBoxX_Fillter = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.ListViewEx_Annotation = New DevComponents.DotNetBar.Controls.ListViewEx()
        Me.ColumnHeader_Icon = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader_Subject = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader_PageNo = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ImageList_Type = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'TextBoxX_Fillter
        '
        resources.ApplyResources(Me.TextBoxX_Fillter, "TextBoxX_Fillter")
        Me.TextBoxX_Fillter.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.TextBoxX_Fillter.Border.Class = "TextBoxBorder"
        Me.TextBoxX_Fillter.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxX_Fillter.ButtonCustom.DisplayPosition = CType(resources.GetObject("TextBoxX_Fillter.ButtonCustom.DisplayPosition"), Integer)
        Me.TextBoxX_Fillter.ButtonCustom.Image = CType(resources.GetObject("TextBoxX_Fillter.ButtonCustom.Image"), System.Drawing.Image)
        Me.TextBoxX_Fillter.ButtonCustom.Text = resources.GetString("TextBoxX_Fillter.ButtonCustom.Text")
        Me.TextBoxX_Fillter.ButtonCustom.Tooltip = resources.GetString("TextBoxX_Fillter.ButtonCustom.Tooltip")
        Me.TextBoxX_Fillter.ButtonCustom2.DisplayPosition = CType(resources.GetObject("TextBoxX_Fillter.ButtonCustom2.DisplayPosition"), Integer)
        Me.TextBoxX_Fillter.ButtonCustom2.Image = CType(resources.GetObject("TextBoxX_Fillter.ButtonCustom2.Image"), System.Drawing.Image)
        Me.TextBoxX_Fillter.ButtonCustom2.Text = resources.GetString("TextBoxX_Fillter.ButtonCustom2.Text")
        Me.TextBoxX_Fillter.ButtonCustom2.Tooltip = resources.GetString("TextBoxX_Fillter.ButtonCustom2.Tooltip")
        Me.TextBoxX_Fillter.DisabledBackColor = System.Drawing.Color.White
        Me.TextBoxX_Fillter.ForeColor = System.Drawing.Color.Black
        Me.TextBoxX_Fillter.Name = "TextBoxX_Fillter"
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
        'ListViewEx_Annotation
        '
        resources.ApplyResources(Me.ListViewEx_Annotation, "ListViewEx_Annotation")
        Me.ListViewEx_Annotation.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.ListViewEx_Annotation.Border.Class = "ListViewBorder"
        Me.ListViewEx_Annotation.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ListViewEx_Annotation.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader_Icon, Me.ColumnHeader_Subject, Me.ColumnHeader_PageNo})
        Me.ListViewEx_Annotation.DisabledBackColor = System.Drawing.Color.Empty
        Me.ListViewEx_Annotation.ForeColor = System.Drawing.Color.Black
        Me.ListViewEx_Annotation.FullRowSelect = True
        Me.ListViewEx_Annotation.MultiSelect = False
        Me.ListViewEx_Annotation.Name = "ListViewEx_Annotation"
        Me.ListViewEx_Annotation.SmallImageList = Me.ImageList_Type
        Me.ListViewEx_Annotation.UseCompatibleStateImageBehavior = False
        Me.ListViewEx_Annotation.View = System.Windows.Forms.View.Details
        Me.ListViewEx_Annotation.VirtualListSize = 10
        Me.ListViewEx_Annotation.VirtualMode = True
        '
        'ColumnHeader_Icon
        '
        resources.ApplyResources(Me.ColumnHeader_Icon, "ColumnHeader_Icon")
        '
        'ColumnHeader_Subject
        '
        resources.ApplyResources(Me.ColumnHeader_Subject, "ColumnHeader_Subject")
        '
        'ColumnHeader_PageNo
        '
        resources.ApplyResources(Me.ColumnHeader_PageNo, "ColumnHeader_PageNo")
        '
        'ImageList_Type
        '
        Me.ImageList_Type.ImageStream = CType(resources.GetObject("ImageList_Type.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList_Type.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList_Type.Images.SetKeyName(0, "smallicon_rectangle.png")
        Me.ImageList_Type.Images.SetKeyName(1, "smallicon_line.png")
        Me.ImageList_Type.Images.SetKeyName(2, "smallicon_stamp.png")
        Me.ImageList_Type.Images.SetKeyName(3, "smallicon_ink.png")
        Me.ImageList_Type.Images.SetKeyName(4, "smallicon_highlight.png")
        Me.ImageList_Type.Images.SetKeyName(5, "smallicon_ellipse.png")
        Me.ImageList_Type.Images.SetKeyName(6, "smallicon_freetext.png")
        Me.ImageList_Type.Images.SetKeyName(7, "smallicon_strikeout.png")
        Me.ImageList_Type.Images.SetKeyName(8, "smallicon_text.png")
        Me.ImageList_Type.Images.SetKeyName(9, "smallicon_underline.png")
        Me.ImageList_Type.Images.SetKeyName(10, "smallicon_fileatt.png")
        '
        'FormCommentList
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CaptionFont = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Controls.Add(Me.ListViewEx_Annotation)
        Me.Controls.Add(Me.LabelX1)
        Me.Controls.Add(Me.TextBoxX_Fillter)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FormCommentList"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TextBoxX_Fillter As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ListViewEx_Annotation As DevComponents.DotNetBar.Controls.ListViewEx
    Friend WithEvents ColumnHeader_Icon As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader_Subject As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader_PageNo As System.Windows.Forms.ColumnHeader
    Friend WithEvents ImageList_Type As System.Windows.Forms.ImageList
End Class
