' Stand-in for O2S PDFView4NET: the document model (PDFDocument, pages, bookmarks, file attachments, geometry,
' colours, fonts, actions, security). Reading and writing is done by PdfIO.vb through PDFsharp.
Imports System.ComponentModel
Imports System.IO

Namespace O2S.Components.PDFView4NET

    ''' <summary>
    ''' SinglePage is the only layout; the PDF /PageLayout entry also allows OneColumn and the
    ''' two-column and two-page layouts, which this stub lacks.
    ''' </summary>
    Public Enum PDFPageLayout
        SinglePage
    End Enum

    ''' <summary>
    ''' UseNone is the only mode; the PDF /PageMode entry also allows UseOutlines, UseThumbs,
    ''' FullScreen, UseOC and UseAttachments, absent here.
    ''' </summary>
    Public Enum PDFPageMode
        UseNone
    End Enum

    Public Enum PDFPageRotation
        Rotate0 = 0
        Rotation0 = 0
        Rotation90 = 90
        Rotate180 = 180
        Rotation180 = 180
        Rotation270 = 270
    End Enum

    ' Values are the PDF outline /F bits.
    Public Enum PDFBookmarkDisplayStyle
        ''' <summary>
        ''' Only Bold is named; the italic bit (1) of the outline /F flags has no member in this
        ''' stub.
        ''' </summary>
        Bold = 2
    End Enum

    Public Class PasswordRequiredEventArgs
        Inherits EventArgs
        Public Property Cancel As Boolean
        Public Property Password As Byte()
    End Class

    Public Class InvalidPasswordException
        Inherits Exception
        Public Sub New()
            MyBase.New("Invalid password.")
        End Sub
    End Class

    ' Permissions of an encrypted document; PDFDocument.SecurityManager is Nothing for an unencrypted one.
    Public Class PDFSecurityManager
        Public ReadOnly Property AllowAccessibilityExtractContent As Boolean
        Public ReadOnly Property AllowAssembleDocument As Boolean
        Public ReadOnly Property AllowExtractContent As Boolean
        Public ReadOnly Property AllowFormsFill As Boolean
        Public ReadOnly Property AllowInteractiveEdit As Boolean
        Public ReadOnly Property AllowModifyDocument As Boolean
        Public ReadOnly Property AllowPrint As Boolean
        Friend Sub New(s As PdfSharp.Pdf.Security.PdfSecuritySettings)
            AllowAccessibilityExtractContent = s.PermitExtractContent : AllowAssembleDocument = s.PermitAssembleDocument
            AllowExtractContent = s.PermitExtractContent : AllowFormsFill = s.PermitFormsFill
            AllowInteractiveEdit = s.PermitAnnotations : AllowModifyDocument = s.PermitModifyDocument : AllowPrint = s.PermitPrint
        End Sub
    End Class

    Partial Public Class PDFDocument
        Inherits Component

        Private fpath As String
        Friend Raw As Byte(), Encrypted As Boolean
        Friend ReadOnly Property Bookmarks As New List(Of PDFBookmark)
        ' Raised after a load, a close and any change of a page's annotations or rotation.
        Friend Event Changed As EventHandler

        Public Event PasswordRequired As EventHandler(Of PasswordRequiredEventArgs)
        Public ReadOnly Property Pages As New PDFPageCollection
        Public ReadOnly Property FileAttachments As New PDFFileAttachmentCollection
        Public ReadOnly Property SecurityManager As PDFSecurityManager
        Public Property DelayedLoadForFileAttachments As Boolean
        Public Property PrerenderDocumentPages As Boolean
        Public Property Metadata As Object
        Public Property PageLayout As PDFPageLayout
        Public Property PageMode As PDFPageMode
        Public Property SerialNumber As String

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            container?.Add(Me)
        End Sub

        Public ReadOnly Property PageCount As Integer
            Get
                Return Pages.Count
            End Get
        End Property

        ' Assigning a path loads that file (empty closes the document); the file is read once and not kept open.
        Public Property FilePath As String
            Get
                Return fpath
            End Get
            Set(value As String)
                If String.IsNullOrEmpty(value) Then Close() : Return
                Dim data = System.IO.File.ReadAllBytes(value)
                Close()
                Try
                    _SecurityManager = PdfIO.Load(Me, data)
                Catch
                    Close() : Throw
                End Try
                Raw = data : fpath = value
                Touch()
            End Set
        End Property

        Public Sub Close()
            Pages.Clear() : FileAttachments.Clear() : Bookmarks.Clear()
            Raw = Nothing : fpath = Nothing : _SecurityManager = Nothing
            Touch()
        End Sub

        Public Sub Save(file As String)
            Using ms As New MemoryStream()
                Save(ms)
                System.IO.File.WriteAllBytes(file, ms.ToArray())
            End Using
        End Sub

        ' Writes the document with its current annotations, page rotations and file attachments.
        Public Sub Save(stream As Stream)
            PdfIO.Save(Me, stream)
        End Sub

        Friend Sub OnPasswordRequired(e As PasswordRequiredEventArgs)
            RaiseEvent PasswordRequired(Me, e)
        End Sub

        Friend Sub Touch()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class PDFPageCollection
        Inherits System.Collections.ObjectModel.Collection(Of PDFPage)
    End Class

    ' Sizes are in points of the unrotated page; annotation coordinates are relative to its lower left corner.
    Partial Public Class PDFPage
        Private rot As PDFPageRotation
        Friend ReadOnly Document As PDFDocument
        Friend OX, OY As Double
        Friend ReadOnly Words As New List(Of KeyValuePair(Of PDFRectangle, String))
        Public ReadOnly Property Width As Double
        Public ReadOnly Property Height As Double
        Public ReadOnly Property Annotations As Global.O2S.Components.PDFView4NET.Annotations.PDFAnnotationCollection

        Friend Sub New(doc As PDFDocument, w As Double, h As Double, r As Integer)
            Document = doc : _Width = w : _Height = h : rot = CType(((r Mod 360) + 360) Mod 360, PDFPageRotation)
            _Annotations = New Global.O2S.Components.PDFView4NET.Annotations.PDFAnnotationCollection(Me)
        End Sub

        Public Property Rotation As PDFPageRotation
            Get
                Return rot
            End Get
            Set(value As PDFPageRotation)
                rot = value : Document?.Touch()
            End Set
        End Property
    End Class

    Partial Public Class PDFBookmark
        Public ReadOnly Property Title As String
        Public ReadOnly Property Action As Actions.PDFAction
        Friend ReadOnly Property Bookmarks As New List(Of PDFBookmark)
        Friend Sub New(title As String, action As Actions.PDFAction)
            _Title = title : _Action = action
        End Sub
    End Class

    Public Class PDFPageDestination
        Public Property Page As PDFPage
    End Class

    Public Class PDFPoint
        Public Property X As Double
        Public Property Y As Double
        Public Sub New()
        End Sub
        Public Sub New(x As Double, y As Double)
            Me.X = x : Me.Y = y
        End Sub
    End Class

    ' A rectangle in page points; Width and Height move the upper right corner.
    Public Class PDFRectangle
        Public Property LLX As Double
        Public Property LLY As Double
        Public Property URX As Double
        Public Property URY As Double
        Public Sub New()
        End Sub
        Public Sub New(llx As Double, lly As Double, urx As Double, ury As Double)
            Me.LLX = llx : Me.LLY = lly : Me.URX = urx : Me.URY = ury
        End Sub
        Public Property Width As Double
            Get
                Return URX - LLX
            End Get
            Set(value As Double)
                URX = LLX + value
            End Set
        End Property
        Public Property Height As Double
            Get
                Return URY - LLY
            End Get
            Set(value As Double)
                URY = LLY + value
            End Set
        End Property
        Friend Function Copy() As PDFRectangle
            Return New PDFRectangle(LLX, LLY, URX, URY)
        End Function
    End Class

    ' A document-level (embedded) file; the dates are kept as text.
    Public Class PDFFileAttachment
        Public Property FileName As String
        Public Property Description As String
        Public Property CreationDate As String
        Public Property ModDate As String
        Public Property Data As Byte()
        Public Sub Save(file As String)
            System.IO.File.WriteAllBytes(file, If(Data, New Byte() {}))
        End Sub
    End Class

    Public Class PDFFileAttachmentCollection
        Inherits System.Collections.ObjectModel.Collection(Of PDFFileAttachment)
    End Class

