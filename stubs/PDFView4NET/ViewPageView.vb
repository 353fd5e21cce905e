' Stand-in for O2S PDFView4NET: PDFPageView. Pages are shown as blank sheets of their size (one scrolling column,
' two columns or a single page) with the page annotations and selected text runs marked over them; the work modes let
' the user add, select, move and resize annotations with the mouse, select text and follow links.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports O2S.Components.PDFView4NET.Actions
Imports O2S.Components.PDFView4NET.Annotations
Imports O2S.Components.PDFView4NET.Graphics

Namespace O2S.Components.PDFView4NET

    Public Class PDFPageView
        Inherits UserControl

        Private Const Gap As Integer = 10, Px As Double = 96 / 72 / 100
        Private doc As PDFDocument, pg As Integer, zm As Double = 100, fit As Integer = -1, wm As UserInteractiveWorkMode, lay As PDFPageDisplayLayout = PDFPageDisplayLayout.OneColumn
        Private showAnn As Boolean = True, key As String, sel As PDFAnnotation, upd As Integer, noTrack As Boolean, vOn As Boolean
        Private ReadOnly vs As New VScrollBar(), hs As New HScrollBar()
        ' drag: 0 none, 1 new annotation, 2 move, 3 resize, 4 pan (a click without moving follows a link), 5 link click, 6 text
        Private drag As Integer, gk As Integer, dPage As Integer, p0 As Point, p1 As Point, s0 As Point, hit As PDFAnnotation
        Private ReadOnly pts As New List(Of PointF)
        Private txt As New List(Of PDFRectangle)

        ' The text the last drag in text selection mode went over (Nothing when none).
        Public ReadOnly Property SelectedText As Text.PDFTextSelection

        Public Event PageClick As EventHandler(Of PageClickEventArgs)
        Public Event AnnotationClick As EventHandler(Of AnnotationClickEventArgs)
        Public Event AnnotationDoubleClick As EventHandler(Of AnnotationClickEventArgs)
        Public Event BeforeAnnotationAdd As EventHandler(Of BeforeAnnotationAddEventArgs)
        Public Event AfterAnnotationAdd As EventHandler(Of AfterAnnotationAddEventArgs)
        Public Event AfterAnnotationMove As EventHandler(Of AfterAnnotationMoveEventArgs)
        Public Event AfterAnnotationResize As EventHandler(Of AfterAnnotationResizeEventArgs)
        Public Event BeforeLinkExecute As EventHandler(Of BeforeLinkExecuteEventArgs)
        Public Event AfterLinkExecute As EventHandler(Of AfterLinkExecuteEventArgs)
        Public Event PageNumberChanged As EventHandler
        Public Event ZoomChanged As EventHandler
        Public Event ZoomModeChanged As EventHandler

        Public Property DefaultRectangleAnnotationBorderColor As Color = Color.Red
        Public Property DefaultRectangleAnnotationInteriorColor As Color = Color.Empty
        Public Property DefaultRectangleAnnotationBorderWidth As Double = 1
        Public Property DefaultEllipseAnnotationBorderColor As Color = Color.Red
        Public Property DefaultEllipseAnnotationBorderWidth As Double = 1
        Public Property DefaultEllipseAnnotationInteriorColor As Color = Color.Empty
        Public Property DefaultInkAnnotationColor As Color = Color.Red
        Public Property DefaultInkAnnotationWidth As Double = 1
        Public Property DefaultHighlightAnnotationColor As Color = Color.Yellow
        ''' <summary>
        ''' These rendering options are only stored: this stub never reads them, while the library's
        ''' viewer uses them when it renders page contents.
        ''' </summary>
        Public Property CacheRenderedPages As Boolean
        Public Property DownscaleLargeImages As Boolean
        Public Property EnableRepeatedKeys As Boolean
        Public Property RenderingProgressColor As Color
        Public Property RenderingProgressDisplay As PDFRenderingProgressDisplayMode
        Public Property RequiredFormFieldHighlightColor As Color
        Public Property SubstituteFonts As Object

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            vs.Visible = False : hs.Visible = False
            Controls.Add(vs) : Controls.Add(hs)
            For Each b As ScrollBar In {vs, hs}
                AddHandler b.ValueChanged, Sub() Scrolled()
                AddHandler b.Scroll, Sub(s, e)
                                         Dim sb = DirectCast(s, ScrollBar)
                                         sb.Value = Clamp(sb, e.NewValue)
                                         OnScroll(e)
                                     End Sub
            Next
        End Sub

        Public Property Document As PDFDocument
            Get
                Return doc
            End Get
            Set(value As PDFDocument)
                If doc IsNot Nothing Then RemoveHandler doc.Changed, AddressOf DocChanged
                doc = value : key = Nothing
                If doc IsNot Nothing Then AddHandler doc.Changed, AddressOf DocChanged
                DocChanged(Nothing, Nothing)
            End Set
        End Property

        ' A newly loaded (or closed) document starts again at its first page; other changes just redraw.
        Private Sub DocChanged(s As Object, e As EventArgs)
            Dim k = If(doc Is Nothing, "", doc.FilePath & "|" & doc.PageCount)
            If k <> key Then
                key = k : sel = Nothing : pg = 0 : drag = 0
                noTrack = True : vs.Value = 0 : hs.Value = 0 : noTrack = False
                Refit()
            End If
            Invalidate()
        End Sub

        Public Property PageNumber As Integer
            Get
                Return pg
            End Get
            Set(value As Integer)
                GoPage(Math.Max(0, Math.Min(value, Count() - 1)), True)
            End Set
        End Property

        Public Property Zoom As Double
            Get
                Return zm
            End Get
            Set(value As Double)
                fit = -1 : SetZoom(value)
            End Set
        End Property

        Public Property ZoomMode As PDFZoomMode
            Get
                Return CType(Math.Max(fit, 0), PDFZoomMode)
            End Get
            Set(value As PDFZoomMode)
                fit = value : Refit()
                RaiseEvent ZoomModeChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property PageDisplayLayout As PDFPageDisplayLayout
            Get
                Return lay
            End Get
            Set(value As PDFPageDisplayLayout)
                lay = value : Refit() : ScrollToPage(pg) : Invalidate()
            End Set
        End Property

        Public Property WorkMode As UserInteractiveWorkMode
            Get
                Return wm
            End Get
            Set(value As UserInteractiveWorkMode)
                wm = value : drag = 0 : Invalidate()
            End Set
        End Property

        Public Property ShowAnnotations As Boolean
            Get
                Return showAnn
            End Get
            Set(value As Boolean)
                showAnn = value : Invalidate()
            End Set
        End Property

        ' Like AutoScrollPosition: read as negative offsets, set with positive ones.
        Public Property ScrollPosition As Point
            Get
                Return New Point(-hs.Value, -vs.Value)
            End Get
            Set(value As Point)
                UpdateBars()
                hs.Value = Clamp(hs, value.X) : vs.Value = Clamp(vs, value.Y)
            End Set
        End Property

        Public Sub GoToNextPage()
            PageNumber = pg + 1
        End Sub

        Public Sub GoToPrevPage()
            PageNumber = pg - 1
        End Sub

        Public Sub EnsurePageVisible(page As Integer)
            If page < 0 OrElse page >= Count() Then Return
            If Not Rects()(page).IntersectsWith(ClientRectangle) Then ScrollToPage(page)
        End Sub

        Public Sub BeginContentUpdate()
            upd += 1
        End Sub

        Public Sub EndContentUpdate()
            upd = Math.Max(0, upd - 1)
            If upd = 0 Then Invalidate()
        End Sub

        Public Sub SelectAnnotation(annotation As PDFAnnotation)
            sel = annotation : Invalidate()
        End Sub

        Public Function ConvertScreenPointToPDFPoint(p As Point) As PDFPoint
            Dim m = Map(pg)
            If m Is Nothing Then Return New PDFPoint()
            Dim q = m.ToPdf(p)
            Return New PDFPoint(q.X, q.Y)
        End Function

        Public Function ConvertPDFPointToScreenPoint(p As PDFPoint) As Point
            Return ConvertPDFPointToScreenPoint(pg, p)
        End Function

        Public Function ConvertPDFPointToScreenPoint(page As Integer, p As PDFPoint) As Point
            Dim m = Map(page)
            Return If(m Is Nothing, Point.Empty, Point.Round(m.ToScr(p.X, p.Y)))
        End Function

        Public Function ConvertPDFRectangleToScreenRectangle(r As PDFRectangle) As Rectangle
            Dim m = Map(pg)
            Return If(m Is Nothing, Rectangle.Empty, Rectangle.Round(m.RectScr(r)))
        End Function

        Public Function ConvertScreenRectangleToPDFRectangle(r As Rectangle) As PDFRectangle
            Dim m = Map(pg)
            Return If(m Is Nothing, New PDFRectangle(), m.RectPdf(r))
        End Function

        ' ---- layout ----

        Private Function Count() As Integer
            Return If(doc Is Nothing, 0, doc.PageCount)
        End Function

        Private Function Sc() As Single
            Return CSng(zm * Px)
        End Function

        ' Page rectangles in control pixels (scroll applied; empty for pages not shown); cw/ch get the content size.
        Private Function Rects(Optional ByRef cw As Single = 0, Optional ByRef ch As Single = 0) As RectangleF()
            Dim n = Count(), r(n - 1) As RectangleF, s = Sc(), y As Single = Gap, hw As Single = 0, rh As Single = 0
            Dim two = lay = PDFPageDisplayLayout.TwoColumnLeft
            For i = 0 To n - 1
                If lay = PDFPageDisplayLayout.SinglePage AndAlso i <> pg Then Continue For
                Dim z = PageMap.Size(doc.Pages(i)), w = z.Width * s
                Dim x = If(Not two, -w / 2, If(i Mod 2 = 0, -w - Gap / 2, Gap / 2))
                r(i) = New RectangleF(x, y, w, z.Height * s)
                hw = Math.Max(hw, Math.Max(-x, x + w)) : rh = Math.Max(rh, r(i).Height)
                If Not two OrElse i Mod 2 = 1 OrElse i = n - 1 Then y += rh + Gap : rh = 0
            Next
            cw = 2 * (hw + Gap) : ch = y
            Dim cx = Math.Max(cw, ClientSize.Width - If(vOn, vs.Width, 0)) / 2
            For i = 0 To n - 1
                If r(i).Width > 0 Then r(i).Offset(cx - hs.Value, -vs.Value)
            Next
            Return r
        End Function

        Private Function Map(i As Integer) As PageMap
            If i < 0 OrElse i >= Count() Then Return Nothing
            Return New PageMap(doc.Pages(i), Rects()(i).Location, Sc())
        End Function

        Private Function PageAt(p As Point) As Integer
            Dim r = Rects()
            For i = 0 To r.Length - 1
                If r(i).Contains(p) Then Return i
            Next
            Return -1
        End Function

        Private Shared Function Clamp(b As ScrollBar, v As Integer) As Integer
            Return Math.Max(0, Math.Min(v, b.Maximum - b.LargeChange + 1))
        End Function

        Private Sub UpdateBars()
            Dim cw, ch As Single, w = ClientSize.Width, h = ClientSize.Height
            Rects(cw, ch)
            Dim v = ch > h, hh = cw > w - If(v, vs.Width, 0)
            If hh AndAlso Not v Then v = ch > h - hs.Height
            vOn = v
            vs.SetBounds(w - vs.Width, 0, vs.Width, h - If(hh, hs.Height, 0))
            hs.SetBounds(0, h - hs.Height, w - If(v, vs.Width, 0), hs.Height)
            SetBar(vs, v, ch, vs.Height) : SetBar(hs, hh, cw, hs.Width)
        End Sub

        Private Sub SetBar(b As ScrollBar, show As Boolean, total As Single, page As Integer)
            If b.Visible <> show Then b.Visible = show
            Dim m = If(show, CInt(total), 0), l = Math.Max(1, If(show, page, 1))
            If b.Maximum <> m Then b.Maximum = m
            If b.LargeChange <> l Then b.LargeChange = l
            b.SmallChange = 40
            If b.Value <> Clamp(b, b.Value) Then b.Value = Clamp(b, b.Value)
        End Sub

        Private Sub Scrolled()
            Invalidate()
            If noTrack OrElse Count() = 0 OrElse lay = PDFPageDisplayLayout.SinglePage Then Return
            ' The current page is the one under the middle of the view (the first one at the top).
            Dim r = Rects(), cy = ClientSize.Height / 2, i = 0
            If vs.Value > 0 Then
                While i < r.Length - 1 AndAlso r(i).Bottom + Gap / 2 < cy
                    i += 1
                End While
            End If
            GoPage(i, False)
        End Sub

        Private Sub ScrollToPage(i As Integer)
            If i >= Count() Then Return
            UpdateBars()
            noTrack = True
            vs.Value = Clamp(vs, CInt(Rects()(i).Top + vs.Value - Gap))
            noTrack = False
        End Sub

        Private Sub GoPage(i As Integer, scroll As Boolean)
            Dim old = pg
            pg = i
            If scroll AndAlso Count() > 0 Then ScrollToPage(i)
            If i = old Then Return
            Invalidate()
            RaiseEvent PageNumberChanged(Me, EventArgs.Empty)
        End Sub

        Private Sub SetZoom(z As Double)
            z = Math.Max(5, Math.Min(z, 6400))
            If z = zm Then Return
            Dim ch As Single, f As Double
            Rects(0, ch)
            f = (vs.Value + ClientSize.Height / 2) / Math.Max(ch, 1)
            zm = z : UpdateBars() : Rects(0, ch)
            noTrack = True
            vs.Value = Clamp(vs, CInt(f * ch - ClientSize.Height / 2))
            noTrack = False
            Invalidate()
            RaiseEvent ZoomChanged(Me, EventArgs.Empty)
        End Sub

        Private Sub Refit()
            If fit < 0 OrElse Count() = 0 Then Return
            Dim z = PageMap.Size(doc.Pages(pg))
            Dim two = If(lay = PDFPageDisplayLayout.TwoColumnLeft, 2, 1)
            Dim kw = (ClientSize.Width - SystemInformation.VerticalScrollBarWidth - (1 + two) * Gap) / (two * z.Width * Px)
            Dim kh = (ClientSize.Height - 2 * Gap) / (z.Height * Px)
            Select Case CType(fit, PDFZoomMode)
                Case PDFZoomMode.FitWidth : SetZoom(kw)
                Case PDFZoomMode.FitHeight : SetZoom(kh)
                Case Else : SetZoom(Math.Min(kw, kh))
            End Select
            ScrollToPage(pg)
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            If ClientSize.Width > 0 Then Refit() : UpdateBars()
        End Sub

        ' ---- painting ----

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            UpdateBars()
            Dim g = e.Graphics, r = Rects(), s = Sc()
            g.Clear(BackColor)
            g.SmoothingMode = SmoothingMode.AntiAlias
            If sel IsNot Nothing AndAlso PageOf(sel) < 0 Then sel = Nothing
            For i = 0 To r.Length - 1
                If Not r(i).IntersectsWith(e.ClipRectangle) Then Continue For
                g.FillRectangle(Brushes.DarkGray, r(i).X + 3, r(i).Y + 3, r(i).Width, r(i).Height)
                ' The sheet stays blank apart from selected words and annotations, where the
                ' library draws the page's rendered contents.
                g.FillRectangle(Brushes.White, r(i))
                g.DrawRectangle(Pens.Gray, r(i).X, r(i).Y, r(i).Width, r(i).Height)
                Dim m As New PageMap(doc.Pages(i), r(i).Location, s)
                For Each w In doc.Pages(i).Words.Where(Function(v) txt.Contains(v.Key))
                    g.FillRectangle(Brushes.LightBlue, m.RectScr(w.Key))
                Next
                If Not showAnn Then Continue For
                For Each a As PDFAnnotation In doc.Pages(i).Annotations
                    m.Draw(g, a)
                Next
                If sel IsNot Nothing AndAlso doc.Pages(i).Annotations.Contains(sel) Then
                    Dim sr = m.RectScr(sel.PDFRectangle)
                    If drag = 2 OrElse drag = 3 Then sr = Moved(sr, drag)
                    Using p As New Pen(Color.Blue) With {.DashStyle = DashStyle.Dash}
                        g.DrawRectangle(p, sr.X, sr.Y, sr.Width, sr.Height)
                    End Using
                    For k = 0 To 7
                        g.FillRectangle(Brushes.White, Grip(sr, k)) : g.DrawRectangle(Pens.Blue, Grip(sr, k))
                    Next
                End If
            Next
            If drag = 1 Then DrawNew(g)
            If drag = 6 Then g.DrawRectangle(Pens.Blue, Rectangle.Round(PageMap.Norm(p0, p1)))
            MyBase.OnPaint(e)
        End Sub

        Private Function PageOf(a As PDFAnnotation) As Integer
            For i = 0 To Count() - 1
                If doc.Pages(i).Annotations.Contains(a) Then Return i
            Next
            Return -1
        End Function

        Private Shared Function Grip(r As RectangleF, k As Integer) As Rectangle
            Dim x = {r.Left, r.Left + r.Width / 2, r.Right, r.Right, r.Right, r.Left + r.Width / 2, r.Left, r.Left}(k)
            Dim y = {r.Top, r.Top, r.Top, r.Top + r.Height / 2, r.Bottom, r.Bottom, r.Bottom, r.Top + r.Height / 2}(k)
            Return New Rectangle(CInt(x) - 3, CInt(y) - 3, 6, 6)
        End Function

        ' The selection rectangle as the current move or resize drag has changed it.
        Private Function Moved(r As RectangleF, d As Integer) As RectangleF
            Dim dx = p1.X - p0.X, dy = p1.Y - p0.Y
            If d = 2 Then r.Offset(dx, dy) : Return r
            Dim l = r.Left, t = r.Top, rt = r.Right, b = r.Bottom
            If gk = 0 OrElse gk >= 6 Then l += dx
            If gk >= 2 AndAlso gk <= 4 Then rt += dx
            If gk <= 2 Then t += dy
            If gk >= 4 AndAlso gk <= 6 Then b += dy
            Return RectangleF.FromLTRB(l, t, rt, b)
        End Function

        ' 1 rectangle, 2 ellipse, 3 highlight, 4 line, 5 ink, 6 free text, 7 stamp, 8 file attachment, 0 none.
        Private Function NewKind() As Integer
            Select Case wm
                Case UserInteractiveWorkMode.MoveRectangleAnnotation, UserInteractiveWorkMode.Square : Return 1
                Case UserInteractiveWorkMode.MoveEllipseAnnotation, UserInteractiveWorkMode.Circle : Return 2
                Case UserInteractiveWorkMode.MoveHighlightAnnotation : Return 3
                Case UserInteractiveWorkMode.MoveInkAnnotation, UserInteractiveWorkMode.Line : Return 4
                Case UserInteractiveWorkMode.INK_NEW_ANNOTATION, UserInteractiveWorkMode.Pencil : Return 5
                Case UserInteractiveWorkMode.MoveFreeTextAnnotation, UserInteractiveWorkMode.EditText : Return 6
                Case UserInteractiveWorkMode.StampAnnotation : Return 7
                Case UserInteractiveWorkMode.FileAttachmentAnnotation : Return 8
            End Select
            Return 0
        End Function

        Private Sub DrawNew(g As Drawing.Graphics)
            Dim r = PageMap.Norm(p0, p1), k = NewKind(), s = Sc()
            Select Case k
                Case 1, 6 : g.DrawRectangle(New Pen(If(k = 1, DefaultRectangleAnnotationBorderColor, Color.Black), CSng(Math.Max(DefaultRectangleAnnotationBorderWidth * s, 1))), r.X, r.Y, r.Width, r.Height)
                Case 2 : g.DrawEllipse(New Pen(DefaultEllipseAnnotationBorderColor, CSng(Math.Max(DefaultEllipseAnnotationBorderWidth * s, 1))), r)
                Case 3 : g.FillRectangle(New SolidBrush(Color.FromArgb(110, DefaultHighlightAnnotationColor)), r)
                Case 4 : g.DrawLine(New Pen(DefaultInkAnnotationColor, CSng(Math.Max(DefaultInkAnnotationWidth * s, 1))), p0, p1)
                Case 5 : If pts.Count > 1 Then g.DrawLines(New Pen(DefaultInkAnnotationColor, CSng(Math.Max(DefaultInkAnnotationWidth * s, 1))), pts.ToArray())
            End Select
        End Sub

        ' ---- mouse ----

        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Left, Keys.Right, Keys.Up, Keys.Down : Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Private Function EditMode() As Boolean
            Return wm = UserInteractiveWorkMode.Edit OrElse wm = UserInteractiveWorkMode.EditAnnotation
        End Function

        Private Function HitAnn(i As Integer, p As Point) As PDFAnnotation
            If i < 0 OrElse Not showAnn Then Return Nothing
            Dim m = Map(i), a = doc.Pages(i).Annotations
            For k = a.Count - 1 To 0 Step -1
                If RectangleF.Inflate(m.RectScr(a(k).PDFRectangle), 3, 3).Contains(p) Then Return a(k)
            Next
            Return Nothing
        End Function

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            Focus()
            p0 = e.Location : p1 = p0 : drag = 0
            If e.Button = MouseButtons.Left AndAlso txt.Count > 0 Then txt.Clear() : _SelectedText = Nothing : Invalidate()
            Dim i = PageAt(p0)
            If e.Button = MouseButtons.Left AndAlso NewKind() > 0 Then
                If i >= 0 Then
                    GoPage(i, False)
                    drag = 1 : dPage = i : pts.Clear() : pts.Add(p0)
                End If
            ElseIf e.Button = MouseButtons.Left AndAlso (wm = UserInteractiveWorkMode.Pan OrElse wm = UserInteractiveWorkMode.Hand) Then
                drag = 4 : s0 = New Point(hs.Value, vs.Value) : hit = HitAnn(i, p0)
            ElseIf e.Button = MouseButtons.Left OrElse e.Button = MouseButtons.Right Then
                Dim si = If(sel Is Nothing, -1, PageOf(sel))
                Dim mv = e.Button = MouseButtons.Left AndAlso wm <= UserInteractiveWorkMode.EditAnnotation AndAlso wm <> UserInteractiveWorkMode.None
                If mv AndAlso si >= 0 Then
                    Dim sr = Map(si).RectScr(sel.PDFRectangle)
                    For k = 0 To 7
                        If Rectangle.Inflate(Grip(sr, k), 2, 2).Contains(p0) Then drag = 3 : gk = k : dPage = si
                    Next
                End If
                If drag = 0 Then
                    Dim a = HitAnn(i, p0)
                    If a Is Nothing Then
                        If i >= 0 Then GoPage(i, False)
                        If sel IsNot Nothing Then sel = Nothing : Invalidate()
                        RaiseEvent PageClick(Me, New PageClickEventArgs())
                        If wm = UserInteractiveWorkMode.SelectText AndAlso e.Button = MouseButtons.Left AndAlso i >= 0 Then drag = 6 : dPage = i
                    Else
                        GoPage(i, False)
                        If TypeOf a Is PDFLinkAnnotation AndAlso Not EditMode() Then
                            If e.Button = MouseButtons.Left Then drag = 5 : hit = a
                        Else
                            sel = a : Invalidate()
                            If mv Then drag = 2 : dPage = i
                            RaiseEvent AnnotationClick(Me, New AnnotationClickEventArgs(a))
                        End If
                    End If
                End If
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            If drag > 0 Then
                p1 = e.Location
                If drag = 1 Then pts.Add(p1)
                If drag = 4 Then
                    hs.Value = Clamp(hs, s0.X - (p1.X - p0.X)) : vs.Value = Clamp(vs, s0.Y - (p1.Y - p0.Y))
                Else
                    Invalidate()
                End If
            End If
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            Dim d = drag, mv = Math.Abs(p1.X - p0.X) + Math.Abs(p1.Y - p0.Y) > 2
            drag = 0
            If d = 1 Then
                AddNew()
            ElseIf (d = 2 OrElse d = 3) AndAlso mv AndAlso sel IsNot Nothing Then
                Dim m = Map(dPage), a = sel, o = a.PDFRectangle
                a.PDFRectangle = m.RectPdf(Moved(m.RectScr(o), d))
                Shift(a, o, a.PDFRectangle, d = 3)
                If d = 2 Then RaiseEvent AfterAnnotationMove(Me, New AfterAnnotationMoveEventArgs(a)) Else RaiseEvent AfterAnnotationResize(Me, New AfterAnnotationResizeEventArgs(a))
            ElseIf d = 6 Then
                Dim r = Map(dPage).RectPdf(PageMap.Norm(p0, p1)), ws = doc.Pages(dPage).Words.Where(Function(w) w.Key.LLX < r.URX AndAlso w.Key.URX > r.LLX AndAlso w.Key.LLY < r.URY AndAlso w.Key.URY > r.LLY).ToList()
                txt = ws.Select(Function(w) w.Key).ToList()
                If ws.Count > 0 Then _SelectedText = New Text.PDFTextSelection(String.Join(vbCrLf, ws.Select(Function(w) w.Value)))
            ElseIf (d = 5 OrElse d = 4 AndAlso TypeOf hit Is PDFLinkAnnotation) AndAlso Not mv Then
                RunLink(DirectCast(hit, PDFLinkAnnotation))
            End If
            Invalidate()
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
            If NewKind() = 0 Then
                Dim a = HitAnn(PageAt(e.Location), e.Location)
                If a IsNot Nothing AndAlso Not (TypeOf a Is PDFLinkAnnotation AndAlso Not EditMode()) Then RaiseEvent AnnotationDoubleClick(Me, New AnnotationClickEventArgs(a))
            End If
            MyBase.OnMouseDoubleClick(e)
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            If vOn Then vs.Value = Clamp(vs, vs.Value - e.Delta)
            MyBase.OnMouseWheel(e)
        End Sub

        ' Moves and scales set quadrilaterals of a text markup with its rectangle, and ink strokes on a resize (a line
        ' follows its rectangle; after a move the program shifts ink points itself).
        Private Shared Sub Shift(a As PDFAnnotation, o As PDFRectangle, n As PDFRectangle, resize As Boolean)
            If o.Width = 0 OrElse o.Height = 0 Then Return
            Dim t = TryCast(a, PDFTextMarkupAnnotation), k = TryCast(a, PDFInkAnnotation)
            Dim l As IEnumerable(Of Double()) = If(t IsNot Nothing, {t.QuadPoints}, If(k IsNot Nothing AndAlso resize, k.Points, Nothing))
            If l Is Nothing Then Return
            For Each q In l
                For j = 0 To q.Length - 2 Step 2
                    q(j) = n.LLX + (q(j) - o.LLX) * n.Width / o.Width : q(j + 1) = n.LLY + (q(j + 1) - o.LLY) * n.Height / o.Height
                Next
            Next
        End Sub

        Private Sub AddNew()
            Dim k = NewKind(), m = Map(dPage), r = PageMap.Norm(p0, p1), a As PDFAnnotation = Nothing
            Dim small = r.Width < 4 AndAlso r.Height < 4
            Select Case k
                Case 1, 2
                    If small Then Return
                    Dim sc As PDFSCAnnotation
                    If k = 1 Then
                        sc = New PDFRectangleAnnotation()
                        sc.Color = PageMap.Rgb(DefaultRectangleAnnotationBorderColor) : sc.BorderWidth = DefaultRectangleAnnotationBorderWidth
                        If Not DefaultRectangleAnnotationInteriorColor.IsEmpty Then sc.InteriorColor = PageMap.Rgb(DefaultRectangleAnnotationInteriorColor)
                    Else
                        sc = New PDFEllipseAnnotation()
                        sc.Color = PageMap.Rgb(DefaultEllipseAnnotationBorderColor) : sc.BorderWidth = DefaultEllipseAnnotationBorderWidth
                        If Not DefaultEllipseAnnotationInteriorColor.IsEmpty Then sc.InteriorColor = PageMap.Rgb(DefaultEllipseAnnotationInteriorColor)
                    End If
                    a = sc
                Case 3
                    If small Then Return
                    Dim h As New PDFHighlightAnnotation()
                    h.Color = PageMap.Rgb(DefaultHighlightAnnotationColor)
                    a = h
                Case 4
                    If small Then Return
                    Dim l As New PDFLineAnnotation(), q0 = m.ToPdf(p0), q1 = m.ToPdf(p1)
                    l.Color = PageMap.Rgb(DefaultInkAnnotationColor) : l.LineWidth = DefaultInkAnnotationWidth
                    l.SetLinePoints(New PDFPoint(q0.X, q0.Y), New PDFPoint(q1.X, q1.Y))
                    a = l
                Case 5
                    If pts.Count < 2 Then Return
                    Dim ink As New PDFInkAnnotation(), d(pts.Count * 2 - 1) As Double
                    ink.Color = PageMap.Rgb(DefaultInkAnnotationColor) : ink.InkWidth = DefaultInkAnnotationWidth
                    Dim x0 = Single.MaxValue, y0 = Single.MaxValue, x1 = Single.MinValue, y1 = Single.MinValue
                    For j = 0 To pts.Count - 1
                        Dim q = m.ToPdf(pts(j))
                        d(2 * j) = q.X : d(2 * j + 1) = q.Y
                        x0 = Math.Min(x0, pts(j).X) : y0 = Math.Min(y0, pts(j).Y) : x1 = Math.Max(x1, pts(j).X) : y1 = Math.Max(y1, pts(j).Y)
                    Next
                    ink.Points.Add(d)
                    r = RectangleF.FromLTRB(x0, y0, x1, y1)
                    a = ink
                Case 6
                    If small Then r.Size = New SizeF(150 * Sc(), 30 * Sc())
                    Dim f As New PDFFreeTextAnnotation()
                    f.BorderColor = PageMap.Rgb(Color.Black) : f.TextColor = PageMap.Rgb(Color.Black) : f.BorderWidth = 1
                    ' Arial as the machine has it (the family it falls back to where Arial is missing), as the installed font lists name it.
                    f.Font = New Graphics.Fonts.TrueTypeFont(New Font("Arial", 10), True, True)
                    a = f
                Case 7
                    r.Size = New SizeF(90 * Sc(), 30 * Sc())
                    Dim st As New PDFStampAnnotation()
                    st.Color = PageMap.Rgb(Color.Red) : st.Icon = PDFStampAnnotationIcon.Draft
                    a = st
                Case 8
                    r.Size = New SizeF(20 * Sc(), 20 * Sc())
                    a = New PDFFileAttachmentAnnotation() With {.Color = PageMap.Rgb(Color.Gold), .Icon = PDFFileAttachmentAnnotationIcon.Paperclip}
            End Select
            If a Is Nothing Then Return
            a.PDFRectangle = m.RectPdf(r)
            RaiseEvent BeforeAnnotationAdd(Me, New BeforeAnnotationAddEventArgs(a))
            doc.Pages(dPage).Annotations.Add(a)
            Invalidate()
            RaiseEvent AfterAnnotationAdd(Me, New AfterAnnotationAddEventArgs(a))
        End Sub

        Private Sub RunLink(l As PDFLinkAnnotation)
            If l.Action Is Nothing Then Return
            RaiseEvent BeforeLinkExecute(Me, New BeforeLinkExecuteEventArgs(l))
            Dim ga = TryCast(l.Action, PDFGoToAction)
            If ga IsNot Nothing AndAlso ga.Destination IsNot Nothing AndAlso ga.Destination.Page IsNot Nothing Then
                Dim k = doc.Pages.IndexOf(ga.Destination.Page)
                If k >= 0 Then PageNumber = k
            End If
            RaiseEvent AfterLinkExecute(Me, New AfterLinkExecuteEventArgs())
        End Sub

    End Class

End Namespace
