<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DialogLesson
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DialogLesson))
        Me.ListViewEx1 = New DevComponents.DotNetBar.Controls.ListViewEx()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.LabelX1 = New DevComponents.DotNetBar.LabelX()
        Me.ButtonX1 = New DevComponents.DotNetBar.ButtonX()
        Me.SuperTabStrip1 = New DevComponents.DotNetBar.SuperTabStrip()
        Me.SuperTabItem1 = New DevComponents.DotNetBar.SuperTabItem()
        CType(Me.SuperTabStrip1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ListViewEx1
        '
        resources.ApplyResources(Me.ListViewEx1, "ListViewEx1")
        Me.ListViewEx1.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.ListViewEx1.Border.Class = "ListViewBorder"
        Me.ListViewEx1.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ListViewEx1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.ListViewEx1.DisabledBackColor = System.Drawing.Color.Empty
        Me.ListViewEx1.ForeColor = System.Drawing.Color.Black
        Me.ListViewEx1.LargeImageList = Me.ImageList1
        Me.ListViewEx1.Name = "ListViewEx1"
        Me.ListViewEx1.TileSize = New System.Drawing.Size(288, 80)
        Me.ListViewEx1.UseCompatibleStateImageBehavior = False
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        resources.ApplyResources(Me.ImageList1, "ImageList1")
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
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
        Me.LabelX1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Metro
        '
        'ButtonX1
        '
        resources.ApplyResources(Me.ButtonX1, "ButtonX1")
        Me.ButtonX1.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX1.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2010BlackWithOrange
        Me.ButtonX1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonX1.Name = "ButtonX1"
        Me.ButtonX1.Style = DevComponents.DotNetBar.eDotNetBarStyle.Metro
        '
        'SuperTabStrip1
        '
        resources.ApplyResources(Me.SuperTabStrip1, "SuperTabStrip1")
        Me.SuperTabStrip1.AutoSelectAttachedControl = False
        Me.SuperTabStrip1.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.SuperTabStrip1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.SuperTabStrip1.ContainerControlProcessDialogKey = True
        '
        '
        '
        Me.SuperTabStrip1.ControlBox.Category = resources.GetString("SuperTabStrip1.ControlBox.Category")
        '
        '
        '
        Me.SuperTabStrip1.ControlBox.CloseBox.Category = resources.GetString("SuperTabStrip1.ControlBox.CloseBox.Category")
        Me.SuperTabStrip1.ControlBox.CloseBox.CommandParameter = resources.GetObject("SuperTabStrip1.ControlBox.CloseBox.CommandParameter")
        Me.SuperTabStrip1.ControlBox.CloseBox.Description = resources.GetString("SuperTabStrip1.ControlBox.CloseBox.Description")
        Me.SuperTabStrip1.ControlBox.CloseBox.Name = ""
        Me.SuperTabStrip1.ControlBox.CloseBox.Tag = resources.GetObject("SuperTabStrip1.ControlBox.CloseBox.Tag")
        Me.SuperTabStrip1.ControlBox.CloseBox.Text = resources.GetString("SuperTabStrip1.ControlBox.CloseBox.Text")
        Me.SuperTabStrip1.ControlBox.CloseBox.Tooltip = resources.GetString("SuperTabStrip1.ControlBox.CloseBox.Tooltip")
        '
        '
        '
        Me.SuperTabStrip1.ControlBox.CommandParameter = resources.GetObject("SuperTabStrip1.ControlBox.CommandParameter")
        Me.SuperTabStrip1.ControlBox.Description = resources.GetString("SuperTabStrip1.ControlBox.Description")
        '
        '
        '
        Me.SuperTabStrip1.ControlBox.MenuBox.Category = resources.GetString("SuperTabStrip1.ControlBox.MenuBox.Category")
        Me.SuperTabStrip1.ControlBox.MenuBox.CommandParameter = resources.GetObject("SuperTabStrip1.ControlBox.MenuBox.CommandParameter")
        Me.SuperTabStrip1.ControlBox.MenuBox.Description = resources.GetString("SuperTabStrip1.ControlBox.MenuBox.Description")
        Me.SuperTabStrip1.ControlBox.MenuBox.Name = ""
        Me.SuperTabStrip1.ControlBox.MenuBox.Tag = resources.GetObject("SuperTabStrip1.ControlBox.MenuBox.Tag")
        Me.SuperTabStrip1.ControlBox.MenuBox.Text = resources.GetString("SuperTabStrip1.ControlBox.MenuBox.Text")
        Me.SuperTabStrip1.ControlBox.MenuBox.Tooltip = resources.GetString("SuperTabStrip1.ControlBox.MenuBox.Tooltip")
        '
        '
        '
        Me.SuperTabStrip1.ControlBox.Name = ""
        Me.SuperTabStrip1.ControlBox.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.SuperTabStrip1.ControlBox.MenuBox, Me.SuperTabStrip1.ControlBox.CloseBox})
        Me.SuperTabStrip1.ControlBox.Tag = resources.GetObject("SuperTabStrip1.ControlBox.Tag")
        Me.SuperTabStrip1.ControlBox.Text = resources.GetString("SuperTabStrip1.ControlBox.Text")
        Me.SuperTabStrip1.ControlBox.Tooltip = resources.GetString("SuperTabStrip1.ControlBox.Tooltip")
        Me.SuperTabStrip1.ForeColor = System.Drawing.Color.Black
        Me.SuperTabStrip1.HorizontalText = False
        Me.SuperTabStrip1.Name = "SuperTabStrip1"
        Me.SuperTabStrip1.ReorderTabsEnabled = True
        Me.SuperTabStrip1.SelectedTabIndex = 0
        Me.SuperTabStrip1.TabAlignment = DevComponents.DotNetBar.eTabStripAlignment.Top
        Me.SuperTabStrip1.TabCloseButtonHot = Nothing
        Me.SuperTabStrip1.Tabs.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.SuperTabItem1})
        Me.SuperTabStrip1.TabStyle = DevComponents.DotNetBar.eSuperTabStyle.Office2010Backstage
        '
        'SuperTabItem1
        '
        resources.ApplyResources(Me.SuperTabItem1, "SuperTabItem1")
        Me.SuperTabItem1.GlobalItem = False
        Me.SuperTabItem1.Name = "SuperTabItem1"
        '
        'DialogLesson
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CaptionFont = New System.Drawing.Font("Segoe UI", 12.0!)
        Me.Controls.Add(Me.SuperTabStrip1)
        Me.Controls.Add(Me.LabelX1)
        Me.Controls.Add(Me.ButtonX1)
        Me.Controls.Add(Me.ListViewEx1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DialogLesson"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        CType(Me.SuperTabStrip1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ListViewEx1 As DevComponents.DotNetBar.Controls.ListViewEx
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents LabelX1 As DevComponents.DotNetBar.LabelX
    Friend WithEvents ButtonX1 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents SuperTabStrip1 As DevComponents.DotNetBar.SuperTabStrip
    Friend WithEvents SuperTabItem1 As DevComponents.DotNetBar.SuperTabItem
End Class
