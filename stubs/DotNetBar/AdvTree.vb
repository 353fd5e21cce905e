' Stand-in for DevComponents AdvTree: a TreeView whose nodes carry cells drawn in columns (Node.Cells(0) is the node
' text), with node drag and drop onto another node (BeforeNodeDrop may cancel).
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports DevComponents.DotNetBar

Namespace DevComponents.AdvTree
    Public Delegate Sub AdvTreeNodeEventHandler(sender As Object, e As AdvTreeNodeEventArgs)
    Public Delegate Sub TreeDragDropEventHandler(sender As Object, e As TreeDragDropEventArgs)

    Public Class AdvTreeNodeEventArgs
        Inherits EventArgs
    End Class

    Public Class TreeDragDropEventArgs
        Inherits EventArgs
        Friend Sub New(n As Node, p As Node)
            Node = n : NewParentNode = p
        End Sub
        Public Property Cancel As Boolean
        Public ReadOnly Property Node As Node
        Public ReadOnly Property NewParentNode As Node
    End Class

    Public Enum eExpandButtonType
        Triangle
    End Enum
    Public Enum eSelectionStyle
        FullRowSelect
        HighlightCells
    End Enum

    Public Class NodeConnector
        Public Property LineColor As Color
    End Class

    Public Class ColumnWidth
        Public Property Absolute As Integer = 100
    End Class

    Public Class ColumnHeader
        Public ReadOnly Property Width As New ColumnWidth
        Public Property Editable As Boolean
        Public Property MinimumWidth As Integer
        Public Property Name As String
        ''' <summary>
        ''' SortingEnabled is only stored in this stub, so clicking a column never sorts the nodes,
        ''' unlike AdvTree, which sorts by a column whose header is clicked.
        ''' </summary>
        Public Property SortingEnabled As Boolean
        Public Property StretchToFill As Boolean
    End Class

    Public Class Cell
        Friend Nd As Node, Main As Boolean
        Private _t As String
        Public Sub New()
        End Sub
        Public Sub New(text As String)
            _t = text
        End Sub
        Public Property Text As String
            Get
                Return If(Main, Nd.Text, _t)
            End Get
            Set(value As String)
                If Main Then Nd.Text = value Else _t = value : Nd?.TreeView?.Invalidate()
            End Set
        End Property
        ''' <summary>
        ''' Editable is only stored in this stub and no cell can be edited in place, unlike
        ''' DotNetBar's AdvTree, which opens an editor on a cell when editing is allowed.
        ''' </summary>
        Public Property Editable As Boolean
        Public Property Name As String
        Public Property StyleMouseOver As ElementStyle
        Public Property StyleNormal As ElementStyle
        Public Property TextMarkupEnabled As Boolean
    End Class

    Public Class CellCollection
        Inherits ObjectModel.Collection(Of Cell)
        Private ReadOnly N As Node
        Friend Sub New(n As Node)
            Me.N = n
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As Cell)
            item.Nd = N : MyBase.InsertItem(index, item) : N.TreeView?.Invalidate()
        End Sub
    End Class

    Public Class Node
        Inherits TreeNode
        Public Sub New()
            Cells = New CellCollection(Me)
            Cells.Add(New Cell With {.Main = True})
        End Sub
        Public ReadOnly Property Cells As CellCollection
        Public Property Style As ElementStyle
        Public Property Expanded As Boolean
            Get
                Return IsExpanded
            End Get
            Set(value As Boolean)
                If value Then Expand() Else Collapse()
            End Set
        End Property
    End Class

    Public Class AdvTree
        Inherits TreeView
        Implements ISupportInitialize
        Private Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Private Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
        Private _ebs As Size
        Public Event AfterNodeSelect As AdvTreeNodeEventHandler
        Public Event SelectedIndexChanged As EventHandler
        Public Event BeforeNodeDrop As TreeDragDropEventHandler
        Public Event AfterNodeDrop As TreeDragDropEventHandler
        Public Sub New()
            DrawMode = TreeViewDrawMode.OwnerDrawText : FullRowSelect = True : HideSelection = False
        End Sub
        Public Shadows Property SelectedNode As Node
            Get
                Return TryCast(MyBase.SelectedNode, Node)
            End Get
            Set(value As Node)
                MyBase.SelectedNode = value
            End Set
        End Property
        ' An empty expand button size hides the expand buttons.
        Public Property ExpandButtonSize As Size
            Get
                Return _ebs
            End Get
            Set(value As Size)
                _ebs = value : ShowPlusMinus = Not value.IsEmpty
            End Set
        End Property
        Protected Overrides Sub OnAfterSelect(e As TreeViewEventArgs)
            MyBase.OnAfterSelect(e)
            RaiseEvent AfterNodeSelect(Me, New AdvTreeNodeEventArgs)
            RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
        End Sub
        ' Column i starts where columns 0..i-1 end (a StretchToFill column takes the width the others leave); cell 0 starts
        ' at the node's indented text.
        Protected Overrides Sub OnDrawNode(e As DrawTreeNodeEventArgs)
            Dim n = TryCast(e.Node, Node), b = e.Bounds
            If n Is Nothing OrElse b.IsEmpty Then e.DrawDefault = True : Return
            Dim sel = (e.State And TreeNodeStates.Selected) <> 0, x = 0
            Dim bg = If(sel, SystemColors.Highlight, If(n.Style IsNot Nothing AndAlso Not n.Style.BackColor.IsEmpty, n.Style.BackColor, BackColor))
            Using br As New SolidBrush(bg)
                e.Graphics.FillRectangle(br, b.X, b.Y, ClientSize.Width - b.X, b.Height)
            End Using
            ' This stub draws no column header row and only uses the widths to place each cell's
            ' text, unlike AdvTree, which shows the Columns as headers above the nodes.
            Dim ws = Columns.Select(Function(c) c.Width.Absolute).ToList(), k = Columns.FindIndex(Function(c) c.StretchToFill)
            If k >= 0 Then ws(k) = Math.Max(Columns(k).MinimumWidth, ClientSize.Width - ws.Sum() + ws(k))
            For i = 0 To n.Cells.Count - 1
                Dim w = If(i < ws.Count, ws(i), 150), l = If(i = 0, b.X, x)
                TextRenderer.DrawText(e.Graphics, If(n.Cells(i).Text, "").Replace(vbCrLf, " "), Font, New Rectangle(l, b.Y, x + w - l, b.Height),
                    If(sel, SystemColors.HighlightText, ForeColor), TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.SingleLine Or TextFormatFlags.NoPrefix)
                x += w
            Next
            If GridRowLines Then
                Using p As New Pen(GridLinesColor)
                    e.Graphics.DrawLine(p, 0, b.Bottom - 1, ClientSize.Width, b.Bottom - 1)
                End Using
            End If
        End Sub
        Protected Overrides Sub OnItemDrag(e As ItemDragEventArgs)
            MyBase.OnItemDrag(e)
            If AllowDrop AndAlso TypeOf e.Item Is Node Then DoDragDrop(e.Item, DragDropEffects.Move)
        End Sub
        Protected Overrides Sub OnDragOver(e As DragEventArgs)
            MyBase.OnDragOver(e)
            e.Effect = If(e.Data.GetDataPresent(GetType(Node)), DragDropEffects.Move, DragDropEffects.None)
        End Sub
        Protected Overrides Sub OnDragDrop(e As DragEventArgs)
            MyBase.OnDragDrop(e)
            Dim n = TryCast(e.Data.GetData(GetType(Node)), Node), p = TryCast(GetNodeAt(PointToClient(New Point(e.X, e.Y))), Node)
            If n Is Nothing OrElse p Is Nothing Then Return
            Dim q As TreeNode = p
            Do While q IsNot Nothing
                If q Is n Then Return
                q = q.Parent
            Loop
            Dim a As New TreeDragDropEventArgs(n, p)
            RaiseEvent BeforeNodeDrop(Me, a)
            If a.Cancel Then Return
            n.Remove() : p.Nodes.Add(n) : p.Expand() : SelectedNode = n
            RaiseEvent AfterNodeDrop(Me, a)
        End Sub
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public ReadOnly Property Columns As New List(Of ColumnHeader)
        Public ReadOnly Property Styles As New List(Of ElementStyle)
        Public Property EndCellEditingOnLostFocus As Boolean
        Public Property ExpandButtonType As eExpandButtonType
        Public Property ExpandWidth As Integer
        Public Property GridLinesColor As Color = Color.LightGray
        Public Property GridRowLines As Boolean
        Public Property HScrollBarVisible As Boolean
        Public Property LicenseKey As String
        Public Property MultiNodeDragCountVisible As Boolean
        ''' <summary>
        ''' MultiNodeDragDropAllowed is ignored in this stub: OnItemDrag always drags the single
        ''' node under the mouse, unlike AdvTree, which can drag all selected nodes when this is
        ''' set.
        ''' </summary>
        Public Property MultiNodeDragDropAllowed As Boolean
        Public Property NodeHorizontalSpacing As Integer
        Public Property NodesConnector As NodeConnector
        Public Property NodeSpacing As Integer
        Public Property NodeStyle As ElementStyle
        Public Property NodeStyleSelected As ElementStyle
        Public Property SelectionBoxStyle As eSelectionStyle
    End Class
End Namespace
