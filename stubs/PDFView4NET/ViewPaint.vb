' Stand-in for O2S PDFView4NET: page geometry and annotation drawing shared by the views. Page content is
' not rendered (no renderer; the page view marks selected text); annotations are plain shapes in their colours and widths.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports O2S.Components.PDFView4NET.Annotations
Imports O2S.Components.PDFView4NET.Graphics

Namespace O2S.Components.PDFView4NET

    ' Maps PDF points (origin lower left, y up, unrotated page) to control pixels and back.
    Friend Class PageMap
        Friend Loc As PointF, S As Single, W As Double, H As Double, Rot As Integer

        Friend Sub New(p As PDFPage, loc As PointF, s As Single)
            Me.Loc = loc : Me.S = s : W = p.Width : H = p.Height
            Rot = ((CInt(p.Rotation) Mod 360) + 360) Mod 360
        End Sub

        ' Page size in points as displayed (rotation applied).
        Friend Shared Function Size(p As PDFPage) As SizeF
            Dim r = ((CInt(p.Rotation) Mod 360) + 360) Mod 360
            Return If(r = 90 Or r = 270, New SizeF(CSng(p.Height), CSng(p.Width)), New SizeF(CSng(p.Width), CSng(p.Height)))
        End Function

        Friend Function ToScr(x As Double, y As Double) As PointF
            Dim u, v As Double
            Select Case Rot
                Case 90 : u = y : v = x
                Case 180 : u = W - x : v = y
                Case 270 : u = H - y : v = W - x
                Case Else : u = x : v = H - y
            End Select
            Return New PointF(CSng(Loc.X + u * S), CSng(Loc.Y + v * S))
        End Function

        Friend Function ToPdf(p As PointF) As PointF
            Dim u = (p.X - Loc.X) / S, v = (p.Y - Loc.Y) / S
            Select Case Rot
                Case 90 : Return New PointF(v, u)
                Case 180 : Return New PointF(CSng(W - u), v)
                Case 270 : Return New PointF(CSng(W - v), CSng(H - u))
                Case Else : Return New PointF(u, CSng(H - v))
            End Select
        End Function

        Friend Function RectScr(r As PDFRectangle) As RectangleF
            Return Norm(ToScr(r.LLX, r.LLY), ToScr(r.URX, r.URY))
        End Function

        Friend Function RectPdf(r As RectangleF) As PDFRectangle
            Dim a = ToPdf(r.Location), b = ToPdf(New PointF(r.Right, r.Bottom))
            Return NewRect(Math.Min(a.X, b.X), Math.Min(a.Y, b.Y), Math.Max(a.X, b.X), Math.Max(a.Y, b.Y))
        End Function

        Friend Shared Function Norm(a As PointF, b As PointF) As RectangleF
            Return RectangleF.FromLTRB(Math.Min(a.X, b.X), Math.Min(a.Y, b.Y), Math.Max(a.X, b.X), Math.Max(a.Y, b.Y))
        End Function

        Friend Shared Function NewRect(llx As Double, lly As Double, urx As Double, ury As Double) As PDFRectangle
            Dim r As New PDFRectangle()
            r.LLX = llx : r.LLY = lly : r.URX = urx : r.URY = ury
            Return r
        End Function

        Friend Shared Function Rgb(c As Color) As PDFRgbColor
            Return New PDFRgbColor(c.R, c.G, c.B)
        End Function

        Friend Shared Function Col(c As PDFDeviceColor, def As Color) As Color
            Dim rgb = TryCast(c, PDFRgbColor)
            Return If(rgb Is Nothing, def, rgb.ToColor())
        End Function

        ' Draws one annotation; one with an opacity (a fraction, or a percentage above 1) is drawn on a layer laid over
        ' the page with that opacity.
        Friend Sub Draw(g As Drawing.Graphics, a As PDFAnnotation)
            Dim mk = TryCast(a, PDFMarkupAnnotation), op = If(mk Is Nothing, 1, If(mk.Opacity > 1, mk.Opacity / 100, mk.Opacity))
            Dim v = Rectangle.Ceiling(g.VisibleClipBounds)
            If op >= 1 OrElse v.Width < 1 OrElse v.Height < 1 Then Shape(g, a) : Return
            Using layer As New Bitmap(v.Width, v.Height), lg = Drawing.Graphics.FromImage(layer), ia As New Imaging.ImageAttributes()
                lg.SmoothingMode = g.SmoothingMode : lg.TranslateTransform(-v.X, -v.Y)
                Shape(lg, a)
                ia.SetColorMatrix(New Imaging.ColorMatrix() With {.Matrix33 = CSng(Math.Max(op, 0))})
                g.DrawImage(layer, v, 0, 0, v.Width, v.Height, GraphicsUnit.Pixel, ia)
            End Using
        End Sub

        ' Draws one annotation as a plain shape.
        Private Sub Shape(g As Drawing.Graphics, a As PDFAnnotation)
            Dim r = RectScr(a.PDFRectangle), c = Col(a.Color, Color.Black)
            If TypeOf a Is PDFSCAnnotation Then
                Dim sc = DirectCast(a, PDFSCAnnotation), bw = CSng(Math.Max(sc.BorderWidth * S, 1))
                Dim ri = RectangleF.Inflate(r, -bw / 2, -bw / 2), fill = Col(sc.InteriorColor, Color.Empty)
                Using p As New Pen(c, bw), b As New SolidBrush(fill)
                    If TypeOf a Is PDFEllipseAnnotation Then
                        If Not fill.IsEmpty Then g.FillEllipse(b, ri)
                        g.DrawEllipse(p, ri)
                    Else
                        If Not fill.IsEmpty Then g.FillRectangle(b, ri)
                        g.DrawRectangle(p, ri.X, ri.Y, ri.Width, ri.Height)
                    End If
                End Using
            ElseIf TypeOf a Is PDFLineAnnotation Then
                Dim l = DirectCast(a, PDFLineAnnotation)
                Using p As New Pen(c, CSng(Math.Max(l.LineWidth * S, 1)))
                    If l.EndLineStyle <> PDFLineEndingStyle.None Then p.CustomEndCap = New AdjustableArrowCap(4, 5, l.EndLineStyle = PDFLineEndingStyle.ClosedArrow)
                    If l.BeginLineStyle <> PDFLineEndingStyle.None Then p.CustomStartCap = New AdjustableArrowCap(4, 5, l.BeginLineStyle = PDFLineEndingStyle.ClosedArrow)
                    g.DrawLine(p, ToScr(l.StartPoint.X, l.StartPoint.Y), ToScr(l.EndPoint.X, l.EndPoint.Y))
                End Using
            ElseIf TypeOf a Is PDFInkAnnotation Then
                Dim k = DirectCast(a, PDFInkAnnotation)
                Using p As New Pen(c, CSng(Math.Max(k.InkWidth * S, 1)))
                    p.LineJoin = LineJoin.Round : p.StartCap = LineCap.Round : p.EndCap = LineCap.Round
                    For Each d As Double() In k.Points
                        If d.Length < 4 Then Continue For
                        Dim pts((d.Length \ 2) - 1) As PointF
                        For i = 0 To pts.Length - 1
                            pts(i) = ToScr(d(2 * i), d(2 * i + 1))
                        Next
                        g.DrawLines(p, pts)
                    Next
                End Using
            ElseIf TypeOf a Is PDFTextMarkupAnnotation Then
                Using p As New Pen(c, Math.Max(S, 1))
                    If TypeOf a Is PDFHighlightAnnotation Then
                        Using b As New SolidBrush(Color.FromArgb(110, c))
                            g.FillRectangle(b, r)
                        End Using
                    ElseIf TypeOf a Is PDFStrikeOutAnnotation Then
                        g.DrawLine(p, r.Left, r.Top + r.Height / 2, r.Right, r.Top + r.Height / 2)
                    ElseIf TypeOf a Is PDFSquigglyAnnotation Then
                        Dim pts As New List(Of PointF)
                        For x = r.Left To r.Right Step 3
                            pts.Add(New PointF(x, r.Bottom - If(pts.Count Mod 2 = 0, 0, 3)))
                        Next
                        If pts.Count > 1 Then g.DrawLines(p, pts.ToArray())
                    Else
                        g.DrawLine(p, r.Left, r.Bottom - 1, r.Right, r.Bottom - 1)
                    End If
                End Using
            ElseIf TypeOf a Is PDFFreeTextAnnotation Then
                Dim f = DirectCast(a, PDFFreeTextAnnotation)
                Dim fill = Col(f.Color, Color.Empty), bw = CSng(f.BorderWidth * S)
                If Not fill.IsEmpty Then g.FillRectangle(New SolidBrush(fill), r)
                If bw > 0 Then g.DrawRectangle(New Pen(Col(f.BorderColor, Color.Black), bw), r.X, r.Y, r.Width, r.Height)
                Dim fs = CSng(If(f.Font Is Nothing, 10, f.Font.Size) * S)
                Using fn As New Font(If(f.Font Is Nothing, "Arial", f.Font.Name), Math.Max(fs, 1), GraphicsUnit.Pixel)
                    g.DrawString(f.Contents, fn, New SolidBrush(Col(f.TextColor, Color.Black)), r)
                End Using
            ElseIf TypeOf a Is PDFStampAnnotation Then
                Dim st = DirectCast(a, PDFStampAnnotation), ia = TryCast(st.Appearance, PDFImageAppearance)
                If ia IsNot Nothing AndAlso ia.Image IsNot Nothing Then
                    g.DrawImage(ia.Image, r)
                Else
                    Using p As New Pen(c, Math.Max(2 * S, 1)), fn As New Font("Arial", Math.Max(r.Height / 3, 1), FontStyle.Bold, GraphicsUnit.Pixel)
                        g.DrawRectangle(p, r.X, r.Y, r.Width, r.Height)
                        g.DrawString(If(String.IsNullOrEmpty(st.IconName), st.Icon.ToString(), st.IconName), fn, New SolidBrush(c), r, New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center})
                    End Using
                End If
            ElseIf TypeOf a Is PDFTextAnnotation OrElse TypeOf a Is PDFFileAttachmentAnnotation Then
                Dim ir = If(r.Width > 4 AndAlso r.Height > 4, r, New RectangleF(r.X, r.Y, 20 * S, 20 * S))
                g.FillRectangle(New SolidBrush(If(c.ToArgb() = Color.Black.ToArgb(), Color.Gold, c)), ir)
                g.DrawRectangle(Pens.Black, ir.X, ir.Y, ir.Width, ir.Height)
                For i = 1 To 3
                    Dim y = ir.Y + ir.Height * i / 4
                    g.DrawLine(Pens.Black, ir.X + ir.Width / 5, y, ir.Right - ir.Width / 5, y)
                Next
            ElseIf TypeOf a Is PDFLinkAnnotation Then
                Dim bw = CSng(DirectCast(a, PDFLinkAnnotation).BorderWidth * S)
                If bw > 0 Then g.DrawRectangle(New Pen(c, bw), r.X, r.Y, r.Width, r.Height)
            Else
                g.DrawRectangle(Pens.Gray, r.X, r.Y, r.Width, r.Height)
            End If
        End Sub
    End Class

End Namespace
