' Stand-in for O2S PDFView4NET: PDFPageThumbnailView (a scrolling column of page sheets with their annotations
' and numbers) and PDFBookmarksView (the bookmark tree); a click moves the linked PDFPageView.
Imports System.Drawing
Imports System.Windows.Forms
Imports O2S.Components.PDFView4NET.Actions
Imports O2S.Components.PDFView4NET.Annotations

Namespace O2S.Components.PDFView4NET

    Public Class PDFPageThumbnailView
        Inherits UserControl

        Private doc As PDFDocument, sel As Integer() = {}, pv As PDFPageView

        ' Thumbnails are redrawn whenever their page view repaints, so annotation changes show here too.
        Public Property PageView As PDFPageView
            Get
                Return pv
            End Get
            Set(value As PDFPageView)
                If pv IsNot Nothing Then RemoveHandler pv.Paint, AddressOf Repaint
                pv = value
                If pv IsNot Nothing Then AddHandler pv.Paint, AddressOf Repaint
            End Set
        End Property

        Private Sub Repaint(s As Object, e As EventArgs)
            Invalidate()
        End Sub
        Public Property ShowPageNumbers As Boolean = True
        Public Event PageClick As EventHandler(Of PageClickEventArgs)

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            AutoScroll = True
        End Sub

        Public Property Document As PDFDocument
            Get
                Return doc
            End Get
            Set(value As PDFDocument)
                If doc IsNot Nothing Then RemoveHandler doc.Changed, AddressOf Repaint
                doc = value : Invalidate()
                If doc IsNot Nothing Then AddHandler doc.Changed, AddressOf Repaint
            End Set
        End Property

        Public Property SelectedPages As Integer()
            Get
                Return sel
            End Get
            Set(value As Integer())
                sel = If(value, New Integer() {})
                Dim r = Rects()
                If sel.Length > 0 AndAlso sel(0) >= 0 AndAlso sel(0) < r.Length AndAlso Not ClientRectangle.Contains(Rectangle.Round(r(sel(0)))) Then
                    AutoScrollPosition = New Point(0, CInt(r(sel(0)).Top - AutoScrollPosition.Y - 8))
                End If
                Invalidate()
            End Set
        End Property

        ' Thumbnail rectangles in control pixels (scroll applied); each is followed by a number line.
        Private Function Rects() As RectangleF()
            Dim n = If(doc Is Nothing, 0, doc.PageCount), r(n - 1) As RectangleF, y As Single = 8
            Dim w = Math.Max(ClientSize.Width - 24, 16)
            For i = 0 To n - 1
                Dim z = PageMap.Size(doc.Pages(i))
                r(i) = New RectangleF(12, y, w, w * z.Height / Math.Max(z.Width, 1))
                y += r(i).Height + If(ShowPageNumbers, 22, 8)
            Next
            If AutoScrollMinSize.Height <> CInt(y) Then AutoScrollMinSize = New Size(0, CInt(y))
            For i = 0 To n - 1
                r(i).Offset(0, AutoScrollPosition.Y)
            Next
            Return r
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g = e.Graphics, r = Rects()
            g.Clear(BackColor)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            For i = 0 To r.Length - 1
                If r(i).Bottom + 22 < 0 OrElse r(i).Top > ClientSize.Height Then Continue For
                ' Each thumbnail stays a blank white sheet with only its annotations drawn on it,
                ' unlike the library, whose thumbnails show the rendered page contents.
                g.FillRectangle(Brushes.White, r(i))
                Dim m As New PageMap(doc.Pages(i), r(i).Location, CSng(r(i).Width / PageMap.Size(doc.Pages(i)).Width))
                For Each a As PDFAnnotation In doc.Pages(i).Annotations
                    m.Draw(g, a)
                Next
                Dim isSel = Array.IndexOf(sel, i) >= 0
                g.DrawRectangle(If(isSel, New Pen(Color.RoyalBlue, 3), Pens.Gray), r(i).X, r(i).Y, r(i).Width, r(i).Height)
                If ShowPageNumbers Then TextRenderer.DrawText(g, CStr(i + 1), Font, New Rectangle(0, CInt(r(i).Bottom) + 2, ClientSize.Width, 18), ForeColor, TextFormatFlags.HorizontalCenter)
            Next
            MyBase.OnPaint(e)
        End Sub

        Protected Overrides Sub OnScroll(se As ScrollEventArgs)
            MyBase.OnScroll(se) : Invalidate()
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e) : Invalidate()
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            Dim r = Rects()
            For i = 0 To r.Length - 1
                If RectangleF.Inflate(r(i), 4, 4).Contains(e.Location) Then
                    SelectedPages = {i}
                    If PageView IsNot Nothing Then PageView.PageNumber = i
                    RaiseEvent PageClick(Me, New PageClickEventArgs())
                End If
            Next
            MyBase.OnMouseDown(e)
        End Sub
    End Class

    Public Class PDFBookmarksView
        Inherits TreeView

        Private doc As PDFDocument, auto As Boolean
        Public Property PageView As PDFPageView

        ' Only the user selects: Mono's tree would select a node by itself on ExpandAll and when it gets the focus.
        Public Shadows Sub ExpandAll()
            auto = True : MyBase.ExpandAll() : auto = False
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            auto = True : MyBase.OnGotFocus(e) : auto = False
        End Sub

        Protected Overrides Sub OnBeforeSelect(e As TreeViewCancelEventArgs)
            e.Cancel = auto
            MyBase.OnBeforeSelect(e)
        End Sub

        Public Property Document As PDFDocument
            Get
                Return doc
            End Get
            Set(value As PDFDocument)
                doc = value
                Nodes.Clear()
                If doc IsNot Nothing Then Fill(Nodes, doc.Bookmarks)
            End Set
        End Property

        Public ReadOnly Property SelectedBookmark As PDFBookmark
            Get
                Return If(SelectedNode Is Nothing, Nothing, TryCast(SelectedNode.Tag, PDFBookmark))
            End Get
        End Property

        Private Shared Sub Fill(n As TreeNodeCollection, list As IEnumerable(Of PDFBookmark))
            If list Is Nothing Then Return
            For Each b In list
                Dim t = n.Add(b.Title)
                t.Tag = b
                Fill(t.Nodes, b.Bookmarks)
            Next
        End Sub

        Protected Overrides Sub OnAfterSelect(e As TreeViewEventArgs)
            Dim b = SelectedBookmark, ga = If(b Is Nothing, Nothing, TryCast(b.Action, PDFGoToAction))
            If PageView IsNot Nothing AndAlso doc IsNot Nothing AndAlso ga IsNot Nothing AndAlso ga.Destination IsNot Nothing Then
                Dim i = doc.Pages.IndexOf(ga.Destination.Page)
                If i >= 0 Then PageView.PageNumber = i
            End If
            MyBase.OnAfterSelect(e)
        End Sub
    End Class

End Namespace
