' Stand-in for DevComponents DotNetBar: controls, each derived from the nearest Windows Forms control.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports DevComponents.Editors

Namespace DevComponents.DotNetBar
    ' SubItems make it a drop-down button; Checked draws it pressed.
    Public Class ButtonX
        Inherits Button
        Friend D As ButtonItem
        Public Sub New()
            Drop(New ButtonItem)
        End Sub
        ' The drop-down is shown on its own (no owner strip), like a context menu.
        Friend Sub Drop(d As ButtonItem)
            Me.D = d : d.M.DropDown.OwnerItem = Nothing
        End Sub
        Private _ck As Boolean, _tt As String
        Private Shared ReadOnly Tip As New ToolTip
        Public Property Checked As Boolean
            Get
                Return _ck
            End Get
            Set(value As Boolean)
                _ck = value : Invalidate()
            End Set
        End Property
        Public ReadOnly Property SubItems As SubItemsCollection
            Get
                Return D.SubItems
            End Get
        End Property
        Public Property Tooltip As String
            Get
                Return _tt
            End Get
            Set(value As String)
                _tt = value : Tip.SetToolTip(Me, value)
            End Set
        End Property
        Public Property FocusCuesEnabled As Boolean = True
        Protected Overrides ReadOnly Property ShowFocusCues As Boolean
            Get
                Return FocusCuesEnabled AndAlso MyBase.ShowFocusCues
            End Get
        End Property
        Protected Overrides Sub OnClick(e As EventArgs)
            MyBase.OnClick(e)
            If D.SubItems.Count > 0 Then D.M.DropDown.Show(Me, 0, Height)
        End Sub
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If _ck Then Mark(e.Graphics, ClientRectangle)
        End Sub
        Public Property ColorTable As eButtonColor
        Public Property Shape As RoundRectangleShapeDescriptor
        Public Property Style As eDotNetBarStyle
        Public Property SubItemsExpandWidth As Integer
        ''' <summary>
        ''' Symbol and SymbolSize are only stored in this stub and no symbol glyph is drawn on the
        ''' button, unlike DotNetBar, where ButtonX draws the symbol.
        ''' </summary>
        Public Property Symbol As Char
        Public Property SymbolSize As Single
    End Class

    ' Opens a ColorPickerDropDown (colours, More colours... = ColorDialog); the choice becomes SelectedColor.
    Public Class ColorPickerButton
        Inherits ButtonX
        Private _c As Color = Color.Black, _r As Rectangle, _img As Image
        Public Event PopupOpen As EventHandler
        Public Sub New()
            Dim p As New ColorPickerDropDown
            Drop(p)
            AddHandler p.M.DropDown.Opening, Sub(s, e) RaiseEvent PopupOpen(p, EventArgs.Empty)
            AddHandler p.SelectedColorChanged, Sub(s, e) SelectedColor = p.SelectedColor
        End Sub
        Public Property SelectedColor As Color
            Get
                Return _c
            End Get
            Set(value As Color)
                _c = value : DirectCast(D, ColorPickerDropDown).Cur = value : Show()
            End Set
        End Property
        Public Property SelectedColorImageRectangle As Rectangle
            Get
                Return _r
            End Get
            Set(value As Rectangle)
                _r = value : Show()
            End Set
        End Property
        Public Shadows Property Image As Image
            Get
                Return _img
            End Get
            Set(value As Image)
                _img = value : Show()
            End Set
        End Property
        Private Shadows Sub Show()
            MyBase.Image = Swatch(_img, _r, _c)
        End Sub
    End Class

    Public Class LabelX
        Inherits Label
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Property Style As eDotNetBarStyle
        Public Property WordWrap As Boolean
    End Class

    ' Paints Style: gradient BackColor1 -> BackColor2, border, Text.
    Public Class PanelEx
        Inherits Panel
        Public Sub New()
            Style = New ItemStyle(Me)
            SetStyle(ControlStyles.ResizeRedraw, True)
        End Sub
        Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
            MyBase.OnPaintBackground(e)
            Style.Paint(e.Graphics, ClientRectangle, Text, Font, ForeColor)
        End Sub
        Public ReadOnly Property Style As ItemStyle
        Public Property CanvasColor As Color
        Public Property ColorSchemeStyle As eDotNetBarStyle
        Public Property DisabledBackColor As Color
    End Class

    Public Class ExpandedChangeEventArgs
        Inherits EventArgs
    End Class

    Public Delegate Sub ExpandChangeEventHandler(sender As Object, e As ExpandedChangeEventArgs)

    ' A title bar (TitleHeight high) over the content; clicking the title collapses the panel to the title or expands it.
    Public Class ExpandablePanel
        Inherits PanelEx
        Private _th As Integer, _h As Integer, _ex As Boolean = True
        Public Event ExpandedChanged As ExpandChangeEventHandler
        Public Sub New()
            TitleStyle = New ItemStyle(Me)
            TitleHeight = 26
        End Sub
        Public ReadOnly Property TitleStyle As ItemStyle
        Public Property TitleHeight As Integer
            Get
                Return _th
            End Get
            Set(value As Integer)
                _th = value : Padding = New Padding(0, value, 0, 0) : Invalidate()
            End Set
        End Property
        Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
            MyBase.OnPaintBackground(e)
            Dim r As New Rectangle(0, 0, Width, _th)
            e.Graphics.FillRectangle(SystemBrushes.ControlLight, r)
            TitleStyle.Paint(e.Graphics, r, If(_ex, "▲ ", "▼ ") & Text, Font, ForeColor)
        End Sub
        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If e.Y >= _th Then Return
            If _ex Then _h = Height : Height = _th Else Height = _h
            _ex = Not _ex : Invalidate()
            RaiseEvent ExpandedChanged(Me, New ExpandedChangeEventArgs)
        End Sub
    End Class

    Public Class StyleManager
        Inherits Component
        Public Sub New(container As IContainer)
            container?.Add(Me)
        End Sub
        ''' <summary>
        ''' ManagerColorTint and ManagerStyle are only stored here and no control is restyled,
        ''' unlike DotNetBar, where StyleManager applies the chosen style and tint to the DotNetBar
        ''' controls of the application.
        ''' </summary>
        Public Property ManagerColorTint As Color
        Public Property ManagerStyle As eStyle
        Public Property MetroColorParameters As Metro.ColorTables.MetroColorGeneratorParameters
    End Class

    ' Balloon text per control as a tool tip; the caption becomes the tip's title when it pops up.
    Public Class BalloonTip
        Inherits ToolTip
        Private ReadOnly Cap As New Dictionary(Of Control, String)
        Public Sub New()
            AddHandler Popup, Sub(s, e)
                                  Dim t As String = Nothing
                                  Cap.TryGetValue(e.AssociatedControl, t)
                                  ToolTipTitle = If(t, "")
                              End Sub
        End Sub
        Public Sub SetBalloonCaption(c As Control, caption As String)
            Cap(c) = caption
        End Sub
        Public Sub SetBalloonText(c As Control, text As String)
            SetToolTip(c, text)
        End Sub
        Public Property Style As eBallonStyle
    End Class
End Namespace

Namespace DevComponents.DotNetBar.Controls
    ' CheckBoxStyle RadioButton: drawn as a radio button and exclusive among its RadioButton-style siblings.
    Public Class CheckBoxX
        Inherits CheckBox
        Private _cs As eCheckBoxStyle
        Public Property CheckBoxStyle As eCheckBoxStyle
            Get
                Return _cs
            End Get
            Set(value As eCheckBoxStyle)
                _cs = value : AutoCheck = value <> eCheckBoxStyle.RadioButton : Invalidate()
            End Set
        End Property
        Private ReadOnly Property Radio As Boolean
            Get
                Return _cs = eCheckBoxStyle.RadioButton
            End Get
        End Property
        Protected Overrides Sub OnClick(e As EventArgs)
            MyBase.OnClick(e)
            If Radio Then Checked = True
        End Sub
        Protected Overrides Sub OnCheckedChanged(e As EventArgs)
            If Radio AndAlso Checked AndAlso Parent IsNot Nothing Then
                For Each c In Parent.Controls.OfType(Of CheckBoxX)()
                    If c IsNot Me AndAlso c.Radio Then c.Checked = False
                Next
            End If
            MyBase.OnCheckedChanged(e)
        End Sub
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            If Not Radio Then MyBase.OnPaint(e) : Return
            Dim st = If(Checked, VisualStyles.RadioButtonState.CheckedNormal, VisualStyles.RadioButtonState.UncheckedNormal)
            Dim g = RadioButtonRenderer.GetGlyphSize(e.Graphics, st)
            RadioButtonRenderer.DrawRadioButton(e.Graphics, New Point(0, (Height - g.Height) \ 2), st)
            TextRenderer.DrawText(e.Graphics, Text, Font, New Rectangle(g.Width + 3, 0, Width - g.Width - 3, Height), If(Enabled, ForeColor, SystemColors.GrayText),
                                  TextFormatFlags.VerticalCenter Or TextFormatFlags.Left Or TextFormatFlags.WordBreak)
        End Sub
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Property CheckSignSize As Size
        Public Property CheckValue As Object
        Public Property FocusCuesEnabled As Boolean
        Public Property Style As eDotNetBarStyle
    End Class

    Public Class CircularProgress
        Inherits ProgressBar
        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        End Sub
        Public Property IsRunning As Boolean
            Get
                Return MyBase.Style = ProgressBarStyle.Marquee
            End Get
            Set(value As Boolean)
                MyBase.Style = If(value, ProgressBarStyle.Marquee, ProgressBarStyle.Blocks)
            End Set
        End Property
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        ''' <summary>
        ''' ProgressBarType is only stored and the control draws as a standard Windows Forms
        ''' ProgressBar in this stub, unlike DotNetBar, which draws a circular indicator of the
        ''' chosen type.
        ''' </summary>
        Public Property ProgressBarType As eCircularProgressType
        Public Property ProgressTextVisible As Boolean
        Public Shadows Property Style As eDotNetBarStyle
    End Class

    ' Draws its items (owner-draw in the designers): ComboItem image, then the item text.
    Public Class ComboBoxEx
        Inherits ComboBox
        Protected Overrides Sub OnDrawItem(e As DrawItemEventArgs)
            e.DrawBackground()
            If e.Index >= 0 AndAlso e.Index < Items.Count Then
                Dim it = Items(e.Index), r = e.Bounds, img = TryCast(it, ComboItem)?.Image
                If img IsNot Nothing Then
                    Dim w = img.Width * r.Height \ Math.Max(1, img.Height)
                    e.Graphics.DrawImage(img, r.X + 1, r.Y, w, r.Height)
                    r = New Rectangle(r.X + w + 3, r.Y, r.Width - w - 3, r.Height)
                End If
                TextRenderer.DrawText(e.Graphics, GetItemText(it), e.Font, r, e.ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left)
            End If
            e.DrawFocusRectangle()
            MyBase.OnDrawItem(e)
        End Sub
        Public Property Style As eDotNetBarStyle
    End Class

    Public Class DataGridViewX
        Inherits DataGridView
        ''' <summary>
        ''' HighlightSelectedColumnHeaders is only stored in this stub and headers are never
        ''' highlighted, unlike DotNetBar, which highlights the headers of selected columns.
        ''' </summary>
        Public Property HighlightSelectedColumnHeaders As Boolean
    End Class

    Public Class ListViewEx
        Inherits ListView
        Public ReadOnly Property Border As New ElementStyle
        Public Property DisabledBackColor As Color
    End Class

    ' An ON/OFF toggle button; Value is its state.
    Public Class SwitchButton
        Inherits CheckBox
        Public Sub New()
            ' The switch shows fixed "ON" and "OFF" texts on an ordinary toggle button in this
            ' stub, unlike DotNetBar, whose SwitchButton draws a slider showing its settable
            ' OnText and OffText.
            Appearance = Appearance.Button : TextAlign = ContentAlignment.MiddleCenter : Text = "OFF"
        End Sub
        Protected Overrides Sub OnCheckedChanged(e As EventArgs)
            Text = If(Checked, "ON", "OFF")
            MyBase.OnCheckedChanged(e)
        End Sub
        Public Property Value As Boolean
            Get
                Return Checked
            End Get
            Set(value As Boolean)
                Checked = value
            End Set
        End Property
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Property Style As eDotNetBarStyle
        Public Property SwitchBackColor As Color
    End Class

    ' ButtonCustom (ButtonCustom2), when made visible, is a button inside the box that raises ButtonCustomClick (ButtonCustom2Click).
    Public Class TextBoxX
        Inherits TextBox
        Public Event ButtonCustomClick As EventHandler
        Public Event ButtonCustom2Click As EventHandler
        Public Sub New()
            Controls.Add(ButtonCustom.B)
            AddHandler ButtonCustom.B.Click, Sub(s, e) RaiseEvent ButtonCustomClick(Me, e)
            Controls.Add(ButtonCustom2.B)
            AddHandler ButtonCustom2.B.Click, Sub(s, e) RaiseEvent ButtonCustom2Click(Me, e)
        End Sub
        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            If PreventEnterBeep AndAlso e.KeyChar = ChrW(13) Then e.Handled = True
            MyBase.OnKeyPress(e)
        End Sub
        Public ReadOnly Property ButtonCustom As New InputButtonSettings
        Public ReadOnly Property ButtonCustom2 As New InputButtonSettings
        Public ReadOnly Property Border As New ElementStyle
        Public Property DisabledBackColor As Color
        Public Property PreventEnterBeep As Boolean
    End Class

    Public Class TextBoxDropDown
        Inherits TextBox
        Public Event ButtonCustomClick As EventHandler
        Public Sub New()
            Controls.Add(ButtonCustom.B)
            AddHandler ButtonCustom.B.Click, Sub(s, e) RaiseEvent ButtonCustomClick(Me, e)
        End Sub
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public ReadOnly Property ButtonClear As New InputButtonSettings
        Public ReadOnly Property ButtonCustom As New InputButtonSettings
        Public ReadOnly Property ButtonCustom2 As New InputButtonSettings
        Public ReadOnly Property ButtonDropDown As New InputButtonSettings
        Public Property Style As eDotNetBarStyle
    End Class
