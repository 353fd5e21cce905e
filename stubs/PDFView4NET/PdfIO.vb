' Stand-in for O2S PDFView4NET: reading and writing PDF files, handed on to PDFsharp. Loading fills the model
' (pages, annotations, outlines, embedded files); saving re-reads the original bytes, replaces the annotations
' the model covers with dictionaries built from it and writes rotation and embedded files.
Imports System.Globalization
Imports System.IO
Imports System.Linq
Imports System.Text.RegularExpressions
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.Advanced
Imports PdfSharp.Pdf.Content.Objects
Imports PdfSharp.Pdf.IO
Imports O2S.Components.PDFView4NET.Actions
Imports O2S.Components.PDFView4NET.Annotations
Imports O2S.Components.PDFView4NET.Graphics
Imports O2S.Components.PDFView4NET.Graphics.Fonts
Imports PS = PdfSharp.Pdf

Namespace O2S.Components.PDFView4NET

    Partial Public Class PDFDocument
        Friend Pw As String
    End Class

    Friend Module PdfIO
        Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
        Private ReadOnly Kinds As New Dictionary(Of String, PDFAnnotationType) From {
            {"/Square", PDFAnnotationType.Rectangle}, {"/Circle", PDFAnnotationType.Ellipse}, {"/Line", PDFAnnotationType.Line},
            {"/Ink", PDFAnnotationType.Ink}, {"/Highlight", PDFAnnotationType.Highlight}, {"/Underline", PDFAnnotationType.Underline},
            {"/StrikeOut", PDFAnnotationType.StrikeOut}, {"/Squiggly", PDFAnnotationType.Squiggly}, {"/Text", PDFAnnotationType.Text},
            {"/FreeText", PDFAnnotationType.FreeText}, {"/Stamp", PDFAnnotationType.Stamp}, {"/Link", PDFAnnotationType.Link},
            {"/FileAttachment", PDFAnnotationType.FileAttachment}}
        Private map As Dictionary(Of Integer, PDFPage), dests As Dictionary(Of String, PdfItem)

