' Holds the settings of a PDF free-text annotation as plain properties, with no logic beyond
' keeping the fill color as RGB.
Imports System.Drawing
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDFView4NET.Annotations
Imports O2S.Components.PDFView4NET.Graphics

Public Class iViewerPDFFreeTextAnnotation

    ''' <summary>
    ''' Backing store for Color, typed as RGB even though the property exposes the general device
    ''' color type.
    ''' </summary>
    Private _Color As PDFRgbColor

#Region "Properties"

    Public Property Appearance As PDFAnnotationAppearance

    Public Property Author As String

    Public Property BorderColor As PDFDeviceColor

    Public Property BorderStyle As PDFBorderStyle

    Public Property BorderWidth As Double

    Public Property Color As PDFDeviceColor
        Get
            Return _Color
        End Get
        Set(value As PDFDeviceColor)
            ' Accepts only an RGB color or Nothing; any other PDFDeviceColor subtype makes
            ' DirectCast throw InvalidCastException.
            _Color = DirectCast(value, PDFRgbColor)
        End Set
    End Property

    Public Property CreationDate As Date

    Public Property Contents As String

    Public Property Flags As PDFAnnotationFlags

    Public Property ModifiedDate As Date

    Public Property PDFRectangle As PDFRectangle

    Public Property Rotation As PDFRotationMode

    Public Property Subject As String

    Public Property TextColor As PDFRgbColor

#End Region

End Class
