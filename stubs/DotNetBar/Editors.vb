' Stand-in for DevComponents DotNetBar editors: number inputs (NumericUpDown), date/time input (DateTimePicker that
' can be empty, with a pop-up MonthCalendar), combo items and input-button settings.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports DevComponents.DotNetBar

Namespace DevComponents.Editors
    ''' <summary>
    ''' Imitates the library's editors on WinForms controls. The number inputs are NumericUpDown
    ''' controls that clamp Value into Minimum..Maximum. The date input is a DateTimePicker that
    ''' shows a blank custom format while empty and opens its own MonthCalendar in a drop-down.
    ''' </summary>
    Public Enum eDateTimePickerFormat
        Time = 1
    End Enum

    Public Class ComboItem
        Public Property Text As String
        Public Property Image As Image
        Public Property FontSize As Single
        Public Overrides Function ToString() As String
            Return If(Text, "")
        End Function
    End Class

    ' Settings of a button inside an input control, kept on a real Button the control may host.
    Public Class InputButtonSettings
        ''' <summary>
        ''' None of the editors here add B to their controls, so setting Visible shows no button,
        ''' unlike the library, where a visible input button appears in the editor. Checked,
        ''' DisplayPosition, Shortcut and Tooltip are only stored.
        ''' </summary>
        Friend ReadOnly B As New Button With {.Visible = False, .Dock = DockStyle.Right, .Width = 22, .Text = "...", .Cursor = Cursors.Default, .BackColor = SystemColors.Control, .ForeColor = SystemColors.ControlText}
        Public Property Enabled As Boolean
            Get
                Return B.Enabled
            End Get
            Set(value As Boolean)
                B.Enabled = value
            End Set
        End Property
        Public Property Image As Image
            Get
                Return B.Image
            End Get
            Set(value As Image)
                B.Image = value
            End Set
        End Property
        Public Property Text As String
            Get
                Return B.Text
            End Get
            Set(value As String)
                B.Text = value
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return B.Visible
            End Get
            Set(value As Boolean)
                B.Visible = value
            End Set
        End Property
        Public Property Checked As Boolean
        Public Property DisplayPosition As Integer
        Public Property Shortcut As eShortcut
        Public Property Tooltip As String
    End Class

    Public Class IntegerInput
        Inherits NumericUpDown
        Public Sub New()
            Minimum = Integer.MinValue : Maximum = Integer.MaxValue
        End Sub
        Public Shadows Property Value As Integer
            Get
                Return CInt(MyBase.Value)
            End Get
            Set(value As Integer)
                MyBase.Value = Math.Max(Minimum, Math.Min(Maximum, value))
            End Set
        End Property
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public ReadOnly Property ButtonCalculator As New InputButtonSettings
        Public ReadOnly Property ButtonClear As New InputButtonSettings
        Public ReadOnly Property ButtonCustom As New InputButtonSettings
        Public ReadOnly Property ButtonCustom2 As New InputButtonSettings
        Public ReadOnly Property ButtonDropDown As New InputButtonSettings
        Public ReadOnly Property ButtonFreeText As New InputButtonSettings
        ''' <summary>
        ''' ShowUpDown and FreeTextEntryMode are only stored, so the NumericUpDown arrows always
        ''' stay shown. The library shows or hides its spin buttons by ShowUpDown.
        ''' </summary>
        Public Property FreeTextEntryMode As Boolean
        Public Property ShowUpDown As Boolean
    End Class

    Public Class DoubleInput
        Inherits NumericUpDown
        Public Sub New()
            DecimalPlaces = 2 : Minimum = -1000000000 : Maximum = 1000000000
        End Sub
        Public Shadows Property Value As Double
            Get
                Return CDbl(MyBase.Value)
            End Get
            Set(value As Double)
                MyBase.Value = Math.Max(Minimum, Math.Min(Maximum, CDec(value)))
            End Set
        End Property
        Public Property MaxValue As Double
            Get
                Return CDbl(Maximum)
            End Get
            Set(value As Double)
                Maximum = CDec(value)
            End Set
        End Property
        Public Property MinValue As Double
            Get
                Return CDbl(Minimum)
            End Get
            Set(value As Double)
                Minimum = CDec(value)
            End Set
        End Property
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public ReadOnly Property ButtonCalculator As New InputButtonSettings
        Public ReadOnly Property ButtonClear As New InputButtonSettings
        Public ReadOnly Property ButtonCustom As New InputButtonSettings
        Public ReadOnly Property ButtonCustom2 As New InputButtonSettings
        Public ReadOnly Property ButtonDropDown As New InputButtonSettings
        Public ReadOnly Property ButtonFreeText As New InputButtonSettings
        ''' <summary>
        ''' ShowUpDown is only stored here too, and the arrows stay shown.
        ''' </summary>
        Public Property ShowUpDown As Boolean
    End Class
End Namespace

Namespace DevComponents.Editors.DateTimeAdv
    ' Empty until a value is given (Text "" and Value Date.MinValue); Format Time shows hours and minutes.
    Public Class DateTimeInput
        Inherits DateTimePicker
        Implements ISupportInitialize
        Private Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Private Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
        Private _e As Boolean = True, _f As eDateTimePickerFormat, _dd As ToolStripDropDown
        Public Sub New()
            Fmt()
        End Sub
        Private Sub Fmt()
            MyBase.Format = DateTimePickerFormat.Custom
            MyBase.ShowUpDown = _f = eDateTimePickerFormat.Time
            CustomFormat = If(_e, " ", If(_f = eDateTimePickerFormat.Time, "HH:mm", Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern))
        End Sub
        Private Sub SetEmpty(e As Boolean)
            _e = e : Fmt() : OnTextChanged(EventArgs.Empty)
        End Sub
        Public Overrides Property Text As String
            Get
                Return If(_e, "", MyBase.Value.ToString(If(_f = eDateTimePickerFormat.Time, "HH:mm", Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern)))
            End Get
            Set(value As String)
                Dim d As Date
                If Date.TryParse(value, d) Then MyBase.Value = d
                SetEmpty(d = Date.MinValue)
            End Set
        End Property
        Public Shadows Property Value As Date
            Get
                Return If(_e, Date.MinValue, MyBase.Value)
            End Get
            Set(value As Date)
                If value <> Date.MinValue Then MyBase.Value = value
                SetEmpty(value = Date.MinValue)
            End Set
        End Property
        Public Shadows Property Format As eDateTimePickerFormat
            Get
                Return _f
            End Get
            Set(value As eDateTimePickerFormat)
                _f = value : Fmt()
            End Set
        End Property
        Protected Overrides Sub OnValueChanged(e As EventArgs)
            MyBase.OnValueChanged(e)
            If _e Then SetEmpty(False) Else OnTextChanged(e)
        End Sub
        Protected Overrides Sub OnCloseUp(e As EventArgs)
            MyBase.OnCloseUp(e)
            If _e Then SetEmpty(False)
        End Sub
        Public Property IsPopupCalendarOpen As Boolean
            Get
                Return _dd IsNot Nothing AndAlso _dd.Visible
            End Get
            Set(value As Boolean)
                If Not value Then _dd?.Close() : Return
                Dim mc As New MonthCalendar With {.MaxSelectionCount = 1}
                If Not _e Then mc.SetDate(MyBase.Value)
                _dd = New ToolStripDropDown With {.Padding = Padding.Empty}
                _dd.Items.Add(New ToolStripControlHost(mc))
                AddHandler mc.DateSelected, Sub(s, e)
                                                Me.Value = e.Start.Date + If(_e, TimeSpan.Zero, MyBase.Value.TimeOfDay)
                                                _dd.Close()
                                            End Sub
                _dd.Show(Me, 0, Height)
            End Set
        End Property
        Public Sub SelectPreviousInputField()
            Focus() : SendKeys.Send("{LEFT}")
        End Sub
        ''' <summary>
        ''' The pop-up calendar that IsPopupCalendarOpen builds reads none of these
        ''' MonthCalendarItem settings, so marked dates, day names and button visibility never reach
        ''' it, as they do in the library.
        ''' </summary>
        Public ReadOnly Property MonthCalendar As New MonthCalendarItem
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public ReadOnly Property ButtonClear As New InputButtonSettings
        Public ReadOnly Property ButtonCustom As New InputButtonSettings
        Public ReadOnly Property ButtonCustom2 As New InputButtonSettings
        Public ReadOnly Property ButtonDropDown As New InputButtonSettings
        Public ReadOnly Property ButtonFreeText As New InputButtonSettings
        Public Property FreeTextEntryMode As Boolean
        Public Property Style As eDotNetBarStyle
    End Class

    Public Class MonthCalendarItem
        Inherits BaseItem
        Public Sub New()
            MyBase.New(New ToolStripMenuItem)
        End Sub
        Public Property AnnuallyMarkedDates As Date()
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Property CalendarDimensions As Size
        Public Property ClearButtonVisible As Boolean
        Public ReadOnly Property CommandsBackgroundStyle As New ElementStyle
        Public Property DayNames As String()
        Public Property DaySize As Size
        Public Property DisplayMonth As Date
        Public Property MarkedDates As Date()
        Public Property MonthlyMarkedDates As Date()
        Public ReadOnly Property NavigationBackgroundStyle As New ElementStyle
        Public Property TodayButtonVisible As Boolean
        Public Property WeeklyMarkedDays As DayOfWeek()
    End Class
End Namespace