#Region "Load"
        ' Unencrypted files are opened for modification; encrypted ones read-only with the user password,
        ' asked for through PasswordRequired (a cancel or a wrong password gives InvalidPasswordException).
        Friend Function Load(doc As PDFDocument, data As Byte()) As PDFSecurityManager
            Dim enc = False, n = 0, pd As PS.PdfDocument = Nothing
            Dim probe As PdfPasswordProvider = Sub(a)
                enc = True : a.Abort = True
            End Sub
            Dim ask As PdfPasswordProvider = Sub(a)
                n += 1
                Dim e As New PasswordRequiredEventArgs()
                If n = 1 Then doc.OnPasswordRequired(e)
                If n > 1 OrElse e.Cancel OrElse e.Password Is Nothing Then a.Abort = True : Return
                doc.Pw = System.Text.Encoding.UTF8.GetString(e.Password) : a.Password = doc.Pw
            End Sub
            Try
                pd = PdfReader.Open(New MemoryStream(data), PdfDocumentOpenMode.Modify, probe)
            Catch ex As Exception When enc
            End Try
            If pd Is Nothing Then
                Try
                    pd = PdfReader.Open(New MemoryStream(data), PdfDocumentOpenMode.Import, ask)
                Catch ex As Exception When n > 0
                End Try
                If pd Is Nothing Then Throw New InvalidPasswordException()
                enc = True
            End If
            doc.Encrypted = enc
            map = New Dictionary(Of Integer, PDFPage) : dests = Nothing
            For Each pg As PS.PdfPage In pd.Pages
                Dim b = If(pg.HasCropBox, pg.CropBoxReadOnly, pg.MediaBoxReadOnly)
                Dim p As New PDFPage(doc, Math.Abs(b.Width), Math.Abs(b.Height), pg.Rotate) With {.OX = Math.Min(b.X1, b.X2), .OY = Math.Min(b.Y1, b.Y2)}
                doc.Pages.Add(p)
                ReadText(pg, p)
                If pg.Reference IsNot Nothing Then map(pg.Reference.ObjectNumber) = p
            Next
            For i = 0 To pd.PageCount - 1
                Dim arr = pd.Pages(i).Elements.GetArray("/Annots")
                For j = 0 To If(arr Is Nothing, 0, arr.Elements.Count) - 1
                    Try
                        Dim a = ReadAnnot(arr.Elements.GetDictionary(j), doc.Pages(i))
                        If a IsNot Nothing Then doc.Pages(i).Annotations.Add(a)
                    Catch
                    End Try
                Next
            Next
            Dim cat = pd.Internals.Catalog
            Try
                ReadOutlines(cat.Elements.GetDictionary("/Outlines"), doc.Bookmarks, 0)
            Catch
            End Try
            Dim files As New Dictionary(Of String, PdfItem)
            Tree(cat.Elements.GetDictionary("/Names")?.Elements.GetDictionary("/EmbeddedFiles"), files, 0)
            For Each kv In files
                Dim f = ReadFile(TryCast(Deref(kv.Value), PdfDictionary))
                If f IsNot Nothing Then doc.FileAttachments.Add(f)
            Next
            map = Nothing : dests = Nothing
            Return If(enc, New PDFSecurityManager(pd.SecuritySettings), Nothing)
        End Function

        ' The page's text, roughly: each shown string at its text position (Tf, TL, Td, TD, Tm, T*, Tj, TJ, '), about
        ' half the font size wide a character; the text matrix's scaling is left out.
        Private Sub ReadText(pg As PS.PdfPage, p As PDFPage)
            Dim lx, ly, x, sz, lead As Double
            Try
                For Each o In PdfSharp.Pdf.Content.ContentReader.ReadContent(pg).OfType(Of COperator)()
                    Dim v = o.Operands.Select(Function(c) If(TypeOf c Is CInteger, DirectCast(c, CInteger).Value, If(TypeOf c Is CReal, DirectCast(c, CReal).Value, 0.0))).ToArray()
                    Select Case o.Name
                        Case "BT" : lx = 0 : ly = 0 : x = 0
                        Case "Tf" : sz = v(1)
                        Case "TL" : lead = v(0)
                        Case "Td", "TD" : lx += v(0) : ly += v(1) : x = lx : If o.Name = "TD" Then lead = -v(1)
                        Case "Tm" : lx = v(4) : ly = v(5) : x = lx
                        Case "T*", "'" : ly -= lead : x = lx
                    End Select
                    If o.Name = "Tj" OrElse o.Name = "TJ" OrElse o.Name = "'" Then
                        Dim t = String.Concat(If(o.Name = "TJ", DirectCast(o.Operands(0), CSequence), o.Operands).OfType(Of CString).Select(Function(c) c.Value))
                        Dim w = t.Length * sz / 2
                        p.Words.Add(New KeyValuePair(Of PDFRectangle, String)(PageMap.NewRect(x - p.OX, ly - p.OY - sz / 5, x - p.OX + w, ly - p.OY + sz * 4 / 5), t))
                        x += w
                    End If
                Next
            Catch
            End Try
        End Sub

        Private Function ReadAnnot(d As PdfDictionary, page As PDFPage) As PDFAnnotation
            Dim t As PDFAnnotationType
            If d Is Nothing OrElse Not Kinds.TryGetValue(d.Elements.GetName("/Subtype"), t) Then Return Nothing
            Dim a = Make(t), e = d.Elements, ox = page.OX, oy = page.OY
            Dim r = Nums(e.GetArray("/Rect"), ox, oy)
            If r.Length = 4 Then a.PDFRectangle = New PDFRectangle(Math.Min(r(0), r(2)), Math.Min(r(1), r(3)), Math.Max(r(0), r(2)), Math.Max(r(1), r(3)))
            a.Color = ColorOf(d, "/C")
            a.Contents = Str(d, "/Contents")
            If e.ContainsKey("/NM") Then a.SetID(e.GetString("/NM"))
            If e.ContainsKey("/M") Then a.ModifiedDate = ToDate(e.GetString("/M"))
            a.Flags = CType(e.GetInteger("/F"), PDFAnnotationFlags)
            If e.ContainsKey("/Rotate") Then a.Rotation = CType(e.GetInteger("/Rotate"), PDFRotationMode)
            Dim m = TryCast(a, PDFMarkupAnnotation)
            If m IsNot Nothing Then
                m.Author = Str(d, "/T") : m.Subject = Str(d, "/Subj")
                If e.ContainsKey("/CA") Then m.Opacity = e.GetReal("/CA")
                If e.ContainsKey("/CreationDate") Then m.CreationDate = ToDate(e.GetString("/CreationDate"))
            End If
            Select Case True
                Case TypeOf a Is PDFSCAnnotation
                    Dim s = DirectCast(a, PDFSCAnnotation)
                    s.BorderWidth = Width(d, 1) : s.InteriorColor = ColorOf(d, "/IC")
                Case TypeOf a Is PDFLineAnnotation
                    Dim l = DirectCast(a, PDFLineAnnotation), p = Nums(e.GetArray("/L"), ox, oy), le = e.GetArray("/LE")
                    l.LineWidth = Width(d, 1) : l.InteriorColor = ColorOf(d, "/IC")
                    If p.Length = 4 Then l.SetLinePoints(New PDFPoint(p(0), p(1)), New PDFPoint(p(2), p(3)))
                    If le IsNot Nothing AndAlso le.Elements.Count = 2 Then
                        [Enum].TryParse(le.Elements.GetName(0).TrimStart("/"c), l.BeginLineStyle)
                        [Enum].TryParse(le.Elements.GetName(1).TrimStart("/"c), l.EndLineStyle)
                    End If
                Case TypeOf a Is PDFInkAnnotation
                    Dim k = DirectCast(a, PDFInkAnnotation), il = e.GetArray("/InkList")
                    k.InkWidth = Width(d, 1)
                    For i = 0 To If(il Is Nothing, 0, il.Elements.Count) - 1
                        k.Points.Add(Nums(il.Elements.GetArray(i), ox, oy))
                    Next
                Case TypeOf a Is PDFTextMarkupAnnotation
                    If e.ContainsKey("/QuadPoints") Then DirectCast(a, PDFTextMarkupAnnotation).QuadPoints = Nums(e.GetArray("/QuadPoints"), ox, oy)
                Case TypeOf a Is PDFTextAnnotation
                    Dim x = DirectCast(a, PDFTextAnnotation)
                    x.IconName = Nm(d, "/Name") : [Enum].TryParse(x.IconName, x.Icon)
                Case TypeOf a Is PDFStampAnnotation
                    Dim x = DirectCast(a, PDFStampAnnotation)
                    x.IconName = Nm(d, "/Name") : [Enum].TryParse(x.IconName, x.Icon)
                Case TypeOf a Is PDFFreeTextAnnotation
                    Dim x = DirectCast(a, PDFFreeTextAnnotation), da = If(Str(d, "/DA"), "")
                    x.BorderWidth = Width(d, 1)
                    Dim f = Regex.Match(da, "/(\S+)\s+([\d.]+)\s+Tf"), c = Regex.Match(da, "([\d.]+)\s+([\d.]+)\s+([\d.]+)\s+rg")
                    If f.Success Then x.Font = New TrueTypeFont(f.Groups(1).Value, Double.Parse(f.Groups(2).Value, Inv))
                    If c.Success Then x.TextColor = Rgb((From g In c.Groups.Cast(Of Group)().Skip(1) Select Double.Parse(g.Value, Inv)).ToArray())
                Case TypeOf a Is PDFLinkAnnotation
                    Dim x = DirectCast(a, PDFLinkAnnotation)
                    x.Author = Str(d, "/T") : x.BorderWidth = Width(d, 0) : x.Action = ReadAction(d)
                Case TypeOf a Is PDFFileAttachmentAnnotation
                    Dim x = DirectCast(a, PDFFileAttachmentAnnotation), f = ReadFile(e.GetDictionary("/FS"))
                    [Enum].TryParse(Nm(d, "/Name"), x.Icon)
                    If f IsNot Nothing Then x.FileName = f.FileName : x.Description = f.Description : x.Data = f.Data
            End Select
            Return a
        End Function

        Private Function Make(t As PDFAnnotationType) As PDFAnnotation
            Select Case t
                Case PDFAnnotationType.Rectangle : Return New PDFRectangleAnnotation()
                Case PDFAnnotationType.Ellipse : Return New PDFEllipseAnnotation()
                Case PDFAnnotationType.Line : Return New PDFLineAnnotation()
                Case PDFAnnotationType.Ink : Return New PDFInkAnnotation()
                Case PDFAnnotationType.Highlight : Return New PDFHighlightAnnotation()
                Case PDFAnnotationType.Underline : Return New PDFUnderlineAnnotation()
                Case PDFAnnotationType.StrikeOut : Return New PDFStrikeOutAnnotation()
                Case PDFAnnotationType.Squiggly : Return New PDFSquigglyAnnotation()
                Case PDFAnnotationType.Text : Return New PDFTextAnnotation()
                Case PDFAnnotationType.FreeText : Return New PDFFreeTextAnnotation()
                Case PDFAnnotationType.Stamp : Return New PDFStampAnnotation()
                Case PDFAnnotationType.Link : Return New PDFLinkAnnotation()
                Case Else : Return New PDFFileAttachmentAnnotation()
            End Select
        End Function

        Private Sub ReadOutlines(parent As PdfDictionary, list As List(Of PDFBookmark), depth As Integer)
            If parent Is Nothing OrElse depth > 32 Then Return
            Dim o = parent.Elements.GetDictionary("/First"), seen As New HashSet(Of PdfDictionary)
            While o IsNot Nothing AndAlso seen.Add(o)
                Dim b As New PDFBookmark(o.Elements.GetString("/Title"), ReadAction(o))
                list.Add(b) : ReadOutlines(o, b.Bookmarks, depth + 1)
                o = o.Elements.GetDictionary("/Next")
            End While
        End Sub

        Private Function ReadAction(d As PdfDictionary) As PDFAction
            Dim a = d.Elements.GetDictionary("/A")
            If a Is Nothing Then Return If(d.Elements.ContainsKey("/Dest"), GoToAct(d.Elements("/Dest"), d.Owner), Nothing)
            Select Case a.Elements.GetName("/S")
                Case "/URI" : Return New PDFUriAction(a.Elements.GetString("/URI"))
                Case "/GoTo" : Return GoToAct(a.Elements("/D"), d.Owner)
                Case "/Launch"
                    Dim fs = TryCast(Deref(a.Elements("/F")), PdfDictionary)
                    Return New PDFUriAction(If(fs Is Nothing, Str(a, "/F"), If(Str(fs, "/UF"), Str(fs, "/F"))), PDFActionType.LaunchAction)
            End Select
            Return Nothing
        End Function

        ' A destination is an array [page ...], a name looked up in /Dests or the /Names /Dests tree, or a dictionary with /D.
        Private Function GoToAct(item As PdfItem, pd As PS.PdfDocument) As PDFGoToAction
            Dim g As New PDFGoToAction() With {.Destination = New PDFPageDestination()}
            item = Deref(item)
            If TypeOf item Is PdfName OrElse TypeOf item Is PdfString Then
                If dests Is Nothing Then
                    dests = New Dictionary(Of String, PdfItem)
                    Dim cat = pd.Internals.Catalog, dd = cat.Elements.GetDictionary("/Dests")
                    Tree(cat.Elements.GetDictionary("/Names")?.Elements.GetDictionary("/Dests"), dests, 0)
                    If dd IsNot Nothing Then
                        For Each kv In dd.Elements : dests(kv.Key.TrimStart("/"c)) = kv.Value : Next
                    End If
                End If
                Dim key = If(TypeOf item Is PdfName, CType(item, PdfName).Value.TrimStart("/"c), CType(item, PdfString).Value)
                item = If(dests.ContainsKey(key), Deref(dests(key)), Nothing)
            End If
            If TypeOf item Is PdfDictionary Then item = Deref(CType(item, PdfDictionary).Elements("/D"))
            Dim arr = TryCast(item, PdfArray), r = If(arr Is Nothing OrElse arr.Elements.Count = 0, Nothing, TryCast(arr.Elements(0), PdfReference))
            If r IsNot Nothing AndAlso map.ContainsKey(r.ObjectNumber) Then g.Destination.Page = map(r.ObjectNumber)
            Return g
        End Function

        Private Sub Tree(node As PdfDictionary, into As Dictionary(Of String, PdfItem), depth As Integer)
            If node Is Nothing OrElse depth > 32 Then Return
            Dim nm = node.Elements.GetArray("/Names"), kids = node.Elements.GetArray("/Kids")
            For i = 0 To If(nm Is Nothing, 0, nm.Elements.Count) - 2 Step 2
                Dim k = TryCast(Deref(nm.Elements(i)), PdfString)
                If k IsNot Nothing Then into(k.Value) = nm.Elements(i + 1)
            Next
            For i = 0 To If(kids Is Nothing, 0, kids.Elements.Count) - 1
                Tree(kids.Elements.GetDictionary(i), into, depth + 1)
            Next
        End Sub

        Private Function ReadFile(fs As PdfDictionary) As PDFFileAttachment
            If fs Is Nothing Then Return Nothing
            Dim f As New PDFFileAttachment() With {.FileName = If(Str(fs, "/UF"), Str(fs, "/F")), .Description = Str(fs, "/Desc")}
            Dim st = fs.Elements.GetDictionary("/EF")?.Elements.GetDictionary("/F")
            If st IsNot Nothing Then
                f.Data = st.Stream?.UnfilteredValue
                Dim p = st.Elements.GetDictionary("/Params")
                If p?.Elements.ContainsKey("/CreationDate") Then f.CreationDate = ToDate(p.Elements.GetString("/CreationDate")).ToString("yyyy/MM/dd HH:mm:ss")
                If p?.Elements.ContainsKey("/ModDate") Then f.ModDate = ToDate(p.Elements.GetString("/ModDate")).ToString("yyyy/MM/dd HH:mm:ss")
            End If
            Return f
        End Function
#End Region

#Region "Save"
        Friend Sub Save(doc As PDFDocument, out As Stream)
            If doc.Raw Is Nothing Then Throw New InvalidOperationException("No document is open.")
            Dim pd As PS.PdfDocument
            If doc.Encrypted Then
                ' Read-only source: its pages go into a new, unencrypted document.
                Dim pw As PdfPasswordProvider = Sub(a)
                    If doc.Pw Is Nothing Then a.Abort = True Else a.Password = doc.Pw
                End Sub
                Dim src = PdfReader.Open(New MemoryStream(doc.Raw), PdfDocumentOpenMode.Import, pw)
                pd = New PS.PdfDocument()
                For Each p As PS.PdfPage In src.Pages : pd.AddPage(p) : Next
            Else
                pd = PdfReader.Open(New MemoryStream(doc.Raw), PdfDocumentOpenMode.Modify)
            End If
            For i = 0 To Math.Min(pd.PageCount, doc.PageCount) - 1
                Dim pg = pd.Pages(i), mp = doc.Pages(i), old = pg.Elements.GetArray("/Annots"), arr As New PdfArray(pd)
                pg.Elements.SetInteger("/Rotate", CInt(mp.Rotation))
                For j = 0 To If(old Is Nothing, 0, old.Elements.Count) - 1
                    Dim st = old.Elements.GetDictionary(j)?.Elements.GetName("/Subtype")
                    If st Is Nothing OrElse Not (Kinds.ContainsKey(st) OrElse st = "/Popup") Then arr.Elements.Add(old.Elements(j))
                Next
                For Each a In mp.Annotations
                    Dim d = ToDict(pd, a, mp)
                    pd.Internals.AddObject(d) : arr.Elements.Add(d.Reference)
                Next
                pg.Elements("/Annots") = arr
            Next
            Dim cat = pd.Internals.Catalog, nd = cat.Elements.GetDictionary("/Names")
            If doc.FileAttachments.Count > 0 Then
                If nd Is Nothing Then nd = New PdfDictionary(pd) : cat.Elements("/Names") = nd
                Dim names As New PdfArray(pd), used As New HashSet(Of String), ef As New PdfDictionary(pd)
                For Each f In doc.FileAttachments.OrderBy(Function(x) x.FileName, StringComparer.Ordinal)
                    Dim k = If(f.FileName, "file"), n = 1
                    While Not used.Add(k) : k = f.FileName & "_" & n : n += 1 : End While
                    names.Elements.Add(Txt(k)) : names.Elements.Add(FileSpec(pd, f.FileName, f.Data, f.Description, f.CreationDate, f.ModDate).Reference)
                Next
                ef.Elements("/Names") = names : nd.Elements("/EmbeddedFiles") = ef
            Else
                nd?.Elements.Remove("/EmbeddedFiles")
            End If
            pd.Save(out, False)
        End Sub

        Private Function ToDict(pd As PS.PdfDocument, a As PDFAnnotation, mp As PDFPage) As PdfDictionary
            Dim d As New PdfDictionary(pd), e = d.Elements, ox = mp.OX, oy = mp.OY, r = a.PDFRectangle
            e("/Type") = New PdfName("/Annot")
            e("/Subtype") = New PdfName(Kinds.First(Function(k) k.Value = a.Type).Key)
            e("/Rect") = Arr(pd, Math.Min(r.LLX, r.URX) + ox, Math.Min(r.LLY, r.URY) + oy, Math.Max(r.LLX, r.URX) + ox, Math.Max(r.LLY, r.URY) + oy)
            e("/NM") = Txt(a.ID) : e("/M") = Txt(PdfDate(a.ModifiedDate)) : e.SetInteger("/F", a.Flags)
            If a.Color IsNot Nothing Then e("/C") = ColorArr(pd, a.Color)
            If Not String.IsNullOrEmpty(a.Contents) Then e("/Contents") = Txt(a.Contents)
            If a.Rotation <> 0 Then e.SetInteger("/Rotate", a.Rotation)
            Dim m = TryCast(a, PDFMarkupAnnotation)
            If m IsNot Nothing Then
                If m.Author IsNot Nothing Then e("/T") = Txt(m.Author)
                If m.Subject IsNot Nothing Then e("/Subj") = Txt(m.Subject)
                e.SetReal("/CA", Math.Max(0, Math.Min(1, If(m.Opacity > 1, m.Opacity / 100, m.Opacity))))
                e("/CreationDate") = Txt(PdfDate(m.CreationDate))
            End If
            Select Case True
                Case TypeOf a Is PDFSCAnnotation
                    Dim s = DirectCast(a, PDFSCAnnotation)
                    e("/BS") = Border(pd, s.BorderWidth)
                    If s.InteriorColor IsNot Nothing Then e("/IC") = ColorArr(pd, s.InteriorColor)
                Case TypeOf a Is PDFLineAnnotation
                    Dim l = DirectCast(a, PDFLineAnnotation), p0 = l.StartPoint, p1 = l.EndPoint
                    e("/L") = Arr(pd, p0.X + ox, p0.Y + oy, p1.X + ox, p1.Y + oy)
                    e("/LE") = New PdfArray(pd, New PdfName("/" & l.BeginLineStyle.ToString()), New PdfName("/" & l.EndLineStyle.ToString()))
                    e("/BS") = Border(pd, l.LineWidth)
                    If l.InteriorColor IsNot Nothing Then e("/IC") = ColorArr(pd, l.InteriorColor)
                Case TypeOf a Is PDFInkAnnotation
                    Dim k = DirectCast(a, PDFInkAnnotation), il As New PdfArray(pd)
                    For Each s In k.Points : il.Elements.Add(Arr(pd, Shift(s, ox, oy))) : Next
                    e("/InkList") = il : e("/BS") = Border(pd, k.InkWidth)
                Case TypeOf a Is PDFTextMarkupAnnotation
                    Dim q = DirectCast(a, PDFTextMarkupAnnotation).QuadPoints
                    e("/QuadPoints") = Arr(pd, Shift(q.Take(q.Length - q.Length Mod 8).ToArray(), ox, oy))
                Case TypeOf a Is PDFTextAnnotation
                    Dim x = DirectCast(a, PDFTextAnnotation)
                    e("/Name") = New PdfName("/" & If(String.IsNullOrEmpty(x.IconName), x.Icon.ToString(), x.IconName))
                Case TypeOf a Is PDFFreeTextAnnotation
                    Dim x = DirectCast(a, PDFFreeTextAnnotation), c = If(x.TextColor, New PDFRgbColor(0, 0, 0))
                    e("/DA") = Txt(String.Format(Inv, "/Helv {0} Tf {1} {2} {3} rg", If(x.Font Is Nothing, 10, x.Font.Size), c.R / 255, c.G / 255, c.B / 255))
                    e("/BS") = Border(pd, x.BorderWidth)
                Case TypeOf a Is PDFStampAnnotation
                    Dim x = DirectCast(a, PDFStampAnnotation), ia = TryCast(x.Appearance, PDFImageAppearance)
                    e("/Name") = New PdfName("/" & If(String.IsNullOrEmpty(x.IconName), x.Icon.ToString(), x.IconName))
                    If ia?.Image IsNot Nothing Then e("/AP") = ImageAP(pd, ia.Image, Math.Abs(r.Width), Math.Abs(r.Height))
                Case TypeOf a Is PDFLinkAnnotation
                    Dim x = DirectCast(a, PDFLinkAnnotation), g = TryCast(x.Action, PDFGoToAction), u = TryCast(x.Action, PDFUriAction)
                    If x.Author IsNot Nothing Then e("/T") = Txt(x.Author)
                    e("/Border") = Arr(pd, 0, 0, x.BorderWidth)
                    Dim k = If(g?.Destination Is Nothing, -1, mp.Document.Pages.IndexOf(g.Destination.Page))
                    If k >= 0 AndAlso k < pd.PageCount Then e("/Dest") = New PdfArray(pd, pd.Pages(k).Reference, New PdfName("/XYZ"), PdfNull.Value, PdfNull.Value, PdfNull.Value)
                    If u IsNot Nothing Then
                        Dim ua As New PdfDictionary(pd)
                        Dim l = u.Type = PDFActionType.LaunchAction
                        ua.Elements("/S") = New PdfName(If(l, "/Launch", "/URI")) : ua.Elements(If(l, "/F", "/URI")) = New PdfString(If(u.URI, "")) : e("/A") = ua
                    End If
                Case TypeOf a Is PDFFileAttachmentAnnotation
                    Dim x = DirectCast(a, PDFFileAttachmentAnnotation)
                    e("/FS") = FileSpec(pd, x.FileName, x.Data, x.Description, Nothing, Nothing).Reference
                    e("/Name") = New PdfName("/" & x.Icon.ToString())
            End Select
            Return d
        End Function

        ' Normal appearance: a form XObject that paints the image over the whole annotation rectangle.
        Private Function ImageAP(pd As PS.PdfDocument, img As System.Drawing.Image, w As Double, h As Double) As PdfDictionary
            Dim png As New MemoryStream()
            img.Save(png, System.Drawing.Imaging.ImageFormat.Png) : png.Position = 0
            Dim pi As New PdfImage(pd, XImage.FromStream(png)), f As New PdfDictionary(pd), res As New PdfDictionary(pd), xo As New PdfDictionary(pd), ap As New PdfDictionary(pd)
            If pi.Reference Is Nothing Then pd.Internals.AddObject(pi)
            xo.Elements("/I0") = pi.Reference : res.Elements("/XObject") = xo
            f.Elements("/Type") = New PdfName("/XObject") : f.Elements("/Subtype") = New PdfName("/Form")
            f.Elements("/BBox") = Arr(pd, 0, 0, w, h) : f.Elements("/Resources") = res
            f.CreateStream(System.Text.Encoding.ASCII.GetBytes(String.Format(Inv, "q {0} 0 0 {1} 0 0 cm /I0 Do Q", w, h)))
            pd.Internals.AddObject(f)
            ap.Elements("/N") = f.Reference
            Return ap
        End Function

        Private Function FileSpec(pd As PS.PdfDocument, name As String, data As Byte(), desc As String, created As String, modified As String) As PdfDictionary
            Dim ef As New PdfDictionary(pd), pr As New PdfDictionary(pd), fs As New PdfDictionary(pd), efd As New PdfDictionary(pd), dt As Date
            data = If(data, New Byte() {}) : name = If(name, "file")
            pr.Elements.SetInteger("/Size", data.Length)
            If Date.TryParse(created, dt) Then pr.Elements("/CreationDate") = Txt(PdfDate(dt))
            If Date.TryParse(modified, dt) Then pr.Elements("/ModDate") = Txt(PdfDate(dt))
            ef.Elements("/Type") = New PdfName("/EmbeddedFile") : ef.Elements("/Params") = pr
            ef.CreateStream(data) : pd.Internals.AddObject(ef)
            fs.Elements("/Type") = New PdfName("/Filespec") : fs.Elements("/F") = Txt(name) : fs.Elements("/UF") = Txt(name)
            If desc IsNot Nothing Then fs.Elements("/Desc") = Txt(desc)
            efd.Elements("/F") = ef.Reference : fs.Elements("/EF") = efd
            pd.Internals.AddObject(fs)
            Return fs
        End Function
#End Region

#Region "Helpers"
        Private Function Deref(i As PdfItem) As PdfItem
            Return If(TypeOf i Is PdfReference, CType(i, PdfReference).Value, i)
        End Function

        Private Function Str(d As PdfDictionary, k As String) As String
            Return If(d.Elements.ContainsKey(k), d.Elements.GetString(k), Nothing)
        End Function

        Private Function Nm(d As PdfDictionary, k As String) As String
            Return If(d.Elements.ContainsKey(k), d.Elements.GetName(k).TrimStart("/"c), Nothing)
        End Function

        Private Function Nums(a As PdfArray, ox As Double, oy As Double) As Double()
            If a Is Nothing Then Return New Double() {}
            Return Enumerable.Range(0, a.Elements.Count).Select(Function(i) a.Elements.GetReal(i) - If(i Mod 2 = 0, ox, oy)).ToArray()
        End Function

        Private Function Shift(v As Double(), ox As Double, oy As Double) As Double()
            Return v.Select(Function(x, i) x + If(i Mod 2 = 0, ox, oy)).ToArray()
        End Function

        Private Function Width(d As PdfDictionary, def As Double) As Double
            Dim bs = d.Elements.GetDictionary("/BS"), b = d.Elements.GetArray("/Border")
            If bs IsNot Nothing AndAlso bs.Elements.ContainsKey("/W") Then Return bs.Elements.GetReal("/W")
            Return If(b IsNot Nothing AndAlso b.Elements.Count >= 3, b.Elements.GetReal(2), def)
        End Function

        ' /C or /IC in gray, RGB or CMYK.
        Private Function ColorOf(d As PdfDictionary, k As String) As PDFRgbColor
            Dim v = Nums(d.Elements.GetArray(k), 0, 0)
            Select Case v.Length
                Case 1 : Return Rgb({v(0), v(0), v(0)})
                Case 3 : Return Rgb(v)
                Case 4 : Return Rgb({(1 - v(0)) * (1 - v(3)), (1 - v(1)) * (1 - v(3)), (1 - v(2)) * (1 - v(3))})
            End Select
            Return Nothing
        End Function

        Private Function Rgb(v As Double()) As PDFRgbColor
            Dim c = v.Select(Function(x) CByte(Math.Max(0, Math.Min(255, Math.Round(x * 255))))).ToArray()
            Return New PDFRgbColor(c(0), c(1), c(2))
        End Function

        Private Function ColorArr(pd As PS.PdfDocument, c As PDFDeviceColor) As PdfArray
            Dim x = TryCast(c, PDFRgbColor)
            Return If(x Is Nothing, New PdfArray(pd), Arr(pd, x.R / 255, x.G / 255, x.B / 255))
        End Function

        Private Function Arr(pd As PS.PdfDocument, ParamArray v As Double()) As PdfArray
            Return New PdfArray(pd, v.Select(Function(x) CType(New PdfReal(x), PdfItem)).ToArray())
        End Function

        Private Function Border(pd As PS.PdfDocument, w As Double) As PdfDictionary
            Dim b As New PdfDictionary(pd)
            b.Elements.SetReal("/W", w) : b.Elements("/S") = New PdfName("/S")
            Return b
        End Function

        Private Function Txt(s As String) As PdfString
            Return New PdfString(s, PdfStringEncoding.Unicode)
        End Function

        Private Function PdfDate(d As Date) As String
            Return "D:" & d.ToString("yyyyMMddHHmmss", Inv)
        End Function

        ' "D:YYYYMMDDHHmmSS..." with any missing trailing fields; the time zone is ignored.
        Private Function ToDate(s As String) As Date
            Dim t = New String(If(s, "").Replace("D:", "").TakeWhile(AddressOf Char.IsDigit).Take(14).ToArray())
            If t.Length < 4 Then Return Now
            Dim d As Date
            Return If(Date.TryParseExact(t & "0101000000".Substring(Math.Min(10, t.Length - 4)), "yyyyMMddHHmmss", Inv, DateTimeStyles.None, d), d, Now)
        End Function
#End Region
    End Module

End Namespace
