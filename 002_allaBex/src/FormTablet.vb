' A drawing overlay that sits over the main window's active document and takes ink from the mouse
' or from a Wintab pen tablet. Every stroke is painted twice: once straight onto the picture box's
' screen surface, and once into a backing bitmap that is the picture box's image, so SaveScreen
' can write it to a PNG. Before anything is drawn, the owner must set frmForm1 and call
' setFormInit, which creates that bitmap and the screen graphics. TabletControl opens or closes
' the tablet context. Tablet packets then arrive in MyWTPacketEventHandler, which scales them to
' picture box coordinates and draws with pressure-based width.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports DevComponents.DotNetBar.Controls
Imports DevComponents.DotNetBar
Imports DiagnosticsTimer = System.Diagnostics.Stopwatch

Imports System.Security.Permissions
Imports WintabDN


''' <summary>
''' The form reads the parent form's colour, font and text controls directly, so frmForm1 must be
''' assigned before Load runs.
''' </summary>
Public Class FormTablet
    ''' <summary>
    ''' Graphics on the picture box's screen surface, created once in setFormInit; anything drawn
    ''' only here is lost on repaint, which is why bmp receives the same drawing.
    ''' </summary>
    Dim gx As System.Drawing.Graphics
    Dim g As System.Drawing.Graphics
    Dim MyPen As System.Drawing.Pen = New System.Drawing.Pen(Color.Black, 1)
    Dim EraserPen As System.Drawing.Pen = New System.Drawing.Pen(Color.FromArgb(255, 255, 192), 1)
    Dim sw_pen As Boolean = False
    Dim px As Integer = 4
    Dim py As Integer = 4
    Public png_file As String
    Public frmForm1 As Form1
    ''' <summary>
    ''' 0 draws freehand lines with the mouse; 1 places one text string per click. Other values make
    ''' the mouse handlers do nothing.
    ''' </summary>
    Public mode As Integer = 0
    Dim text_x As Integer
    Dim text_y As Integer
    Dim point_x As Integer
    Dim point_y As Integer
    ''' <summary>
    ''' Backing image for the picture box; it holds everything drawn and is what SaveScreen writes
    ''' out.
    ''' </summary>
    Dim bmp As Bitmap
    Public icon7 As Cursor
    Public icon3 As Cursor
    Dim mDown As Boolean
    Public topmarging As Integer
    ''' <summary>
    ''' Set by every drawing path so the owner can tell the overlay has unsaved ink; nothing in this
    ''' class clears it.
    ''' </summary>
    Public modify_flag As Boolean


    Private m_wtData As CWintabData
    Private m_logContext As CWintabContext
    Private m_maxPackets As UInteger = 10
    Const REMOVE As Boolean = True
    ''' <summary>
    ''' True while m_logContext is open and packets are routed to MyWTPacketEventHandler; it keeps
    ''' the context from being opened or closed twice.
    ''' </summary>
    Dim wtOpen As Boolean
    Dim screen_no As Integer
    Dim l1 As Integer
    Dim t1 As Integer
    Dim w1 As Integer
    Dim h1 As Integer


    Dim g_pos_x As Integer = 4
    Dim g_pos_y As Integer = 4

    Private m_pkX As Int32 = 0
    Private m_pkY As Int32 = 0
    Private m_pressure As UInt32
    ''' <summary>
    ''' Point.Empty (0,0) marks "no previous tablet point", so the next packet starts a new stroke
    ''' instead of joining the last one.
    ''' </summary>
    Private m_lastPoint As System.Drawing.Point = System.Drawing.Point.Empty
    Private m_pkTime As UInt32 = 0
    Private m_pkTimeLast As UInt32 = 0
    Private m_pen As System.Drawing.Pen
    ''' <summary>
    ''' Re-entrancy guard, because the packet handler calls DoEvents, which can deliver further
    ''' packets before it returns.
    ''' </summary>
    Private m_inPacketHandler As Boolean = False


    Private mExpKeysMask As UInt32 = 0
    Private mTabletIndexDefault As UInt32 = 0

    ''' <summary>
    ''' Any exception while probing the Wintab driver is treated as "not available" rather than
    ''' passed on.
    ''' </summary>
    Public Function IsWintabAvailable() As Boolean
        Try
            If CWintabInfo.IsWintabAvailable() Then
                Return (True)
            End If
            Return (False)
        Catch ex As Exception
            Return (False)
        End Try
    End Function
    ''' <summary>
    ''' True opens a tablet context and hooks the packet handler; False closes it and drops the data
    ''' object. Repeated calls with the same flag do nothing.
    ''' </summary>
    Public Sub TabletControl(ByVal flags As Boolean)
        Dim result As Boolean = False
        If flags = True Then

            ' The pen colour is read once here, so a colour picked later is not used for tablet
            ' strokes until the tablet is closed and reopened.
            If (Not wtOpen) Then
                m_pen = New System.Drawing.Pen(frmForm1.Panel_LineColor.Style.BackColor1.Color)
                m_lastPoint = System.Drawing.Point.Empty
                m_logContext = OpenQueryDigitizerContext()
                If (m_logContext IsNot Nothing) Then
                    m_wtData = New CWintabData(m_logContext)
                    m_wtData.SetWTPacketEventHandler(AddressOf MyWTPacketEventHandler)
                    wtOpen = True
                End If
            End If
        Else
            If (wtOpen) Then
                ' Closing the context stops packet delivery before the references are cleared.
                m_logContext.Close()
                m_logContext = Nothing
                m_wtData = Nothing
                wtOpen = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds a message-based digitizing context that covers the whole tablet, with the Y axis
    ''' flipped, and opens it. It returns Nothing if opening fails or if any step throws (the error
    ''' is shown in a message box).
    ''' </summary>
    Private Function OpenQueryDigitizerContext() As CWintabContext
        Dim result As Boolean = False
        Dim logContext As CWintabContext = Nothing
        Try
            '
            ' Get a digitizing context from the Wintab default
            '
            logContext = CWintabInfo.GetDefaultDigitizingContext(ECTXOptionValues.CXO_MESSAGES) '
            ' CXO_SYSTEM also lets the tablet move the system cursor, so mouse events keep flowing
            ' alongside the packets.
            logContext.Options = logContext.Options Or ECTXOptionValues.CXO_SYSTEM
            '
            ' Check it out
            '
            If (logContext Is Nothing) Then
                MsgBox("OpenQueryDigitizerContext error")
                Return (Nothing)
            End If


            logContext.Name = "telnoNor Viewer EasyUI"
            ' Expresskeys from the tablet
            ' Obtain mExpKeysMask
            mExpKeysMask = CWintabExtensions.GetWTExtensionMask(EWTXExtensionTag.WTX_EXPKEYS2)
            ' Adding the express-key mask to PktData asks the driver to send WT_PACKETEXT messages
            ' for those keys along with the normal pen packets.
            If (mExpKeysMask > 0) Then
                '
                ' Request the use of packet data from the WTX_EXPKEYS2 extension
                ' The use of such information can be configured using a Control Panel such as PenOptions from Wacom, for example.
                '
                Dim pkData As UInt32 = logContext.PktData
                pkData += mExpKeysMask
                logContext.PktData = pkData
            End If
            '  ' ***************************************************************************
            Dim cTabletDevices As UInt32 = 0
            ' For each control on the default tablet, every function is overridden, named "EK: "
            ' plus the control index, and its location, min and max are set to zero.
            If (mExpKeysMask > 0) Then
                CWintabExtensions.ControlPropertyGet(logContext.hCtx, EWTXExtensionTag.WTX_EXPKEYS2, mTabletIndexDefault, 0, 0, EWTExtensionTabletProperty.TABLET_PROPERTY_CONTROLCOUNT, cTabletDevices)
                Dim cExpKeys As UInt32 = 0
                Dim start_pos As UInt32
                If cTabletDevices > 0 Then
                ' The count is checked first because cTabletDevices is unsigned; with 0, the
                ' expression 0 - 1UI would overflow.
                For start_pos = 0 To cTabletDevices - 1UI
                    CWintabExtensions.ControlPropertyGet(logContext.hCtx, EWTXExtensionTag.WTX_EXPKEYS2, mTabletIndexDefault, start_pos, 0, EWTExtensionTabletProperty.TABLET_PROPERTY_FUNCCOUNT, cExpKeys)
                    Dim cMasks As UInt32 = 0
                    Dim bKeysAssigned As Boolean = False
                    Dim ExpKeyDef As WTPKT = CType(1, WTPKT)
                    Dim name_str As String
                    name_str = Convert.ToString(start_pos)
                    Dim ExpKeyCu As String = "EK: " & name_str
                    Dim biViewValue As UInt32 = 0
                    Dim biTest1Value As UInt32 = 0
                    Dim biTest2Value As UInt32 = 0
                    Dim kIndex As UInt32
                    If cExpKeys > 0 Then
                    For kIndex = 0 To cExpKeys - 1UI
                        CWintabExtensions.ControlPropertyGet(logContext.hCtx, EWTXExtensionTag.WTX_EXPKEYS2, mTabletIndexDefault, start_pos, kIndex, EWTExtensionTabletProperty.TABLET_PROPERTY_AVAILABLE, cMasks)
                        bKeysAssigned = cMasks > 0

                        ' The override value is the constant 1 for every key, so the application
                        ' receives the key events instead of the driver's own assignment.
                        CWintabExtensions.ControlPropertySet(logContext.hCtx, EWTXExtensionTag.WTX_EXPKEYS2, mTabletIndexDefault, start_pos, kIndex, EWTExtensionTabletProperty.TABLET_PROPERTY_OVERRIDE, CUInt(ExpKeyDef))
                        CWintabExtensions.ControlPropertySet(logContext.hCtx, EWTXExtensionTag.WTX_EXPKEYS2, mTabletIndexDefault, start_pos, kIndex, EWTExtensionTabletProperty.TABLET_PROPERTY_OVERRIDE_NAME, ExpKeyCu)

                        CWintabExtensions.ControlPropertySet(logContext.hCtx, EWTXExtensionTag.WTX_EXPKEYS2, mTabletIndexDefault, start_pos, kIndex, EWTExtensionTabletProperty.TABLET_PROPERTY_LOCATION, biViewValue)
                        CWintabExtensions.ControlPropertySet(logContext.hCtx, EWTXExtensionTag.WTX_EXPKEYS2, mTabletIndexDefault, start_pos, kIndex, EWTExtensionTabletProperty.TABLET_PROPERTY_MIN, biTest1Value)
                        CWintabExtensions.ControlPropertySet(logContext.hCtx, EWTXExtensionTag.WTX_EXPKEYS2, mTabletIndexDefault, start_pos, kIndex, EWTExtensionTabletProperty.TABLET_PROPERTY_MAX, biTest2Value)
                    Next
                    End If
                Next
                End If
            Else
                MsgBox("WTX_EXPKEYS2 mask not found!")
            End If


            ' ***************************************************************************

            Dim saveInX As WintabAxis
            Dim saveInY As WintabAxis

            ' The input extent is set to each axis's maximum, so raw pkX and pkY run from 0 to
            ' axMax; the packet handler divides by these InExt values to scale into the picture
            ' box.
            saveInX = CWintabInfo.GetTabletAxis(EAxisDimension.AXIS_X)
            saveInY = CWintabInfo.GetTabletAxis(EAxisDimension.AXIS_Y)

            logContext.InOrgX = 0
            logContext.InOrgY = 0
            logContext.InExtX = saveInX.axMax
            logContext.InExtY = saveInY.axMax

            ' Flip the output Y axis so that the origin is at the top left
            logContext.OutExtY = -logContext.OutExtY

            '
            ' Open the digitizer context
            '
            result = logContext.Open()

        Catch Ex As Exception
            MsgBox("OpenQueryDigitizerContext: ERROR : " & Ex.ToString)
        End Try

        ' The context is returned only if Open succeeded. Otherwise the result is Nothing.
        If (Not result) Then
            Return (Nothing)
        End If
        Return (logContext)
    End Function
    ''' <summary>
    ''' Handles one Wintab message: express-key packets only update LabelX2, while pen packets with
    ''' a nonzero context are mapped to picture box pixels and drawn as a dot or a line segment.
    ''' </summary>
    Public Sub MyWTPacketEventHandler(ByVal sender_I As Object, ByVal eventArgs_I As MessageReceivedEventArgs)
        'Windows Event. Stack up LBUTTONDOWNs and receive WT_PACKET
        'id that identifies what context generated this packet

        Dim i As Integer = 0
        If (m_wtData Is Nothing) Then
            Exit Sub
        End If
        If m_inPacketHandler Then
            Exit Sub
        End If
        m_inPacketHandler = True
        Try
            Dim messageWparam As UInteger
            messageWparam = CType(eventArgs_I.Message.WParam, Integer)

            ' Express-key messages return here, so they never reach the pen drawing path.
            If eventArgs_I.Message.Msg = CInt(EWintabEventMessage.WT_PACKETEXT) Then
                Dim cExpData As WintabPacketExt
                cExpData = m_wtData.GetDataPacketExt(CType(eventArgs_I.Message.LParam, Integer), messageWparam)
                LabelX2.Text = "nTablet=" & cExpData.pkExpKey.nTablet & " nState=" & CUInt(cExpData.pkExpKey.nState)
                Exit Sub
            End If
            Dim nContext As UInt64 = 0
            ' The packet layout differs by process bitness, so the matching structure is read;
            ' only position, pressure, time and context are kept.
            If Environment.Is64BitProcess Then

                Dim pkt As WintabPacket64
                pkt = m_wtData.GetDataPacket64(CType(eventArgs_I.Message.LParam, Integer), messageWparam)
                m_pkX = pkt.pkX
                m_pkY = pkt.pkY
                m_pressure = pkt.pkNormalPressure
                m_pkTime = pkt.pkTime
                nContext = pkt.pkContext
            Else

                Dim pkt As WintabPacket
                pkt = m_wtData.GetDataPacket(CType(eventArgs_I.Message.LParam, Integer), messageWparam)
                m_pkX = pkt.pkX
                m_pkY = pkt.pkY
                m_pressure = pkt.pkNormalPressure
                m_pkTime = pkt.pkTime
                nContext = CType(pkt.pkContext, UInteger)
            End If

            ' A context of zero means no real packet was retrieved, so nothing is drawn.
            If nContext <> 0 Then
                Dim str0 As String = "SCREEN: pkX: " & m_pkX & ", pkY:" & m_pkY & ", pressure: " & m_pressure
                LabelX1.Text = str0
                ' DoEvents lets the labels repaint. It can also dispatch queued packet messages,
                ' which are skipped while this handler is still running.
                System.Windows.Forms.Application.DoEvents()

                Dim nMaxX As Integer
                Dim nMaxY As Integer

                ' Scaling example: with width 800 and InExtX 20000, pkX 10000 gives X 400. With
                ' height 600, a shell height of 100 and InExtY 14000, pkY 7000 gives
                ' 7000*700/14000 - 100 = 250, so the band the shell covers maps above the box.
                nMaxX = PictureBox1.Width
                nMaxY = PictureBox1.Height

                ' The values in pkX and pkY will go from 0 to saveInx.axMax and 0 to saveiny.axMax
                ' Convert pkX and pkY to device coordinates
                ' Convert pkx and pkY to Screen coordinates
                Dim pt As System.Drawing.Point = New System.Drawing.Point(CInt(m_pkX * (PictureBox1.Width / m_logContext.InExtX)), CInt(m_pkY * ((PictureBox1.Height + frmForm1.MetroShell1.Height) / m_logContext.InExtY) - frmForm1.MetroShell1.Height))
                ' On the first packet of a stroke, the last point is set to the current one, so
                ' the first segment has zero length.
                If m_lastPoint = System.Drawing.Point.Empty Then
                    m_lastPoint = pt
                    m_pkTimeLast = m_pkTime
                End If

                ' Width follows pressure: pressure 1000 gives width 5, and pressure 0 gives width
                ' 0, but nothing is drawn then.
                m_pen.Width = CType(m_pressure / 200, Single)
                If m_pressure > 0 Then
                    ' Packets less than 5 time units after the previous one get only a 1x1
                    ' rectangle at the new point; a longer gap draws a segment back to the last
                    ' point.
                    If (m_pkTime - m_pkTimeLast) < 5 Then

                        ' fast
                        gx.DrawRectangle(m_pen, pt.X, pt.Y, 1, 1)
                        ' The same mark goes into bmp so it survives repaints and is included when
                        ' saved.
                        Using bg As Graphics = Graphics.FromImage(bmp)
                            bg.DrawRectangle(m_pen, pt.X, pt.Y, 1, 1)
                        End Using
                        modify_flag = True

                        LabelX3.Text = "DrawRectangle x=" & pt.X & " y=" & pt.Y & " w=" & m_pen.Width

                    Else

                        ' slow
                        gx.DrawLine(m_pen, pt, m_lastPoint)
                        Using bg As Graphics = Graphics.FromImage(bmp)
                            bg.DrawLine(m_pen, pt, m_lastPoint)
                        End Using
                        LabelX3.Text = "DrawLine x=" & pt.X & " y=" & pt.Y & " x2=" & m_lastPoint.X & " y2=" & m_lastPoint.Y & " w=" & m_pen.Width
                        modify_flag = True

                    End If
                End If

                System.Windows.Forms.Application.DoEvents()

                ' The last point is updated even at zero pressure, so the next stroke joins from
                ' where the pen hovered.
                m_lastPoint = pt
                m_pkTimeLast = m_pkTime


            End If

        Catch ex As Exception

        Finally
            m_inPacketHandler = False
        End Try
    End Sub

    ''' <summary>
    ''' Closing the form closes the tablet context and releases the screen graphics; bmp stays owned
    ''' by the picture box.
    ''' </summary>
    Private Sub FormTablet_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed


        If (wtOpen) Then
            m_logContext.Close()
            m_logContext = Nothing
            m_wtData = Nothing
            wtOpen = False

        End If
        If gx IsNot Nothing Then
            gx.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Sets the mouse pen to a solid 4-pixel line, loads the two cursors and records the main
    ''' form's offset from the bounds of the monitor it is on, along with that monitor's size.
    ''' </summary>
    Private Sub FormTablet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        MyPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
        MyPen.Width = 4
        mode = 0

        icon7 = New Cursor(My.Resources.Icon7.Handle)
        icon3 = New Cursor(My.Resources.Icon3.Handle)

        Me.Capture = False

        screen_no = frmForm1.getMonitorPostion()
        l1 = frmForm1.Left - Screen.AllScreens(screen_no).Bounds.Left
        t1 = frmForm1.Top - Screen.AllScreens(screen_no).Bounds.Top
        w1 = Screen.AllScreens(screen_no).Bounds.Width
        h1 = Screen.AllScreens(screen_no).Bounds.Height

    End Sub

    ''' <summary>
    ''' Places the overlay over the active document child: it is shifted 250 pixels right and
    ''' narrowed by 250 when the thumbnail panel is shown, and inset 7 pixels on each side below the
    ''' shell.
    ''' </summary>
    Public Sub setFormInit()
        Dim formChild As FormDocument = frmForm1.ActiveMdiChild


        If frmForm1.g_thumbnail = True Then
            Me.Left = frmForm1.Left + 7 + 250
            Me.Width = formChild.Width - 14 - 250

        Else
            Me.Left = frmForm1.Left + 7
            Me.Width = formChild.Width - 14
        End If

        Me.Top = frmForm1.Top + 6 + frmForm1.MetroShell1.Height
        Me.Height = formChild.Height

        ' The bitmap and screen graphics are made only once, at the picture box's size at that
        ' moment; later calls reposition the form but keep the first bitmap.
        If PictureBox1.Image Is Nothing Then

            bmp = New System.Drawing.Bitmap(PictureBox1.Width, PictureBox1.Height)
            PictureBox1.Image = bmp
            gx = PictureBox1.CreateGraphics()
            gx.SmoothingMode = SmoothingMode.AntiAlias
        End If
        ' How far the drawing area's top lies below the page view's top; the drawing is placed there on the page.
        topmarging = PictureBox1.PointToScreen(Point.Empty).Y - formChild.PdfPageView1.PointToScreen(Point.Empty).Y



    End Sub
    ''' <summary>
    ''' Refresh repaints the box from bmp first; the PNG is written from the image, so only ink
    ''' drawn into bmp is saved.
    ''' </summary>
    Public Sub SaveScreen()

        PictureBox1.Refresh()
        PictureBox1.Image.Save(png_file, System.Drawing.Imaging.ImageFormat.Png)

    End Sub


    Private Sub FormTablet_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

    End Sub

    ''' <summary>
    ''' In text mode, a click draws the parent's text at the click point, using the selected font,
    ''' size and colour, and unchecks the parent's text button. In line mode, it starts a stroke at
    ''' the click point.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown

        If mode = 1 Then
            text_x = e.X
            text_y = e.Y

            Dim drawBrush As Brush
            ' The size comes from the selected combo item's text, so an item whose text is not a
            ' number makes CInt throw.
            Dim Font_Size As String = CType(frmForm1.ComboBoxItem_Paint_FontSize.Items(frmForm1.ComboBoxItem_Paint_FontSize.SelectedIndex), DevComponents.Editors.ComboItem).Text

            Dim f As New Font(CType(frmForm1.ComboBoxItem_Paint_Font.Items(frmForm1.ComboBoxItem_Paint_Font.SelectedIndex), DevComponents.Editors.ComboItem).Text, CInt(Font_Size))
            ' The default text colour is stored as hex digits without the leading "#", which is
            ' added here for the HTML parser.
            drawBrush = New SolidBrush(System.Drawing.ColorTranslator.FromHtml("#" & frmForm1.g_Default_Text_Color))

            ' Draw string to screen.
            gx.DrawString(frmForm1.TextBoxItem_Text.Text, f, drawBrush, text_x, text_y)
            Using bg As Graphics = Graphics.FromImage(bmp)
                bg.DrawString(frmForm1.TextBoxItem_Text.Text, f, drawBrush, text_x, text_y)
            End Using
            f.Dispose()
            drawBrush.Dispose()
            frmForm1.ButtonItem_Paint_Text.Checked = False

            modify_flag = True

            Me.Cursor = System.Windows.Forms.Cursors.Default
            LabelX1.Text = "text x=" & e.X & " y=" & e.Y

        End If

        ' The line colour is read at each mouse-down, so a colour change takes effect from the
        ' next stroke.
        If mode = 0 Then
            point_x = e.X
            point_y = e.Y
            MyPen.Color = frmForm1.Panel_LineColor.Style.BackColor1.Color
            mDown = True
            LabelX1.Text = "down x=" & e.X & " y=" & e.Y
        End If


    End Sub

    ''' <summary>
    ''' While the button is held in line mode, each move joins the previous point to the new one and
    ''' then advances the start point, making a continuous line.
    ''' </summary>
    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove

        If mDown Then
            If mode = 0 Then
                LabelX1.Text = "move x=" & e.X & " y=" & e.Y
                gx.DrawLine(MyPen, point_x, point_y, e.X, e.Y)
                Using bg As Graphics = Graphics.FromImage(bmp)
                    bg.DrawLine(MyPen, point_x, point_y, e.X, e.Y)
                End Using
                point_x = e.X
                point_y = e.Y
                modify_flag = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Releasing the button ends the stroke in any mode; the status label is updated only in line
    ''' mode.
    ''' </summary>
    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp

        If mode = 0 Then
            LabelX1.Text = "Up x=" & e.X & " y=" & e.Y
        End If

        mDown = False

    End Sub


End Class
