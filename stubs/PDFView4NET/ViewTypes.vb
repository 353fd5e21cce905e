' Stand-in for O2S PDFView4NET: the view enums and event arguments of PDFPageView and PDFPageThumbnailView.
Imports O2S.Components.PDFView4NET.Annotations

Namespace O2S.Components.PDFView4NET

    Public Enum PDFZoomMode
        PageFit
        FitPage
        FitWidth
        FitHeight
    End Enum

    Public Enum PDFPageDisplayLayout
        SinglePage
        OneColumn
        TwoColumnLeft
    End Enum

    Public Enum PDFRenderingProgressDisplayMode
        [Default]
        Disabled
        None
    End Enum

    ' Degrees, as the program converts page rotations into it.
    Public Enum PDFRotationMode
        None = 0
        Rotate180 = 180
    End Enum

    ' Modes up to EditAnnotation select, move and resize annotations; the Move*, INK, Stamp and FileAttachment ones draw new ones.
    ' Normal, Edit and EditAnnotation are one mode, as are SelectText and TextSelection (the program sets one name and tests the other).
    Public Enum UserInteractiveWorkMode
        [Default]
        None
        Selection
        [Select]
        CurrentPage
        Normal
        Edit = Normal
        EditAnnotation = Normal
        Pan
        Hand
        Zoom
        SelectText
        TextSelection = SelectText
        RectAreaSelection
        EditText
        MoveRectangleAnnotation
        MoveEllipseAnnotation
        MoveHighlightAnnotation
        MoveInkAnnotation
        MoveFreeTextAnnotation
        INK_NEW_ANNOTATION
        StampAnnotation
        FileAttachmentAnnotation
        Pencil
        Square
        Circle
        Line
        AddHyperlink
    End Enum

    Public Class PageClickEventArgs
        Inherits EventArgs
    End Class

    Public Class AfterLinkExecuteEventArgs
        Inherits EventArgs
    End Class

    Public Class BeforeAnnotationAddEventArgs
        Inherits EventArgs
        Public ReadOnly Property Annotation As PDFAnnotation
        Friend Sub New(a As PDFAnnotation)
            Annotation = a
        End Sub
    End Class

    Public Class AnnotationClickEventArgs
        Inherits EventArgs
        Public ReadOnly Property Annotation As PDFAnnotation
        Friend Sub New(a As PDFAnnotation)
            Annotation = a
        End Sub
    End Class

    Public Class AfterAnnotationAddEventArgs
        Inherits EventArgs
        Public ReadOnly Property Annotation As PDFAnnotation
        Friend Sub New(a As PDFAnnotation)
            Annotation = a
        End Sub
    End Class

    Public Class AfterAnnotationMoveEventArgs
        Inherits EventArgs
        Public ReadOnly Property Annotation As PDFAnnotation
        Friend Sub New(a As PDFAnnotation)
            Annotation = a
        End Sub
    End Class

    Public Class AfterAnnotationResizeEventArgs
        Inherits EventArgs
        Public ReadOnly Property Annotation As PDFAnnotation
        Friend Sub New(a As PDFAnnotation)
            Annotation = a
        End Sub
    End Class

    Public Class BeforeLinkExecuteEventArgs
        Inherits EventArgs
        Public ReadOnly Property Link As PDFLinkAnnotation
        Friend Sub New(l As PDFLinkAnnotation)
            Link = l
        End Sub
    End Class

End Namespace
