' Stand-in for DevComponents DotNetBar: containers that show items (Bar, MetroStatusBar) and tab containers
' (TabControl, SuperTabControl, SuperTabStrip, MetroShell). A tab container is a ToolStrip of tab buttons plus the
' selected tab's panel filling the rest; the other panels are hidden.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace DevComponents.DotNetBar
    Public Class TabStrip
        Inherits Control
        Implements ISupportInitialize
        Friend ReadOnly S As New ToolStrip With {.GripStyle = ToolStripGripStyle.Hidden, .AutoSize = False, .Dock = DockStyle.None}
        Friend ReadOnly Tb As SubItemsCollection
        Friend Sel As BaseItem, Pend As Integer = -1, Li As Integer = -1, Hb As Integer, AtBottom As Boolean, Only As Boolean, NoTabs As Boolean, Init As Boolean
        Friend SelFont As Font, Fix As Size

        Friend Sub New()
            Tb = New SubItemsCollection(Me, S.Items) With {.Changed = AddressOf Relayout}
            Controls.Add(S)
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        End Sub
        ' No selection events while the designer code initialises the control.
        Private Sub BeginInit() Implements ISupportInitialize.BeginInit
            Init = True
        End Sub
        Private Sub EndInit() Implements ISupportInitialize.EndInit
            Init = False : Relayout()
        End Sub
        Friend Overridable Sub Changing(t As BaseItem)
        End Sub
        Friend Overridable Sub Changed()
        End Sub
        Friend Sub Clicked()
            OnClick(EventArgs.Empty)
        End Sub
        Friend Sub Pick(t As BaseItem)
            If t Is Sel OrElse (t IsNot Nothing AndAlso Not Tb.Contains(t)) Then Return
            If t IsNot Nothing AndAlso Not Init Then Changing(t)
            Sel = t : Relayout()
            If t IsNot Nothing AndAlso Not Init Then Changed()
        End Sub
        Friend Property Index As Integer
            Get
                Return Tb.IndexOf(Sel)
            End Get
            Set(value As Integer)
                If value >= 0 AndAlso value < Tb.Count Then Pick(Tb(value)) Else Pend = value
            End Set
        End Property
        Friend Sub Relayout()
            If Sel IsNot Nothing AndAlso Not Tb.Contains(Sel) Then Sel = Nothing : Pend = Math.Min(Li, Tb.Count - 1)
            If Sel Is Nothing Then
                Dim t As BaseItem = Nothing
                If Pend >= 0 AndAlso Pend < Tb.Count AndAlso Tb(Pend).IsTab Then t = Tb(Pend)
                For Each i In Tb
                    If t Is Nothing AndAlso i.IsTab AndAlso DirectCast(i.V, ToolStripButton).Checked Then t = i
                Next
                For Each i In Tb
                    If t Is Nothing AndAlso i.IsTab Then t = i
                Next
                If t IsNot Nothing Then Pend = -1 : Pick(t) : Return
            End If
            Li = Tb.IndexOf(Sel)
            For Each i In Tb
                If Not i.IsTab Then Continue For
                DirectCast(i.V, ToolStripButton).Checked = i Is Sel
                If SelFont IsNot Nothing Then i.V.Font = If(i Is Sel, SelFont, S.Font)
                If Not Fix.IsEmpty Then i.V.AutoSize = False : i.V.Size = Fix
            Next
            For Each c As Control In Controls
                If c IsNot S Then c.Visible = Sel IsNot Nothing AndAlso Sel.Pg Is c
            Next
            PerformLayout()
        End Sub
        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e) : PerformLayout()
        End Sub
        Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            If e.Control IsNot S Then Relayout()
        End Sub
        ' The strip's band is kept out of the display area, so a docked panel fills the rest.
        Public Overrides ReadOnly Property DisplayRectangle As Rectangle
            Get
                Return New Rectangle(0, If(AtBottom, 0, Hb), ClientSize.Width, Math.Max(0, ClientSize.Height - Hb))
            End Get
        End Property
        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            Dim h = 0
            For Each i As ToolStripItem In S.Items
                If i.Available Then h = Math.Max(h, i.GetPreferredSize(Size.Empty).Height + i.Margin.Vertical + S.Padding.Vertical)
            Next
            h = If(NoTabs, 0, If(Only, Height, Math.Max(h, 25))) : Hb = h
            MyBase.OnLayout(e)
            S.Visible = Not NoTabs
            S.SetBounds(0, If(AtBottom, Height - h, 0), Width, h)
            Dim p = Sel?.Pg
            If p IsNot Nothing AndAlso p.Parent Is Me AndAlso p.Dock = DockStyle.None Then p.SetBounds(0, If(AtBottom, 0, h), Width, Height - h)
        End Sub
    End Class

    Public Class TabStripTabChangedEventArgs
        Inherits EventArgs
    End Class

    Public Class TabControl
        Inherits TabStrip
        Private _ta As eTabStripAlignment
        Public Event SelectedTabChanged As EventHandler(Of TabStripTabChangedEventArgs)
        Friend Overrides Sub Changed()
            RaiseEvent SelectedTabChanged(Me, New TabStripTabChangedEventArgs)
        End Sub
        Public ReadOnly Property Tabs As SubItemsCollection
            Get
                Return Tb
            End Get
        End Property
        Public Property SelectedTab As TabItem
            Get
                Return TryCast(Sel, TabItem)
            End Get
            Set(value As TabItem)
                Pick(value)
            End Set
        End Property
        Public Property SelectedTabIndex As Integer
            Get
                Return Index
            End Get
            Set(value As Integer)
                Index = value
            End Set
        End Property
        Public Property SelectedTabFont As Font
            Get
                Return SelFont
            End Get
            Set(value As Font)
                SelFont = value : Relayout()
            End Set
        End Property
        Public Property TabAlignment As eTabStripAlignment
            Get
                Return _ta
            End Get
            Set(value As eTabStripAlignment)
                _ta = value : AtBottom = value = eTabStripAlignment.Bottom : PerformLayout()
            End Set
        End Property
        Public Property TabsVisible As Boolean
            Get
                Return Not NoTabs
            End Get
            Set(value As Boolean)
                NoTabs = Not value : PerformLayout()
            End Set
        End Property
        ''' <summary>
        ''' CanReorderTabs is only stored in this stub and tabs cannot be dragged into a new order,
        ''' unlike DotNetBar, where it lets the user reorder tabs by dragging them.
        ''' </summary>
        Public Property CanReorderTabs As Boolean
        Public ReadOnly Property ColorScheme As New TabColorScheme
        Public Property FixedTabSize As Size
        Public Property Style As eTabStripStyle
        Public Property TabLayoutType As eTabLayoutType
    End Class

    Public Class TabControlPanel
        Inherits PanelEx
        Public Property TabItem As TabItem
    End Class

    Public Class SuperTabControl
        Inherits TabStrip
        Public ReadOnly Property Tabs As SubItemsCollection
            Get
                Return Tb
            End Get
        End Property
        Public Property SelectedTab As SuperTabItem
            Get
                Return TryCast(Sel, SuperTabItem)
            End Get
            Set(value As SuperTabItem)
                Pick(value)
            End Set
        End Property
        Public Property SelectedTabIndex As Integer
            Get
                Return Index
            End Get
            Set(value As Integer)
                Index = value
            End Set
        End Property
        Public ReadOnly Property ControlBox As New SuperTabControlBox
        ''' <summary>
        ''' ReorderTabsEnabled is only stored here, so tabs cannot be dragged, unlike DotNetBar,
        ''' where it lets the user drag tabs into a new order.
        ''' </summary>
        Public Property ReorderTabsEnabled As Boolean
        ''' <summary>
        ''' TabAlignment is only stored in this stub and the strip always stays at the top
        ''' (TabControl's setter moves it, this one does not), unlike DotNetBar, which places the
        ''' tabs on the chosen side.
        ''' </summary>
        Public Property TabAlignment As eTabStripAlignment
        Public Property TabStyle As eSuperTabStyle
    End Class

    Public Class SuperTabControlPanel
        Inherits Panel
        Public Property ColorSchemeStyle As eDotNetBarStyle
        Public Property TabItem As SuperTabItem
    End Class

    Public Class SuperTabStripSelectedTabChangingEventArgs
        Inherits EventArgs
        Public ReadOnly Property NewValue As BaseItem
        Friend Sub New(n As BaseItem)
            NewValue = n
        End Sub
    End Class

    Public Class SuperTabStripSelectedTabChangedEventArgs
        Inherits EventArgs
    End Class

    ' Tab buttons only (no panels): the strip fills the control.
    Public Class SuperTabStrip
        Inherits TabStrip
        Public Event SelectedTabChanging As EventHandler(Of SuperTabStripSelectedTabChangingEventArgs)
        Public Event SelectedTabChanged As EventHandler(Of SuperTabStripSelectedTabChangedEventArgs)
        Public Sub New()
            Only = True
        End Sub
        Friend Overrides Sub Changing(t As BaseItem)
            RaiseEvent SelectedTabChanging(Me, New SuperTabStripSelectedTabChangingEventArgs(t))
        End Sub
        Friend Overrides Sub Changed()
            RaiseEvent SelectedTabChanged(Me, New SuperTabStripSelectedTabChangedEventArgs)
        End Sub
        Public ReadOnly Property Tabs As SubItemsCollection
            Get
                Return Tb
            End Get
        End Property
        Public Property SelectedTab As SuperTabItem
            Get
                Return TryCast(Sel, SuperTabItem)
            End Get
            Set(value As SuperTabItem)
                Pick(value)
            End Set
        End Property
        Public Property SelectedTabIndex As Integer
            Get
                Return Index
            End Get
            Set(value As Integer)
                Index = value
            End Set
        End Property
        Public Property SelectedTabFont As Font
            Get
                Return SelFont
            End Get
            Set(value As Font)
                SelFont = value : Relayout()
            End Set
        End Property
        Public Property TabFont As Font
            Get
                Return S.Font
            End Get
            Set(value As Font)
                S.Font = value : Relayout()
            End Set
        End Property
        Public Property FixedTabSize As Size
            Get
                Return Fix
            End Get
            Set(value As Size)
                Fix = value : Relayout()
            End Set
        End Property
        ' A tab pushed into the overflow menu is shown by opening that menu.
        Public Sub EnsureVisible(item As BaseItem)
            If item IsNot Nothing AndAlso item.V.IsOnOverflow Then S.OverflowButton.ShowDropDown()
        End Sub
        Public Property AutoSelectAttachedControl As Boolean
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Property ContainerControlProcessDialogKey As Boolean
        Public ReadOnly Property ControlBox As New SuperTabControlBox
        Public Property HorizontalText As Boolean
        ''' <summary>
        ''' ReorderTabsEnabled is only stored here, unlike DotNetBar, where it lets the user drag
        ''' tabs into a new order.
        ''' </summary>
        Public Property ReorderTabsEnabled As Boolean
        ''' <summary>
        ''' TabAlignment is only stored and never moves the strip in this stub, unlike DotNetBar,
        ''' which lays the tabs out along the chosen side.
        ''' </summary>
        Public Property TabAlignment As eTabStripAlignment
        Public Property TabCloseButtonHot As Image
        Public Property TabStyle As eSuperTabStyle
    End Class

    Public Class Bar
        Inherits ToolStrip
        Implements ISupportInitialize
        Private Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Private Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
        Public Sub New()
            MyBase.New()
            GripStyle = ToolStripGripStyle.Hidden
            Items = New SubItemsCollection(Me, MyBase.Items)
        End Sub
        Public Shadows ReadOnly Property Items As SubItemsCollection
        Public Property Style As eDotNetBarStyle
    End Class
End Namespace

Namespace DevComponents.DotNetBar.Metro
    ' Ribbon: one strip with the items (application menu, quick buttons, MetroTabItem tabs, labels) over the selected tab's panel.
    Public Class MetroShell
        Inherits TabStrip
        Public ReadOnly Property Items As SubItemsCollection
            Get
                Return Tb
            End Get
        End Property
        Public Property SelectedTab As MetroTabItem
            Get
                Return TryCast(Sel, MetroTabItem)
            End Get
            Set(value As MetroTabItem)
                Pick(value)
            End Set
        End Property
        ' The shell grows or shrinks with the strip, so the panel keeps its height.
        Public Property TabStripFont As Font
            Get
                Return S.Font
            End Get
            Set(value As Font)
                Dim h = S.Height
                S.Font = value : RecalcLayout()
                Height += S.Height - h
            End Set
        End Property
        Public Sub RecalcLayout()
            PerformLayout()
        End Sub
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Property CanCustomize As Boolean
        Public Property CaptionFont As Font
        Public Property HelpButtonText As String
        Public Property HelpButtonVisible As Boolean
        Public Property KeyTipsFont As Font
        Public Property SettingsButtonVisible As Boolean
        Public Property ShowIcon As Boolean
        Public ReadOnly Property SystemText As New MetroShellSystemText
    End Class

    Public Class MetroShellSystemText
        Public Property MaximizeRibbonText As String
        Public Property MinimizeRibbonText As String
        Public Property QatAddItemText As String
        Public Property QatCustomizeMenuLabel As String
        Public Property QatCustomizeText As String
        Public Property QatDialogAddButton As String
        Public Property QatDialogCancelButton As String
        Public Property QatDialogCaption As String
        Public Property QatDialogCategoriesLabel As String
        Public Property QatDialogOkButton As String
        Public Property QatDialogPlacementCheckbox As String
        Public Property QatDialogRemoveButton As String
        Public Property QatPlaceAboveRibbonText As String
        Public Property QatPlaceBelowRibbonText As String
        Public Property QatRemoveItemText As String
    End Class

    Public Class MetroTabPanel
        Inherits Panel
        Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
            MyBase.OnPaintBackground(e)
            If Not Style.BackColor.IsEmpty Then
                Using b As New SolidBrush(Style.BackColor)
                    e.Graphics.FillRectangle(b, ClientRectangle)
                End Using
            End If
        End Sub
        Public Property ColorSchemeStyle As eDotNetBarStyle
        Public ReadOnly Property Style As New ElementStyle
        Public ReadOnly Property StyleMouseDown As New ElementStyle
        Public ReadOnly Property StyleMouseOver As New ElementStyle
    End Class

    ' A bottom ToolStrip; Stretch labels share the width the other items leave.
    Public Class MetroStatusBar
        Inherits ToolStrip
        Public Sub New()
            MyBase.New()
            GripStyle = ToolStripGripStyle.Hidden : Dock = DockStyle.Bottom
            Items = New SubItemsCollection(Me, MyBase.Items)
        End Sub
        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            Dim sp = MyBase.Items.OfType(Of ToolStripStatusLabel)().Where(Function(l) l.Spring AndAlso l.Available).ToList(), w = DisplayRectangle.Width - 2
            For Each i As ToolStripItem In MyBase.Items
                If i.Available AndAlso Not sp.Contains(TryCast(i, ToolStripStatusLabel)) Then w -= i.Width + i.Margin.Horizontal
            Next
            For Each l In sp
                l.AutoSize = False : l.Width = Math.Max(0, w \ sp.Count - l.Margin.Horizontal)
            Next
            MyBase.OnLayout(e)
        End Sub
        Public Shadows ReadOnly Property Items As SubItemsCollection
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Property ContainerControlProcessDialogKey As Boolean
        Public Property DragDropSupport As Boolean
        Public Property LicenseKey As String
    End Class
End Namespace
