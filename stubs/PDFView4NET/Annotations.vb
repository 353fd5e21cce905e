' Stand-in for O2S PDFView4NET: the annotation model. Coordinates are page points (origin lower left of the
' page), colours PDFRgbColor; the views draw from these properties and PdfIO.vb reads/writes them as PDF
' annotation dictionaries.
Imports System.Linq
Imports O2S.Components.PDFView4NET.Actions
Imports O2S.Components.PDFView4NET.Graphics
Imports O2S.Components.PDFView4NET.Graphics.Fonts
Imports PRect = O2S.Components.PDFView4NET.PDFRectangle

Namespace O2S.Components.PDFView4NET.Annotations

    ' The numbers are the type codes the program stores and sends (e.g. 15 = Highlight).
    Public Enum PDFAnnotationType
        Text = 1
        TextNote = 1
        PDFTextAnnotationType = 1
        PDFTextAnnotation = 1
        FreeText = 2
        PDFFreeTextAnnotation = 2
        Stamp = 3
        Image = 3
        PDFStampAnnotationType = 3
        PDFStampAnnotation = 3
        FileAttachment = 5
        PDFFileAttachmentAnnotationType = 5
        PDFFileAttachmentAnnotation = 5
        Rectangle = 6
        Square = 6
        PDFRectangleAnnotationType = 6
        PDFRectangleAnnotation = 6
        Ellipse = 7
        Circle = 7
        PDFEllipseAnnotationType = 7
        PDFEllipseAnnotation = 7
        Line = 8
        PDFLineAnnotationType = 8
        PDFLineAnnotation = 8
        Link = 11
        PDFLinkAnnotationType = 11
        PDFLinkAnnotation = 11
        Ink = 12
        PDFInkAnnotationType = 12
        PDFInkAnnotation = 12
        Movie = 14
        Highlight = 15
        PDFHighlightAnnotationType = 15
        PDFHighlightAnnotation = 15
        Underline = 16
        PDFUnderlineAnnotationType = 16
        PDFUnderlineAnnotation = 16
        StrikeOut = 17
        PDFStrikeOutAnnotationType = 17
        PDFStrikeOutAnnotation = 17
        Squiggly = 18
        PDFSquigglyAnnotation = 18
        RichMedia = 19
    End Enum

    Public NotInheritable Class Annotation
        Private Sub New()
        End Sub
        Public Enum AnnotationType
            Text = 1
            Freetext = 2
            Stamp = 3
            Attachment = 5
            Square = 6
            Circle = 7
            Line = 8
            Ink = 12
            Highlight = 15
            Underline = 16
            Strikeout = 17
        End Enum
    End Class

    ''' <summary>
    ''' Only Print (4, the Print bit of the PDF annotation /F flags) is a member; the PDF format's
    ''' other flag bits, such as Hidden (2), NoView (32), ReadOnly (64) and Locked (128), have no
    ''' named member in this stub.
    ''' </summary>
    <Flags> Public Enum PDFAnnotationFlags
        Print = 4
    End Enum

    ''' <summary>
    ''' Solid is the only member; the PDF border style /S also allows dashed, beveled, inset and
    ''' underline borders, which this stub cannot name.
    ''' </summary>
    Public Enum PDFBorderStyle
        Solid
    End Enum

    Public Enum PDFLineDirection
        LeftToRightTop
        LeftToRightBottom
        RightToLeftBottom
        RightToLeftTop
    End Enum

    ' Names as in the PDF /LE array.
    Public Enum PDFLineEndingStyle
        None
        Square
        Circle
        Diamond
        OpenArrow
        ClosedArrow
        Butt
        ROpenArrow
        RClosedArrow
        Slash
    End Enum

    ''' <summary>
    ''' Of the standard PDF stamp names only Approved and Draft are members; others such as
    ''' Confidential, Final or Expired have none here.
    ''' </summary>
    Public Enum PDFStampAnnotationIcon
        Unknown
        Approved
        Draft
        Custom
        Checkmark_Yellow
        Chevron_Yellow
        Stop_Yellow
    End Enum

    Public Enum PDFTextAnnotationIcon
        Note
        Comment
        Help
        Insert
        Key
        NewParagraph
        Paragraph
        Check
        Circle
        Cross
        RightArrow
        RightPointer
        Star
        UpArrow
        UpLeftArrow
    End Enum

    ''' <summary>
    ''' A single state is defined; PDF text annotations also have review states such as Rejected,
    ''' Cancelled and Completed, and the Marked and Unmarked states, none of which this stub names.
    ''' </summary>
    Public Enum PDFTextAnnotationState
        Accept = 1
    End Enum

    Public Enum PDFFileAttachmentAnnotationIcon
        PushPin
        Graph
        Paperclip
        Tag
    End Enum

    Public Class PDFAnnotationAppearance
        Friend Sub New()
        End Sub
    End Class

    Public Class PDFImageAppearance
        Inherits PDFAnnotationAppearance
        Private img As System.Drawing.Image
        ' A copy is kept: the picture becomes part of the annotation, and callers dispose theirs.
        Public Property Image As System.Drawing.Image
            Get
                Return img
            End Get
            Set(value As System.Drawing.Image)
                img = If(value Is Nothing, Nothing, New System.Drawing.Bitmap(value))
            End Set
        End Property
        Public Sub New()
        End Sub
        Public Sub New(image As System.Drawing.Bitmap)
            Me.Image = image
        End Sub
    End Class

    Public Class PDFPointsCollection
        Inherits System.Collections.ObjectModel.Collection(Of Double())
    End Class

    ' Adding or removing sets the annotation's Page and raises the document's Changed event.
    Public Class PDFAnnotationCollection
        Inherits System.Collections.ObjectModel.Collection(Of PDFAnnotation)
        Private ReadOnly pg As PDFPage
        Friend Sub New(page As PDFPage)
            pg = page
        End Sub
        Public Function FindByID(id As String) As PDFAnnotation
            Return Me.FirstOrDefault(Function(a) a.ID = id)
        End Function
        Protected Overrides Sub InsertItem(index As Integer, item As PDFAnnotation)
            MyBase.InsertItem(index, item) : item.Page = pg : pg.Document?.Touch()
        End Sub
        Protected Overrides Sub SetItem(index As Integer, item As PDFAnnotation)
            MyBase.SetItem(index, item) : item.Page = pg : pg.Document?.Touch()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            Me(index).Page = Nothing : MyBase.RemoveItem(index) : pg.Document?.Touch()
        End Sub
        Protected Overrides Sub ClearItems()
            For Each a In Me : a.Page = Nothing : Next
            MyBase.ClearItems() : pg.Document?.Touch()
        End Sub
    End Class

    Partial Public Class PDFAnnotation
        Private rect As New PRect()
        Friend Page As PDFPage
        Public ReadOnly Property Type As PDFAnnotationType
        Public ReadOnly Property ID As String
        Public Property Color As PDFDeviceColor
        Public Property Contents As String
        Public Property CreationDate As Date = Now
        Public Property ModifiedDate As Date = Now
        Public Property Flags As PDFAnnotationFlags = PDFAnnotationFlags.Print
        Public Property Rotation As PDFRotationMode

        Friend Sub New(t As PDFAnnotationType)
            _Type = t : _ID = Guid.NewGuid().ToString("N")
        End Sub

        Friend Sub SetID(id As String)
            _ID = id
        End Sub

        ' The rectangle is kept by reference (callers change its corners in place); assigning copies it.
        Public Property PDFRectangle As PRect
            Get
                Return rect
            End Get
            Set(value As PRect)
                rect = If(value Is Nothing, New PRect(), value.Copy())
            End Set
        End Property

        Public ReadOnly Property DisplayRectangle As PRect
            Get
                Return rect.Copy()
            End Get
        End Property

        ' A detached copy with the same ID and values.
        Public Function Clone() As PDFAnnotation
            Dim c = DirectCast(MemberwiseClone(), PDFAnnotation)
            c.rect = rect.Copy() : c.Page = Nothing
            Dim k = TryCast(c, PDFInkAnnotation)
            If k IsNot Nothing Then k.CopyPoints()
            Return c
        End Function
    End Class

    Public Class PDFMarkupAnnotation
        Inherits PDFAnnotation
        Public Property Author As String
        Public Property Subject As String
        Public Property Opacity As Double = 1
        Friend Sub New(t As PDFAnnotationType)
            MyBase.New(t)
        End Sub
    End Class

    Public Class PDFSCAnnotation
        Inherits PDFMarkupAnnotation
        Public Property BorderWidth As Double = 1
        Public Property InteriorColor As PDFDeviceColor
        Friend Sub New(t As PDFAnnotationType)
            MyBase.New(t)
        End Sub
    End Class

    Public Class PDFRectangleAnnotation
        Inherits PDFSCAnnotation
        Public Sub New()
            MyBase.New(PDFAnnotationType.Rectangle)
        End Sub
    End Class

    Public Class PDFEllipseAnnotation
        Inherits PDFSCAnnotation
        Public Sub New()
            MyBase.New(PDFAnnotationType.Ellipse)
        End Sub
    End Class

    Public Class PDFTextMarkupAnnotation
        Inherits PDFMarkupAnnotation
        Private q As Double()
        Friend Sub New(t As PDFAnnotationType)
            MyBase.New(t)
        End Sub
        Public ReadOnly Property MarkupType As PDFAnnotationType
            Get
                Return Type
            End Get
        End Property
        ' Unless set, one quadrilateral covering PDFRectangle (upper left, upper right, lower left, lower right).
        Public Property QuadPoints As Double()
            Get
                Dim r = PDFRectangle
                Return If(q, New Double() {r.LLX, r.URY, r.URX, r.URY, r.LLX, r.LLY, r.URX, r.LLY})
            End Get
            Set(value As Double())
                q = If(value Is Nothing, Nothing, DirectCast(value.Clone(), Double()))
            End Set
        End Property
    End Class

    Public Class PDFHighlightAnnotation
        Inherits PDFTextMarkupAnnotation
        Public Sub New()
            MyBase.New(PDFAnnotationType.Highlight)
        End Sub
    End Class

    Public Class PDFUnderlineAnnotation
        Inherits PDFTextMarkupAnnotation
        Public Sub New()
            MyBase.New(PDFAnnotationType.Underline)
        End Sub
    End Class

    Public Class PDFStrikeOutAnnotation
        Inherits PDFTextMarkupAnnotation
        Public Sub New()
            MyBase.New(PDFAnnotationType.StrikeOut)
        End Sub
    End Class

    Public Class PDFSquigglyAnnotation
        Inherits PDFTextMarkupAnnotation
        Public Sub New()
            MyBase.New(PDFAnnotationType.Squiggly)
        End Sub
    End Class

    ' The line runs across PDFRectangle from the corner named by LineDirection (start) to the opposite one.
    Public Class PDFLineAnnotation
        Inherits PDFMarkupAnnotation
        Public Property BeginLineStyle As PDFLineEndingStyle
        Public Property EndLineStyle As PDFLineEndingStyle
        Public Property InteriorColor As PDFDeviceColor
        Public Property LineDirection As PDFLineDirection
        Public Property LineWidth As Double = 1
        Public Sub New()
            MyBase.New(PDFAnnotationType.Line)
        End Sub

        Public ReadOnly Property StartPoint As PDFPoint
            Get
                Return Corner(False)
            End Get
        End Property

        Public ReadOnly Property EndPoint As PDFPoint
            Get
                Return Corner(True)
            End Get
        End Property

        Private Function Corner(isEnd As Boolean) As PDFPoint
            Dim r = PDFRectangle, d = LineDirection
            Dim left = (d = PDFLineDirection.LeftToRightTop Or d = PDFLineDirection.LeftToRightBottom) Xor isEnd
            Dim top = (d = PDFLineDirection.LeftToRightTop Or d = PDFLineDirection.RightToLeftTop) Xor isEnd
            Return New PDFPoint(If(left, r.LLX, r.URX), If(top, r.URY, r.LLY))
        End Function

        Public Sub SetLinePoints(startPoint As PDFPoint, endPoint As PDFPoint)
            Dim a = startPoint, b = endPoint
            PDFRectangle = New PRect(Math.Min(a.X, b.X), Math.Min(a.Y, b.Y), Math.Max(a.X, b.X), Math.Max(a.Y, b.Y))
            If a.X <= b.X Then
                LineDirection = If(a.Y >= b.Y, PDFLineDirection.LeftToRightTop, PDFLineDirection.LeftToRightBottom)
            Else
                LineDirection = If(a.Y >= b.Y, PDFLineDirection.RightToLeftTop, PDFLineDirection.RightToLeftBottom)
            End If
        End Sub
    End Class

    ' Each Points entry is one stroke: x1, y1, x2, y2, ... in page points (not moved with PDFRectangle).
    Public Class PDFInkAnnotation
        Inherits PDFMarkupAnnotation
        Public Property InkWidth As Double = 1
        Public ReadOnly Property Points As New PDFPointsCollection
        Public Sub New()
            MyBase.New(PDFAnnotationType.Ink)
        End Sub
        Friend Sub CopyPoints()
            Dim p = Points.ToList()
            _Points = New PDFPointsCollection
            For Each s In p : _Points.Add(DirectCast(s.Clone(), Double())) : Next
        End Sub
    End Class

    Public Class PDFTextAnnotation
        Inherits PDFMarkupAnnotation
        Public ReadOnly Property Appearance As PDFAnnotationAppearance
        Public Property Icon As PDFTextAnnotationIcon
        Public Property IconName As String
        Public Property State As PDFTextAnnotationState
        Public Sub New()
            MyBase.New(PDFAnnotationType.Text)
        End Sub
    End Class

    Public Class PDFFreeTextAnnotation
        Inherits PDFMarkupAnnotation
        Public Property BorderColor As PDFDeviceColor
        Public Property BorderStyle As PDFBorderStyle
        Public Property BorderWidth As Double = 1
        Public Property Font As TrueTypeFont
        Public Property TextColor As PDFRgbColor
        Public Sub New()
            MyBase.New(PDFAnnotationType.FreeText)
        End Sub
    End Class

    ' IconName is the /Name written to the file; when empty the Icon name is used.
    Public Class PDFStampAnnotation
        Inherits PDFMarkupAnnotation
        Public Property Appearance As PDFAnnotationAppearance
        Public Property Icon As PDFStampAnnotationIcon
        Public Property IconName As String
        Public Sub New()
            MyBase.New(PDFAnnotationType.Stamp)
        End Sub
    End Class

    Public Class PDFLinkAnnotation
        Inherits PDFAnnotation
        Public Property Action As PDFAction
        Public Property Author As String
        Public Property BorderWidth As Double
        Public Sub New()
            MyBase.New(PDFAnnotationType.Link)
        End Sub
    End Class

    Public Class PDFFileAttachmentAnnotation
        Inherits PDFMarkupAnnotation
        Public Property Data As Byte()
        Public Property Description As String
        Public Property FileName As String
        Public Property Icon As PDFFileAttachmentAnnotationIcon
        Public Sub New()
            MyBase.New(PDFAnnotationType.FileAttachment)
        End Sub
    End Class

End Namespace