End Namespace

Namespace O2S.Components.PDFView4NET.Text
    Public Class PDFTextSelection
        Public ReadOnly Property Text As String
        Friend Sub New(text As String)
            _Text = text
        End Sub
    End Class
End Namespace

Namespace O2S.Components.PDFView4NET.Graphics
    Public MustInherit Class PDFDeviceColor
    End Class

    Public Class PDFRgbColor
        Inherits PDFDeviceColor
        Public ReadOnly Property R As Byte
        Public ReadOnly Property G As Byte
        Public ReadOnly Property B As Byte
        Public Sub New(r As Byte, g As Byte, b As Byte)
            _R = r : _G = g : _B = b
        End Sub
        Friend Function ToColor() As System.Drawing.Color
            Return System.Drawing.Color.FromArgb(R, G, B)
        End Function
    End Class
End Namespace

Namespace O2S.Components.PDFView4NET.Graphics.Fonts
    Public Class TrueTypeFont
        Public ReadOnly Property Name As String
        Public ReadOnly Property Size As Double
        ''' <summary>
        ''' Only the font's name and size in points are kept, and embed and unicode are ignored, so
        ''' no font program or encoding choice is recorded; the library's class uses these arguments
        ''' for embedding and Unicode text.
        ''' </summary>
        Public Sub New(font As System.Drawing.Font, embed As Boolean, unicode As Boolean)
            _Name = font.Name : _Size = font.SizeInPoints
        End Sub
        Friend Sub New(name As String, size As Double)
            _Name = name : _Size = size
        End Sub
    End Class
End Namespace

Namespace O2S.Components.PDFView4NET.Actions
    ''' <summary>
    ''' Only GoTo, Launch and URI actions exist here; PDF also defines remote go-to, named,
    ''' JavaScript, submit-form and other actions, which this stub cannot represent.
    ''' </summary>
    Public Enum PDFActionType
        [GoTo] = 1
        LaunchAction = 2
        URI = 3
    End Enum

    Public Class PDFAction
        Public ReadOnly Property Type As PDFActionType
        Friend Sub New(t As PDFActionType)
            _Type = t
        End Sub
    End Class

    Public Class PDFGoToAction
        Inherits PDFAction
        Public Property Destination As PDFPageDestination
        Public Sub New()
            MyBase.New(PDFActionType.GoTo)
        End Sub
    End Class

    ' A launch action is one too (Type LaunchAction), its URI the file it opens.
    Public Class PDFUriAction
        Inherits PDFAction
        Public ReadOnly Property URI As String
        Public Sub New(uri As String)
            Me.New(uri, PDFActionType.URI)
        End Sub
        Friend Sub New(uri As String, t As PDFActionType)
            MyBase.New(t)
            _URI = uri
        End Sub
    End Class
End Namespace
