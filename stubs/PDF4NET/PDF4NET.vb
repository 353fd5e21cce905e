' Stand-in for O2S PDF4NET: makes new PDFs or extends existing ones (pages, text in TrueType fonts, bookmarks)
' and saves them; the work is handed on to PDFsharp. Off Windows, text uses the DejaVu fonts of
' /usr/share/fonts/truetype/dejavu (Debian package fonts-dejavu-core).
Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions
Imports PdfSharp.Drawing
Imports PdfSharp.Drawing.Layout
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf.IO
Imports O2S.Components.PDF4NET.Graphics
Imports O2S.Components.PDF4NET.Graphics.Fonts
Imports PS = PdfSharp.Pdf

Namespace O2S.Components.PDF4NET

    Public Enum PDFPageSize
        Custom = 0
        A4 = 4
    End Enum

    ' Values are the PDF outline /F bits.
    Public Enum PDFBookmarkDisplayStyle
        Bold = 2
    End Enum

    ' Types the program names only in class imports.
    Public NotInheritable Class PDFFile
        Private Sub New()
        End Sub
    End Class
    Public NotInheritable Class PDFPrinting
        Private Sub New()
        End Sub
    End Class
    Public NotInheritable Class PDFTextPage
        Private Sub New()
        End Sub
    End Class
    Public NotInheritable Class PDFTextExtractOptions
        Private Sub New()
        End Sub
    End Class
    Public NotInheritable Class PDFDocTextFinder
        Private Sub New()
        End Sub
    End Class

    Public Class PDFDocument
        Friend ReadOnly Doc As PS.PdfDocument
        Public ReadOnly Property Pages As New PDFPageCollection
        Public ReadOnly Property Bookmarks As New PDFBookmarkCollection
        ''' <summary>
        ''' Only stored in this stub and never read, whereas PDF4NET takes it as its licence key.
        ''' </summary>
        Public Property SerialNumber As String
        ' Applied when the document is saved: owner password and permissions.
        Public Property SecurityManager As Security.PDFSecurityManager

        Shared Sub New()
            Try
                If Environment.OSVersion.Platform <> PlatformID.Win32NT AndAlso GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New DejaVuResolver()
            Catch ex As InvalidOperationException
            End Try
        End Sub

        Public Sub New()
            Doc = New PS.PdfDocument()
        End Sub

        ' Opens an existing file to add to it (the file is read into memory, so it may be saved over).
        Public Sub New(file As String)
            Doc = PdfReader.Open(New MemoryStream(System.IO.File.ReadAllBytes(file)), PdfDocumentOpenMode.Modify)
            For Each p As PS.PdfPage In Doc.Pages : Pages.Add(New PDFPage(p)) : Next
        End Sub

        Public Function AddPage() As PDFPage
            Dim p As New PDFPage(Doc.AddPage())
            Pages.Add(p)
            Return p
        End Function

        Public Sub Save(file As String)
            For Each p In Pages : p.Canvas.Close() : Next
            For Each b In Bookmarks.Where(Function(x) Not x.Written)
                Dim pg = b.Action?.Destination?.Page, c = b.Color
                If pg Is Nothing Then Continue For
                Doc.Outlines.Add(b.Title, pg.Pg, True, CType(CInt(b.DisplayStyle) And 3, PS.PdfOutlineStyle), If(c Is Nothing, XColors.Black, XColor.FromArgb(c.R, c.G, c.B)))
                b.Written = True
            Next
            ' AllowAccessibilityExtractContent is not passed on in this stub, so it never reaches
            ' the saved file, whereas PDF4NET writes it into the document permissions.
            Dim m = SecurityManager
            If m IsNot Nothing Then
                Dim st = Doc.SecuritySettings
                st.OwnerPassword = If(m.OwnerPassword Is Nothing, "", System.Text.Encoding.UTF8.GetString(m.OwnerPassword))
                st.PermitAssembleDocument = m.AllowAssembleDocument
                st.PermitExtractContent = m.AllowExtractContent : st.PermitFormsFill = m.AllowFormsFill : st.PermitAnnotations = m.AllowInteractiveEdit
                st.PermitModifyDocument = m.AllowModifyDocument : st.PermitPrint = m.AllowPrint : st.PermitFullQualityPrint = m.AllowPrint
            End If
            Using ms As New MemoryStream()
                Doc.Save(ms, False)
                System.IO.File.WriteAllBytes(file, ms.ToArray())
            End Using
        End Sub
    End Class

    Public Class PDFPageCollection
        Inherits System.Collections.ObjectModel.Collection(Of PDFPage)
    End Class

    Public Class PDFPage
        Friend ReadOnly Pg As PS.PdfPage
        Private sz As PDFPageSize = PDFPageSize.A4
        Public ReadOnly Property Canvas As PDFGraphics

        Friend Sub New(p As PS.PdfPage)
            Pg = p : _Canvas = New PDFGraphics(Me)
        End Sub

        ' A4 sets 595 x 842 points; Custom keeps the current size.
        Public Property Size As PDFPageSize
            Get
                Return sz
            End Get
            Set(value As PDFPageSize)
                sz = value
                If value = PDFPageSize.A4 Then Pg.Size = PdfSharp.PageSize.A4
            End Set
        End Property

        Public ReadOnly Property Height As Double
            Get
                Return Pg.Height.Point
            End Get
        End Property
    End Class

    Public Class PDFBookmark
        Friend Written As Boolean
        Public Property Title As String
        Public Property Color As PDFRgbColor
        Public Property DisplayStyle As PDFBookmarkDisplayStyle
        Public Property Action As Actions.PDFGoToAction
    End Class

    Public Class PDFBookmarkCollection
        Inherits System.Collections.ObjectModel.Collection(Of PDFBookmark)
    End Class

    Public Class PDFPageDestination
        Public Property Page As PDFPage
    End Class

    ' Any family resolves to a DejaVu face: "DejaVu Serif"/"DejaVu Sans Mono" to those files, anything else to DejaVu Sans.
    Friend Class DejaVuResolver
        Implements IFontResolver
        Private Const Dir As String = "/usr/share/fonts/truetype/dejavu/"

        Public Function ResolveTypeface(familyName As String, bold As Boolean, italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            Dim f = familyName.Replace(" ", "")
            If Not (f.StartsWith("DejaVu") AndAlso System.IO.File.Exists(Dir & f & ".ttf")) Then f = "DejaVuSans"
            Dim face = f & "-" & If(bold, "Bold", "") & If(italic, If(f.Contains("Serif"), "Italic", "Oblique"), "")
            Return New FontResolverInfo(If(System.IO.File.Exists(Dir & face & ".ttf"), face, f))
        End Function

        Public Function GetFont(faceName As String) As Byte() Implements IFontResolver.GetFont
            Return System.IO.File.ReadAllBytes(Dir & faceName & ".ttf")
        End Function
    End Class

End Namespace

Namespace O2S.Components.PDF4NET.Actions
    Public Class PDFGoToAction
        Public Property Destination As PDFPageDestination
    End Class
End Namespace

Namespace O2S.Components.PDF4NET.Security
    ' Owner password and permissions for PDFDocument.Save; everything is allowed until set otherwise.
    Public Class PDFSecurityManager
        Public Property AllowAccessibilityExtractContent As Boolean = True
        Public Property AllowAssembleDocument As Boolean = True
        Public Property AllowExtractContent As Boolean = True
        Public Property AllowFormsFill As Boolean = True
        Public Property AllowInteractiveEdit As Boolean = True
        Public Property AllowModifyDocument As Boolean = True
        Public Property AllowPrint As Boolean = True
        Public Property OwnerPassword As Byte()
    End Class
End Namespace

Namespace O2S.Components.PDF4NET.Graphics
    Public MustInherit Class PDFColor
        Friend R, G, B As Byte
    End Class

    Public Class PDFRgbColor
        Inherits PDFColor
        Public Sub New(color As System.Drawing.Color)
            Me.New(color.R, color.G, color.B)
        End Sub
        Public Sub New(r As Integer, g As Integer, b As Integer)
            Me.R = CByte(r) : Me.G = CByte(g) : Me.B = CByte(b)
        End Sub
    End Class

    Public Class PDFBrush
        Friend ReadOnly Brush As XSolidBrush
        Public Sub New(color As PDFRgbColor)
            Brush = New XSolidBrush(XColor.FromArgb(color.R, color.G, color.B))
        End Sub
    End Class

    ' Drawing surface of a page; coordinates in points from the top left corner.
    Public Class PDFGraphics
        Private ReadOnly page As PDFPage
        Private g As XGraphics

        Friend Sub New(p As PDFPage)
            page = p
        End Sub

        Private Function Gfx() As XGraphics
            If g Is Nothing Then g = XGraphics.FromPdfPage(page.Pg)
            Return g
        End Function

        ''' <summary>
        ''' The pen is ignored in this stub and only the brush fills the text, whereas PDF4NET
        ''' strokes the glyph outlines with a pen when one is given.
        ''' </summary>
        Public Sub DrawText(text As String, font As TrueTypeFont, pen As Object, brush As PDFBrush, x As Double, y As Double)
            If Not String.IsNullOrEmpty(text) Then Gfx().DrawString(text, font.XF, brush.Brush, x, y, XStringFormats.TopLeft)
        End Sub

        ' Tags are dropped (<BR> breaks the line) and entities decoded; the text wraps at the right page margin.
        Public Sub DrawHTMLText(html As String, font As TrueTypeFont, pen As Object, brush As PDFBrush, x As Double, y As Double)
            ' Formatting tags therefore change nothing in this stub, whereas PDF4NET's HTML text
            ' renders tags such as bold and italic.
            Dim t = WebUtility.HtmlDecode(Regex.Replace(Regex.Replace(If(html, ""), "<br\s*/?>", vbLf, RegexOptions.IgnoreCase), "<[^>]*>", ""))
            If t = "" Then Return
            Dim w = page.Pg.Width.Point, h = page.Pg.Height.Point
            Dim tf As New XTextFormatter(Gfx())
            tf.DrawString(t, font.XF, brush.Brush, New XRect(x, y, Math.Max(w - x - 20, 10), Math.Max(h - y, 10)), XStringFormats.TopLeft)
        End Sub

        Friend Sub Close()
            g?.Dispose() : g = Nothing
        End Sub
    End Class
End Namespace

Namespace O2S.Components.PDF4NET.Graphics.Fonts
    Public MustInherit Class PDFFont
    End Class

    Public Class TrueTypeFont
        Inherits PDFFont
        Private ReadOnly f As System.Drawing.Font
        Private cache As XFont

        ''' <summary>
        ''' embed and unicode are ignored in this stub, and every font is written with PDFsharp's
        ''' Unicode encoding, whereas PDF4NET honours both flags.
        ''' </summary>
        Public Sub New(font As System.Drawing.Font, embed As Boolean, unicode As Boolean)
            f = font
        End Sub

        Friend ReadOnly Property XF As XFont
            Get
                If cache Is Nothing Then cache = New XFont(f.Name, f.SizeInPoints, CType(CInt(f.Style), XFontStyleEx), New XPdfFontOptions(PS.PdfFontEncoding.Unicode))
                Return cache
            End Get
        End Property
    End Class
End Namespace
