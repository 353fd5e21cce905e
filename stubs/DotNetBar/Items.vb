' Stand-in for DevComponents DotNetBar: items (buttons, labels, text boxes, sliders, switches, tabs, colour pickers).
' Each item owns one WinForms ToolStripItem that the container holding it (Bar, MetroShell, MetroStatusBar, a tab
' strip, or a parent item's drop-down) shows; property changes go straight to that ToolStripItem.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace DevComponents.DotNetBar
    ''' <summary>
    ''' Imitates the library's bar items by wrapping each in one ToolStripItem, V.
    ''' SubItemsCollection rebuilds the ToolStrip list from its items on each change. Tab items
    ''' report clicks to a TabStrip host through Own. Text and Enabled setters called from another
    ''' thread are re-sent to the owning strip's thread. Many settings are only stored and change
    ''' nothing on screen.
    ''' </summary>
    Public Class BaseItem
        Inherits Component
        Friend ReadOnly V As ToolStripItem, IsTab As Boolean
        Friend Own As SubItemsCollection
        Friend Pg As Control
        Private _sub As SubItemsCollection, _bg As Boolean, _st As Boolean, _auto As Boolean
        Public Event Click As EventHandler

        Friend Sub New(v As ToolStripItem, Optional tab As Boolean = False)
            Me.V = v : IsTab = tab
            AddHandler v.Click, Sub(s, e)
                                    If Not Enabled Then Return
                                    RaiseEvent Click(Me, e)
                                    Dim h = TryCast(Own?.Host, TabStrip)
                                    If tab AndAlso h IsNot Nothing Then h.Pick(Me) : h.Clicked()
                                End Sub
        End Sub
        Public Property Name As String
            Get
                Return V.Name
            End Get
            Set(value As String)
                V.Name = value
                ' A button known only by its (here blank) image shows the last part of its name, so it can be found.
                If V.Text = "" AndAlso TypeOf Me Is ButtonItem AndAlso Not IsTab Then V.Text = value.Substring(value.LastIndexOf("_"c) + 1) : _auto = True
            End Set
        End Property
        Public Overridable Property Text As String
            Get
                Return If(_auto, "", V.Text)
            End Get
            Set(value As String)
                If OffThread(Sub() Text = value) Then Return
                V.Text = Plain(value) : _auto = False
            End Set
        End Property
        ' DotNetBar shows text markup (<font size="+2">, <b>, <br/> ...) formatted; here it is shown as its plain text.
        Friend Shared Function Plain(s As String) As String
            Return If(s Is Nothing, s, System.Text.RegularExpressions.Regex.Replace(s, "</?(b|i|u|font|br|a|div|span|p|strike|sub|sup|expand|symbol)\b[^<>]*>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase))
        End Function
        Public Property Tooltip As String
            Get
                Return V.ToolTipText
            End Get
            Set(value As String)
                V.ToolTipText = value
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return V.Available
            End Get
            Set(value As Boolean)
                ' Mono lays out the holder again only for an item already placed in it.
                V.Available = value : V.Owner?.PerformLayout()
            End Set
        End Property
        Public Overridable Property Enabled As Boolean
            Get
                Return V.Enabled
            End Get
            Set(value As Boolean)
                If OffThread(Sub() Enabled = value) Then Return
                V.Enabled = value
            End Set
        End Property
        ' The program sets some items from other threads (download progress from a web callback, the event stream's
        ' state); the change is handed to the thread of the strip that shows the item, since Mono's drawing is not
        ' safe from two threads at once.
        Friend Function OffThread(change As Action) As Boolean
            Dim o As Control = V.Owner
            If o Is Nothing OrElse Not o.IsHandleCreated OrElse Not o.InvokeRequired Then Return False
            o.BeginInvoke(change)
            Return True
        End Function
        Public Property BeginGroup As Boolean
            Get
                Return _bg
            End Get
            Set(value As Boolean)
                _bg = value : Own?.Sync()
            End Set
        End Property
        Public Property Stretch As Boolean
            Get
                Return _st
            End Get
            Set(value As Boolean)
                _st = value
                If TypeOf V Is ToolStripStatusLabel Then DirectCast(V, ToolStripStatusLabel).Spring = value
            End Set
        End Property
        ''' <summary>
        ''' Apart from Tag, these are only stored. ItemAlignment does not move the item to the far
        ''' end of a bar, as it does in the library.
        ''' </summary>
        Public Property Tag As Object
        Public Property ItemAlignment As eItemAlignment
        Public Property Category As String
        Public Property CommandParameter As Object
        Public Property Description As String
        Public ReadOnly Property SubItems As SubItemsCollection
            Get
                If _sub Is Nothing Then _sub = New SubItemsCollection(Me, TryCast(V, ToolStripDropDownItem)?.DropDownItems)
                Return _sub
            End Get
        End Property
    End Class

    ' Items of a container or of a parent item; mirrored into the ToolStrip item list T (a BeginGroup item gets a separator).
    Public Class SubItemsCollection
        Inherits ObjectModel.Collection(Of BaseItem)
        Friend ReadOnly Host As Object, T As ToolStripItemCollection
        Friend Changed As Action
        Private _hold As Boolean
        Friend Sub New(host As Object, t As ToolStripItemCollection)
            Me.Host = host : Me.T = t
        End Sub
        Public Sub AddRange(items As BaseItem())
            _hold = True
            For Each i In items
                Add(i)
            Next
            _hold = False : Sync()
        End Sub
        Public Overloads Sub Remove(index As Integer)
            RemoveAt(index)
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As BaseItem)
            MyBase.InsertItem(index, item) : item.Own = Me : Sync()
        End Sub
        Protected Overrides Sub SetItem(index As Integer, item As BaseItem)
            MyBase.SetItem(index, item) : item.Own = Me : Sync()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            Item(index).Own = Nothing : MyBase.RemoveItem(index) : Sync()
        End Sub
        Protected Overrides Sub ClearItems()
            For Each i In Me
                i.Own = Nothing
            Next
            MyBase.ClearItems() : Sync()
        End Sub
        Friend Sub Sync()
            If _hold Then Return
            If T IsNot Nothing Then
                T.Clear()
                For Each i In Me
                    If i.BeginGroup AndAlso T.Count > 0 Then T.Add(New ToolStripSeparator)
                    T.Add(i.V)
                Next
            End If
            Changed?.Invoke()
        End Sub
    End Class

    Public Class ButtonItem
        Inherits BaseItem
        Private _img, _dis As Image, _fix As Size, _en As Boolean = True
        Public Sub New()
            MyBase.New(New ToolStripMenuItem With {.ImageScaling = ToolStripItemImageScaling.None})
            AddHandler V.Paint, Sub(s, e)
                                    If Checked AndAlso Not V.IsOnDropDown Then Mark(e.Graphics, New Rectangle(Point.Empty, V.Size))
                                End Sub
        End Sub
        Friend ReadOnly Property M As ToolStripMenuItem
            Get
                Return DirectCast(V, ToolStripMenuItem)
            End Get
        End Property
        Public Property Checked As Boolean
            Get
                Return M.Checked
            End Get
            Set(value As Boolean)
                M.Checked = value : V.Invalidate()
            End Set
        End Property
        Public Property Image As Image
            Get
                Return _img
            End Get
            Set(value As Image)
                _img = value : ShowImg()
            End Set
        End Property
        Public Property DisabledImage As Image
            Get
                Return _dis
            End Get
            Set(value As Image)
                _dis = value : Enabled = _en
            End Set
        End Property
        Public Property ImageFixedSize As Size
            Get
                Return _fix
            End Get
            Set(value As Size)
                _fix = value : ShowImg()
            End Set
        End Property
        ' With a DisabledImage the view stays enabled (so that image is shown as it is) but its clicks are ignored.
        Public Overrides Property Enabled As Boolean
            Get
                Return _en
            End Get
            Set(value As Boolean)
                If OffThread(Sub() Enabled = value) Then Return
                _en = value : MyBase.Enabled = value OrElse _dis IsNot Nothing : ShowImg()
            End Set
        End Property
        Public Property PopupFont As Font
            Get
                Return M.DropDown.Font
            End Get
            Set(value As Font)
                M.DropDown.Font = value
            End Set
        End Property
        Public Sub ClosePopup()
            M.HideDropDown()
        End Sub
        Friend Overridable Function Img(i As Image) As Image
            Return i
        End Function
        Friend Sub ShowImg()
            Dim i = If(Not _en AndAlso _dis IsNot Nothing, _dis, _img)
            V.Image = Img(If(i Is Nothing OrElse _fix.IsEmpty, i, New Bitmap(i, _fix)))
        End Sub
        ''' <summary>
        ''' These are only stored. Symbol draws no font symbol in place of an image, and KeyTips
        ''' shows no key tips, unlike the library.
        ''' </summary>
        Public Property AutoExpandOnClick As Boolean
        Public Property HotTrackingStyle As eHotTrackingStyle
        Public Property KeyTips As String
        Public Property ShowSubItems As Boolean = True
        Public Property Symbol As Char
        Public Property SymbolColor As Color
        Public Property SymbolSize As Single
    End Class

    ' A drop-down of colour choices: 0 Automatic (black), 1-6 and 8 colours, 7 More colours... (ColorDialog), 9 the current colour.
    Public Class ColorPickerDropDown
        Inherits ButtonItem
        Friend Cur As Color = Color.Black
        Private _r As Rectangle
        Public Event SelectedColorChanged As EventHandler
        Public Sub New()
            Dim cs = {Color.Black, Color.White, Color.Red, Color.Yellow, Color.Lime, Color.Blue, Color.Gray, Color.Empty, Color.Orange, Color.Empty}
            For i = 0 To 9
                Dim k = i, c = cs(i), b As New ButtonItem With {.Text = If(i = 0, "Automatic", If(i = 7, "More colours...", If(i = 9, "Current colour", c.Name))), .BeginGroup = i = 7 OrElse i = 9}
                If i <> 7 AndAlso i <> 9 Then b.Image = Swatch(New Bitmap(16, 16), New Rectangle(0, 0, 16, 16), c)
                AddHandler b.Click, Sub(s, e)
                                        If k = 7 Then
                                            Using d As New ColorDialog With {.Color = Cur}
                                                If d.ShowDialog() = DialogResult.OK Then SelectedColor = d.Color
                                            End Using
                                        Else
                                            SelectedColor = If(k = 9, Cur, c)
                                        End If
                                    End Sub
                SubItems.Add(b)
            Next
            AddHandler M.DropDown.Opening, Sub(s, e) DirectCast(SubItems(9), ButtonItem).Image = Swatch(New Bitmap(16, 16), New Rectangle(0, 0, 16, 16), Cur)
        End Sub
        Public Property SelectedColor As Color
            Get
                Return Cur
            End Get
            Set(value As Color)
                Cur = value : ShowImg()
                RaiseEvent SelectedColorChanged(Me, EventArgs.Empty)
            End Set
        End Property
        Public Property SelectedColorImageRectangle As Rectangle
            Get
                Return _r
            End Get
            Set(value As Rectangle)
                _r = value : ShowImg()
            End Set
        End Property
        Friend Overrides Function Img(i As Image) As Image
            Return Swatch(i, _r, Cur)
        End Function
    End Class

    Public Class LabelItem
        Inherits BaseItem
        Public Sub New()
            MyBase.New(New ToolStripStatusLabel With {.TextAlign = ContentAlignment.MiddleLeft})
        End Sub
        Public Property BackColor As Color
            Get
                Return V.BackColor
            End Get
            Set(value As Color)
                V.BackColor = value
            End Set
        End Property
        Public Property ForeColor As Color
            Get
                Return V.ForeColor
            End Get
            Set(value As Color)
                V.ForeColor = value
            End Set
        End Property
        Public Property Font As Font
            Get
                Return V.Font
            End Get
            Set(value As Font)
                V.Font = value
            End Set
        End Property
        Public Property Width As Integer
            Get
                Return V.Width
            End Get
            Set(value As Integer)
                V.AutoSize = False : V.Width = value
            End Set
        End Property
    End Class

    Public Class TextBoxItem
        Inherits BaseItem
        Public Event TextChanged As EventHandler
        Public Sub New()
            MyBase.New(New ToolStripTextBox)
            AddHandler V.TextChanged, Sub(s, e) RaiseEvent TextChanged(Me, e)
        End Sub
        Public ReadOnly Property TextBox As TextBox
            Get
                Return DirectCast(V, ToolStripTextBox).TextBox
            End Get
        End Property
        Public Property TextBoxWidth As Integer
            Get
                Return V.Width
            End Get
            Set(value As Integer)
                V.Width = value
            End Set
        End Property
        ''' <summary>
        ''' WatermarkColor is only stored, and no watermark is drawn.
        ''' </summary>
        Public Property WatermarkColor As Color
    End Class

    ' A caption (Text, LabelWidth wide) and a TrackBar.
    Public Class SliderItem
        Inherits BaseItem
        Private ReadOnly L As New Label With {.AutoSize = False, .Width = 60, .Dock = DockStyle.Left, .TextAlign = ContentAlignment.MiddleRight}
        Private ReadOnly B As New TrackBar With {.AutoSize = False, .Height = 22, .TickStyle = TickStyle.None, .Dock = DockStyle.Fill}
        Public Event ValueChanged As EventHandler
        Public Sub New()
            MyBase.New(New ToolStripControlHost(New Panel With {.MinimumSize = New Size(200, 22), .MaximumSize = New Size(0, 22)}))
            DirectCast(V, ToolStripControlHost).Control.Controls.AddRange({B, L})
            AddHandler B.ValueChanged, Sub(s, e) RaiseEvent ValueChanged(Me, e)
        End Sub
        Public Overrides Property Text As String
            Get
                Return L.Text
            End Get
            Set(value As String)
                L.Text = value
            End Set
        End Property
        Public Property LabelWidth As Integer
            Get
                Return L.Width
            End Get
            Set(value As Integer)
                L.Width = value : DirectCast(V, ToolStripControlHost).Control.MinimumSize = New Size(value + 140, 22)
            End Set
        End Property
        Public Property Maximum As Integer
            Get
                Return B.Maximum
            End Get
            Set(value As Integer)
                B.Maximum = value
            End Set
        End Property
        Public Property Value As Integer
            Get
                Return B.Value
            End Get
            Set(value As Integer)
                B.Value = Math.Max(B.Minimum, Math.Min(B.Maximum, value))
            End Set
        End Property
        Public Property Style As eDotNetBarStyle
    End Class

    Public Class SwitchButtonItem
        Inherits BaseItem
        Public Event ValueChanged As EventHandler
        Public Sub New()
            MyBase.New(New ToolStripButton With {.CheckOnClick = True})
            AddHandler DirectCast(V, ToolStripButton).CheckedChanged, Sub(s, e) RaiseEvent ValueChanged(Me, e)
        End Sub
        Public Property Value As Boolean
            Get
                Return DirectCast(V, ToolStripButton).Checked
            End Get
            Set(value As Boolean)
                DirectCast(V, ToolStripButton).Checked = value
            End Set
        End Property
        ''' <summary>
        ''' These colours are only stored, so the item is drawn as a plain checkable ToolStripButton
        ''' rather than as a switch.
        ''' </summary>
        Public Property BorderColor As Color
        Public Property SwitchBackColor As Color
        Public Property SwitchBorderColor As Color
        Public Property TextColor As Color
    End Class

    Public Class ComboBoxItem
        Inherits BaseItem
        Public Sub New()
            MyBase.New(New ToolStripMenuItem)
        End Sub
        Public Overrides Function ToString() As String
            Return If(Text, "")
        End Function
    End Class

    Public Class TabItem
        Inherits BaseItem
        Public Sub New(container As IContainer)
            MyBase.New(New ToolStripButton, True)
            container?.Add(Me)
        End Sub
        Public Property AttachedControl As TabControlPanel
            Get
                Return TryCast(Pg, TabControlPanel)
            End Get
            Set(value As TabControlPanel)
                Pg = value : TryCast(Own?.Host, TabStrip)?.Relayout()
            End Set
        End Property
    End Class

    Public Class SuperTabItem
        Inherits BaseItem
        Public Sub New()
            MyBase.New(New ToolStripButton, True)
        End Sub
        Public Property AttachedControl As SuperTabControlPanel
            Get
                Return TryCast(Pg, SuperTabControlPanel)
            End Get
            Set(value As SuperTabControlPanel)
                Pg = value : TryCast(Own?.Host, TabStrip)?.Relayout()
            End Set
        End Property
        Public Property GlobalItem As Boolean
        ''' <summary>
        ''' PredefinedColor and TabFont are only stored and do not change how the tab looks, as they
        ''' do in the library.
        ''' </summary>
        Public Property PredefinedColor As eTabItemColor
        Public Property TabFont As Font
    End Class

    Public Class SuperTabControlBox
        Inherits BaseItem
        Public Sub New()
            MyBase.New(New ToolStripMenuItem)
        End Sub
        Public ReadOnly Property CloseBox As New SuperTabControlBoxItem
        Public ReadOnly Property MenuBox As New SuperTabControlBoxItem
    End Class

    Public Class SuperTabControlBoxItem
        Inherits BaseItem
        Public Sub New()
            MyBase.New(New ToolStripMenuItem)
        End Sub
        ''' <summary>
        ''' Only stored; no pop-up here uses them.
        ''' </summary>
        Public Property PopupFont As Font
        Public Property PopupWidth As Integer
    End Class

    Friend Module Draw
        ' Pressed look for a checked button.
        Sub Mark(g As Graphics, r As Rectangle)
            Using b As New SolidBrush(Color.FromArgb(70, SystemColors.Highlight))
                g.FillRectangle(b, r)
            End Using
            g.DrawRectangle(SystemPens.Highlight, r.X, r.Y, r.Width - 1, r.Height - 1)
        End Sub
        ' Copy of an image with rectangle r filled with colour c.
        Function Swatch(i As Image, r As Rectangle, c As Color) As Image
            If i Is Nothing OrElse r.IsEmpty Then Return i
            Dim b As New Bitmap(i)
            Using g = Graphics.FromImage(b), br As New SolidBrush(c)
                g.FillRectangle(br, r)
            End Using
            Return b
        End Function
    End Module
End Namespace

Namespace DevComponents.DotNetBar.Metro
    Public Class MetroTabItem
        Inherits BaseItem
        Public Sub New()
            MyBase.New(New ToolStripButton, True)
        End Sub
        Public Property Checked As Boolean
            Get
                Return DirectCast(V, ToolStripButton).Checked
            End Get
            Set(value As Boolean)
                DirectCast(V, ToolStripButton).Checked = value
                If value Then [Select]()
            End Set
        End Property
        Public Property Panel As MetroTabPanel
            Get
                Return TryCast(Pg, MetroTabPanel)
            End Get
            Set(value As MetroTabPanel)
                Pg = value : TryCast(Own?.Host, TabStrip)?.Relayout()
            End Set
        End Property
        Public Property FontUnderline As Boolean
            Get
                Return V.Font.Underline
            End Get
            Set(value As Boolean)
                V.Font = New Font(V.Font, If(value, FontStyle.Underline, FontStyle.Regular))
            End Set
        End Property
        Public Sub [Select]()
            TryCast(Own?.Host, TabStrip)?.Pick(Me)
        End Sub
    End Class
End Namespace
