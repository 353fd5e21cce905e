' Stand-in for DevComponents DotNetBar: style objects, colour tables and enums. Controls keep these values;
' PanelEx paints its ItemStyle colours and border.
Imports System.Drawing
Imports System.Windows.Forms

Namespace DevComponents.DotNetBar
    Public Class ElementStyle
        Public Property BackColor As Color
        Public Property BackColor2 As Color
        Public Property BackColor2SchemePart As eColorSchemePart
        Public Property BackColorGradientAngle As Integer
        Public Property BackColorSchemePart As eColorSchemePart
        Public Property BorderBottom As eStyleBorderType
        Public Property BorderBottomWidth As Integer
        Public Property BorderColor As Color
        Public Property BorderLeft As eStyleBorderType
        Public Property BorderLeftWidth As Integer
        Public Property BorderRight As eStyleBorderType
        Public Property BorderRightWidth As Integer
        Public Property BorderTop As eStyleBorderType
        Public Property BorderTopColorSchemePart As eColorSchemePart
        Public Property BorderTopWidth As Integer
        Public Property [Class] As String
        Public Property CornerDiameter As Integer
        Public Property CornerType As eCornerType
        Public Property Description As String
        Public Property Name As String
        Public Property PaddingBottom As Integer
        Public Property PaddingLeft As Integer
        Public Property PaddingRight As Integer
        Public Property PaddingTop As Integer
        Public Property TextColor As Color
        Public Property TextLineAlignment As eStyleTextAlignment
    End Class

    ' A colour that repaints the control that owns it when changed.
    Public Class ColorEx
        Private ReadOnly O As Control
        Private _c As Color
        Friend Sub New(o As Control)
            Me.O = o
        End Sub
        Public Property Color As Color
            Get
                Return _c
            End Get
            Set(value As Color)
                _c = value
                O?.Invalidate()
            End Set
        End Property
        Public Property ColorSchemePart As eColorSchemePart
    End Class

    Public Class ItemStyle
        Friend Sub New(o As Control)
            BackColor1 = New ColorEx(o) : BackColor2 = New ColorEx(o) : BorderColor = New ColorEx(o) : ForeColor = New ColorEx(o)
        End Sub
        Public Property Alignment As StringAlignment
        Public ReadOnly Property BackColor1 As ColorEx
        Public ReadOnly Property BackColor2 As ColorEx
        Public Property Border As eBorderType
        Public ReadOnly Property BorderColor As ColorEx
        Public Property BorderSide As eBorderSide
        Public ReadOnly Property ForeColor As ColorEx
        Public Property GradientAngle As Integer

        ' Gradient BackColor1 -> BackColor2, border on the chosen sides, text by Alignment.
        Friend Sub Paint(g As Graphics, r As Rectangle, text As String, font As Font, fore As Color)
            If r.Width <= 0 OrElse r.Height <= 0 Then Return
            Dim c1 = BackColor1.Color, c2 = BackColor2.Color
            If Not c1.IsEmpty Then
                Using b As New Drawing2D.LinearGradientBrush(r, c1, If(c2.IsEmpty, c1, c2), GradientAngle)
                    g.FillRectangle(b, r)
                End Using
            End If
            If Border <> 0 Then
                Dim c = If(BorderColor.Color.IsEmpty, SystemColors.ControlDark, BorderColor.Color), s = If(BorderSide = 0, 15, CInt(BorderSide))
                ControlPaint.DrawBorder(g, r, c, s And 1, ButtonBorderStyle.Solid, c, (s >> 1) And 1, ButtonBorderStyle.Solid,
                                        c, (s >> 2) And 1, ButtonBorderStyle.Solid, c, (s >> 3) And 1, ButtonBorderStyle.Solid)
            End If
            If text <> "" Then
                Dim f = TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak Or
                    If(Alignment = StringAlignment.Center, TextFormatFlags.HorizontalCenter, If(Alignment = StringAlignment.Far, TextFormatFlags.Right, TextFormatFlags.Left))
                TextRenderer.DrawText(g, text, font, r, If(ForeColor.Color.IsEmpty, fore, ForeColor.Color), f)
            End If
        End Sub
    End Class

    Public Class BackgroundColorBlend
        Friend ReadOnly Color As Color, Position As Single
        Public Sub New(c As Color, p As Single)
            Color = c : Position = p
        End Sub
    End Class

    Public Class TabColorScheme
        Public Property TabBackground As Color
        Public Property TabBorder As Color
        Public Property TabItemBackground As Color
        Public ReadOnly Property TabItemBackgroundColorBlend As New List(Of BackgroundColorBlend)
        Public Property TabItemBorder As Color
        Public ReadOnly Property TabItemHotBackgroundColorBlend As New List(Of BackgroundColorBlend)
        Public Property TabItemHotText As Color
        Public ReadOnly Property TabItemSelectedBackgroundColorBlend As New List(Of BackgroundColorBlend)
    End Class

    ''' <summary>
    ''' Empty in this stub, so no corner rounding is carried, whereas DotNetBar's descriptor holds a
    ''' size for each corner.
    ''' </summary>
    Public Class RoundRectangleShapeDescriptor
    End Class

    Public Enum eBallonStyle
        Office2007Alert
    End Enum
    <Flags> Public Enum eBorderSide
        Left = 1
        Top = 2
        Right = 4
        Bottom = 8
    End Enum
    Public Enum eBorderType
        SingleLine = 1
        RaisedInner = 2
    End Enum
    Public Enum eButtonColor
        Orange
        OrangeWithBackground
        BlueWithBackground
        BlueOrb
        Office2010
        Office2010BlackWithOrange
    End Enum
    Public Enum eButtonPosition
        [Default]
    End Enum
    Public Enum eCheckBoxStyle
        CheckBox
        RadioButton
    End Enum
    Public Enum eCircularProgressType
        Dot
    End Enum
    Public Enum eColorSchemePart
        BarBackground = 1
        BarBackground2
        BarDockedBorder
        PanelBackground
        PanelBackground2
        PanelBorder
        PanelText
        ItemText
    End Enum
    Public Enum eCornerType
        Square
    End Enum
    Public Enum eDotNetBarStyle
        StyleManagerControlled
        Metro
        Office2003
        Office2007
        Office2010
        OfficeMobile2014
        VS2010
        VS2012
    End Enum
    Public Enum eHotTrackingStyle
        Image = 1
    End Enum
    Public Enum eItemAlignment
        Center = 1
        Far
    End Enum
    Public Enum eShortcut
        F2 = 1
        AltDown
    End Enum
    Public Enum eStyle
        VisualStudio2012Light
    End Enum
    Public Enum eStyleBorderType
        Solid = 1
    End Enum
    Public Enum eStyleTextAlignment
        Near
    End Enum
    Public Enum eSuperTabStyle
        Office2010Backstage
        OneNote2007
        VisualStudio2008Dock
    End Enum
    Public Enum eTabItemColor
        Green = 1
    End Enum
    Public Enum eTabLayoutType
        FixedWithNavigationBox = 1
    End Enum
    Public Enum eTabStripAlignment
        Top
        Bottom
        Right
    End Enum
    Public Enum eTabStripStyle
        StyleManagerControlled
        Metro
    End Enum
End Namespace

Namespace DevComponents.DotNetBar.Metro.ColorTables
    ''' <summary>
    ''' Only stores the two colours in this stub; nothing derives a colour table from them, whereas
    ''' DotNetBar builds its Metro palette from the canvas and base colours.
    ''' </summary>
    Public Class MetroColorGeneratorParameters
        Friend ReadOnly Canvas As Color, Base As Color
        Public Sub New(canvas As Color, base As Color)
            Me.Canvas = canvas : Me.Base = base
        End Sub
    End Class
End Namespace