End Namespace

Namespace DevComponents.DotNetBar.Metro
    Public Class MetroForm
        Inherits Form
        Public Property TitleText As String
            Get
                Return Text
            End Get
            Set(value As String)
                Text = BaseItem.Plain(value)
            End Set
        End Property
        Public Property Sizable As Boolean
            Get
                Return FormBorderStyle = FormBorderStyle.Sizable
            End Get
            Set(value As Boolean)
                FormBorderStyle = If(value, FormBorderStyle.Sizable, FormBorderStyle.FixedSingle)
            End Set
        End Property
        Public Property CaptionFont As Font
        Public Property RenderFormIcon As Boolean
        Public Property RenderFormText As Boolean
    End Class

    Public Class MetroAppForm
        Inherits MetroForm
    End Class
End Namespace

Namespace DevComponents.DotNetBar.Keyboard
    Public Enum TouchKeyboardStyle
        Inline
        Floating
        NumericPad
    End Enum

    ' On-screen keyboard (an OS-level service here): keeps its settings and which controls asked for it.
    Public Class TouchKeyboard
        Inherits Component
        Private ReadOnly Shown As New Dictionary(Of Control, TouchKeyboardStyle)
        ''' <summary>
        ''' The style is only recorded in this stub and no keyboard ever appears when the control
        ''' gets focus, unlike DotNetBar, which shows the touch keyboard for that control.
        ''' </summary>
        Public Sub SetShowTouchKeyboard(c As Control, style As TouchKeyboardStyle)
            Shown(c) = style
        End Sub
        Public Property FloatingLocation As Point
        Public Property FloatingSize As Size
        Public Property Location As Point
        Public Property Size As Size
        Public Property Text As String
    End Class
End Namespace
