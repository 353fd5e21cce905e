' Shows a FormDocument's PDF full screen on a chosen monitor and keeps both viewers on the same
' page and zoom. Escape or the close button leaves full screen, and when Form1 is the syncing
' admin it first broadcasts a normal-screen notice; arrow, page and Enter keys turn pages. On
' touch devices WndProc takes over gesture messages: GID_BEGIN records an anchor, GID_END turns a
' horizontal flick into Form1's page buttons in Zoom mode, GID_ZOOM rescales by finger distance,
' and GID_PAN scrolls the viewer in Select mode. The fields e_x, e_y, _dwArguments and org_zoom
' carry state between gesture messages.
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDF4NET.PDFFile
Imports O2S.Components.PDF4NET
Imports System.Math
Imports System.Security.Permissions
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Runtime.InteropServices

Public Class FormFull
    ''' <summary>
    ''' Owning main form; it supplies the admin, sync, work-mode and touch flags and the broadcast
    ''' and page-button methods used here.
    ''' </summary>
    Public frmForm1 As Form1
    Public Screen_No As Integer
    ''' <summary>
    ''' Document window mirrored by this view: page turns and pinch zoom are copied to its viewer.
    ''' It must be set before keys or gestures arrive.
    ''' </summary>
    Public newForm As FormDocument

    ''' <summary>
    ''' Fixed offsets subtracted from client points so gesture positions are page-relative; the
    ''' anchor and the current point get the same offset, so deltas are unaffected.
    ''' </summary>
    Private page_left As Integer = 0
    Private page_top As Integer = 8
    Private mouse_down_x As Integer
    Private mouse_down_y As Integer
    Public pointerimg As PictureBox = Nothing

    Private Declare Function GetScrollPos Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal nBar As Integer) As Integer
    Private Declare Function SetScrollPos Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal nBar As Integer, ByVal nPos As Integer, ByVal bRedraw As Boolean) As Integer
    Private Const SBS_HORZ As Integer = 0
    Private Const SBS_VERT As Integer = 1
    Private Declare Function PostMessageA Lib "user32.dll" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Boolean
    Private Const WM_VSCROLL As Integer = &H115
    Private Const WM_HSCROLL As Integer = &H114
    ''' <summary>
    ''' Low word of the wParam posted with WM_VSCROLL or WM_HSCROLL; GID_PAN builds that wParam as 4
    ''' plus the position times &amp;H10000.
    ''' </summary>
    Private Const SB_THUMBPOSITION = 4

    ''' <summary>
    ''' Gesture anchor in page coordinates, set at GID_BEGIN and moved after each pan or zoom step
    ''' so the next message measures only the new movement.
    ''' </summary>
    Private e_x As Integer
    Private e_y As Integer
    Private e_width As Integer
    Private e_height As Integer
    Private old_x As Integer
    ''' <summary>
    ''' Finger distance from the previous GID_ZOOM message; it is the denominator of the next zoom
    ''' ratio.
    ''' </summary>
    Private _dwArguments As Integer
    Private e_x2 As Integer
    Private e_y2 As Integer
    Private e_g As System.Drawing.Graphics
    Private e_line As System.Collections.ArrayList
    ''' <summary>
    ''' Running zoom target carried across GID_ZOOM steps, starting from the viewer's zoom at
    ''' GF_BEGIN.
    ''' </summary>
    Private org_zoom As Double

    Private Sub FormFull_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Me.PdfPageView1.Document = Nothing
        newForm = Nothing
    End Sub

    ''' <summary>
    ''' The form and the viewer both handle keys because focus may sit on either, and this handler
    ''' and PdfPageView1_KeyDown act the same.
    ''' </summary>
    Private Sub FormFull_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' Only the admin with sync on tells the other viewers to leave full screen, and it
            ' does so before this form closes.
            If (frmForm1.viewer_admin And frmForm1.ButtonItem_Sync.Checked) Then
                frmForm1.sendBroadcastMessage("control-normalscreen", Nothing)
            End If
            Me.Close()
        End If
        ' Page Down, Right and Enter go forward, and Page Up and Left go back; each turn then
        ' copies this view's page number to newForm so both views show the same page.
        If e.KeyCode = Keys.Next Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.Enter Then
            PdfPageView1.GoToNextPage()
            newForm.PdfPageView1.PageNumber = PdfPageView1.PageNumber
        End If
        If e.KeyCode = Keys.Prior Or e.KeyCode = Keys.Left Then
            PdfPageView1.GoToPrevPage()
            newForm.PdfPageView1.PageNumber = PdfPageView1.PageNumber
        End If
    End Sub

    ''' <summary>
    ''' Keeps the viewer filling the client area, including after Shown switches the form to
    ''' full-screen bounds.
    ''' </summary>
    Private Sub FormFull_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        PdfPageView1.Width = Me.ClientSize.Width
        PdfPageView1.Height = Me.ClientSize.Height
    End Sub

    Private Sub PdfPageView1_KeyDown(sender As Object, e As KeyEventArgs) Handles PdfPageView1.KeyDown
        If e.KeyCode = Keys.Escape Then
            If (frmForm1.viewer_admin And frmForm1.ButtonItem_Sync.Checked) Then
                frmForm1.sendBroadcastMessage("control-normalscreen", Nothing)
            End If
            Me.Close()
        End If
        If e.KeyCode = Keys.Next Or e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Right Then
            PdfPageView1.GoToNextPage()
            newForm.PdfPageView1.PageNumber = PdfPageView1.PageNumber
        End If
        If e.KeyCode = Keys.Prior Or e.KeyCode = Keys.Left Then
            PdfPageView1.GoToPrevPage()
            newForm.PdfPageView1.PageNumber = PdfPageView1.PageNumber
        End If
    End Sub

    ''' <summary>
    ''' Starts on the active document's page when Form1 has an active MDI child; otherwise the
    ''' viewer keeps its own page.
    ''' </summary>
    Private Sub FormFull_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim frmDoc As FormDocument = frmForm1.ActiveMdiChild

        If Not (frmDoc Is Nothing) Then
            PdfPageView1.PageNumber = frmDoc.PdfPageView1.PageNumber
        End If
        PdfPageView1.RenderingProgressDisplay = O2S.Components.PDFView4NET.PDFRenderingProgressDisplayMode.None

        Me.Bounds = Screen.AllScreens(Screen_No).Bounds
        Me.Left = Screen.AllScreens(Screen_No).Bounds.Left
        Me.Top = Screen.AllScreens(Screen_No).Bounds.Top
        Me.Width = Screen.AllScreens(Screen_No).Bounds.Width
        Me.Height = Screen.AllScreens(Screen_No).Bounds.Height

        ' The on-screen close button is kept only on touch devices; Escape still closes on any
        ' device.
        If (frmForm1.g_touchdivice = False) Then
            ButtonX1.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Does nothing when no pointer is shown. With call_message True it stops after the local
    ''' removal and broadcasts nothing; otherwise the syncing admin sends control-pointer-reset to
    ''' the others.
    ''' </summary>
    Public Sub resetPointer(ByVal call_message As Boolean)
        If Not (pointerimg Is Nothing) Then
            Me.PdfPageView1.Controls.Remove(pointerimg)
            pointerimg.Dispose()
            pointerimg = Nothing

            If (call_message) Then
                Exit Sub
            End If

            Dim pointer_admin = (frmForm1.viewer_admin And frmForm1.ButtonItem_Sync.Checked)
            If (pointer_admin = True) Then
                ' The payload is the file name and the page joined by a comma, for example
                ' report.pdf,3.
                Dim msg As String = ""
                msg = msg + newForm.PdfFileName
                msg = msg + ","
                msg = msg & Me.PdfPageView1.PageNumber
                frmForm1.sendBroadcastMessage("control-pointer-reset", msg)
                frmForm1.LabelItem_Status.Text = "ポインターリセットの送信が完了しました。"
            End If
        End If
    End Sub

    Private Sub ButtonX1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonX1.Click
        If (frmForm1.viewer_admin And frmForm1.ButtonItem_Sync.Checked) Then
            frmForm1.sendBroadcastMessage("control-normalscreen", Nothing)
        End If
        Me.Close()
    End Sub

    Public Sub New()
        ' The locale is set before InitializeComponent, so it is in place when the controls are
        ' built.
        Common.setLocale()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Split a packed lParam into its low 16 bits and the bits above them; the arithmetic shift
    ''' keeps a set top bit negative.
    ''' </summary>
    Private Function GET_X_LPARAM(lparam As Integer) As Integer
        Return lparam And &HFFFF
    End Function

    Private Function GET_Y_LPARAM(lparam As Integer) As Integer
        Return lparam >> 16
    End Function

    ''' <summary>
    ''' On non-touch devices every message goes straight to the base form. Each branch below either
    ''' passes the message on or swallows it, and that decides whether default window behaviour
    ''' still runs.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If (frmForm1.g_touchdivice = False) Then
            MyBase.WndProc(m)
            Exit Sub
        End If
        Dim wParam As IntPtr = m.WParam
        Dim lParam As IntPtr = m.LParam
        Dim pointer_admin = (frmForm1.viewer_admin And frmForm1.ButtonItem_Sync.Checked)

        System.Diagnostics.Trace.WriteLine("Msg: " & m.Msg)

        If m.Msg = Common.WM_TOUCH Then
            ' The low word of wParam holds the number of contact points; GetTouchInputInfo fills
            ' the array sized from it.
            Dim numInputs As Integer = Common.LoWord(wParam)
            System.Diagnostics.Trace.WriteLine("WM_TOUCH " & numInputs)
            Dim inputs As Common.TOUCHINPUT() = New Common.TOUCHINPUT(numInputs) {}
            Dim i As Integer = 0
            Dim cbSize As Integer = Marshal.SizeOf(GetType(Common.TOUCHINPUT))
            If Common.GetTouchInputInfo(lParam, wParam, inputs, cbSize) Then
                For i = 0 To numInputs - 1 Step 1
                    If inputs(i).dwFlags = &H2 Then
                        System.Diagnostics.Trace.WriteLine(" DOWN " & _
                        inputs(i).dwID & " pos=" & inputs(i).x & ":" & inputs(i).y)
                    End If
                    If inputs(i).dwFlags = &H4 Then
                        System.Diagnostics.Trace.WriteLine(" UP " & _
                        inputs(i).dwID & " pos=" & inputs(i).x & ":" & inputs(i).y)
                    End If
                    If inputs(i).dwFlags = &H1 Then
                        System.Diagnostics.Trace.WriteLine(" MOVE " & _
                        inputs(i).dwID & " pos=" & inputs(i).x & ":" & inputs(i).y)
                    End If

                Next
                ' The touch handle is closed only when the read succeeded, and the message reaches
                ' the base handler either way.
                Common.CloseTouchInputHandle(lParam)
            End If
            MyBase.WndProc(m)
            Exit Sub
        End If

        ' Answered here without the base handler: the result is &H10000 when both lParam halves
        ' are under 10, and 0 otherwise.
        If m.Msg = &H2CC Then
            Dim vkey As Integer = GET_X_LPARAM(m.LParam)
            Dim vkey2 As Integer = GET_Y_LPARAM(m.LParam)
            If (vkey < 10) And (vkey2 < 10) Then
                m.Result = &H10000
            Else
                m.Result = 0
            End If
            Exit Sub
        End If

        ' When Windows asks, sets the wanted and blocked gesture flags on this window and returns
        ' without calling the base handler.
        If m.Msg = Common.WM_GESTURENOTIFY Then
            Dim gc As New Common.GESTURECONFIG()
            gc.dwID = 4
            gc.dwWant = 7
            gc.dwBlock = 24
            Common.SetGestureConfig(Me.Handle, 0, 1, gc, Marshal.SizeOf(GetType(Common.GESTURECONFIG)))
            System.Diagnostics.Trace.WriteLine("WM_GESTURENOTIFY")
            Exit Sub
        End If

        If m.Msg = Common.WM_GESTURE Then
            Dim gd As New Common.GESTUREINFO()
            gd.cbSize = CType(Runtime.InteropServices.Marshal.SizeOf(gd), System.UInt32)
            Common.GetGestureInfo(lParam, gd)
            Dim completed As Boolean = False
            If gd.dwID = Common.GID_BEGIN Then
                frmForm1.msg_mousedown = True
                Dim pnt As Point = Me.PointToClient(New Point(CType(gd.ptsLocation.x, Int32), CType(gd.ptsLocation.y, Int32)))
                System.Diagnostics.Trace.WriteLine("GID_BEGIN pos=" & pnt.X & ":" & pnt.Y)
                ' Anchors are recorded only for gestures on the viewer itself and only in Zoom or
                ' Select mode; both modes store the same page-relative point.
                If gd.hwndTarget = Me.PdfPageView1.Handle Then
                    If frmForm1.g_workmode = O2S.Components.PDFView4NET.UserInteractiveWorkMode.Zoom Then
                        Dim r As Rectangle = New Rectangle
                        r.X = pnt.X - page_left
                        r.Y = pnt.Y - page_top
                        e_x = r.X
                        e_y = r.Y
                    End If
                    If frmForm1.g_workmode = O2S.Components.PDFView4NET.UserInteractiveWorkMode.Select Then
                        Dim r As Rectangle = New Rectangle
                        r.X = pnt.X - page_left
                        r.Y = pnt.Y - page_top
                        e_x = r.X
                        e_y = r.Y
                    End If

                End If
            End If
            If gd.dwID = Common.GID_END Then
                frmForm1.msg_mousedown = False
                Dim pnt As Point = Me.PointToClient(New Point(CType(gd.ptsLocation.x, Int32), CType(gd.ptsLocation.y, Int32)))
                System.Diagnostics.Trace.WriteLine("GID_END pos=" & pnt.X & ":" & pnt.Y)
                If gd.hwndTarget = Me.PdfPageView1.Handle Then
                    If frmForm1.g_workmode = O2S.Components.PDFView4NET.UserInteractiveWorkMode.Zoom Then
                        Dim r As Rectangle = New Rectangle
                        r.X = e_x
                        r.Y = e_y
                        ' Net horizontal travel since GID_BEGIN decides a flick. For example, a
                        ' begin at x 500 and an end at x 400 give -100, which runs Form1's right
                        ' button; an end at 600 gives 100 and runs the left button; travel within
                        ' 60 either way turns no page.
                        r.Width = pnt.X - page_left - e_x
                        r.Height = pnt.Y - page_top - e_y
                        System.Diagnostics.Trace.WriteLine("GID_PAN flick=" & r.Width)
                        If r.Width < -60 Then
                            frmForm1.ButtonItem_Right_Click(frmForm1.ButtonItem_Right, Nothing)
                            ' After Form1's button handler runs, this view takes the page now
                            ' shown by newForm.
                            Me.PdfPageView1.PageNumber = newForm.PdfPageView1.PageNumber
                        End If
                        If r.Width > 60 Then
                            frmForm1.ButtonItem_Left_Click(frmForm1.ButtonItem_Left, Nothing)
                            Me.PdfPageView1.PageNumber = newForm.PdfPageView1.PageNumber
                        End If
                        completed = True
                    End If
                End If
            End If
            '
            ' ZOOM
            '
            If gd.dwID = Common.GID_ZOOM Then
                Dim pnt As Point = Me.PointToClient(New Point(CType(gd.ptsLocation.x, Int32), CType(gd.ptsLocation.y, Int32)))
                ' GF_BEGIN only records the anchor, the starting finger distance and the current
                ' zoom; later steps scale from these.
                If gd.dwFlags = Common.GF_BEGIN Then
                    e_x = pnt.X
                    e_y = pnt.Y
                    _dwArguments = gd.ullArguments
                    org_zoom = Me.PdfPageView1.Zoom
                    System.Diagnostics.Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " GID_ZOOM GF_BEGIN pos=" & pnt.X & ":" & pnt.Y & " zoom=" & org_zoom)
                Else
                    Dim t As Double
                    ' Ratio of the latest finger distance to the previous one, applied to the zoom
                    ' reached at the previous step. E.g. 220 / 200 = 1.1 with a start zoom of 100 gives 110.
                    t = gd.ullArguments / _dwArguments
                    System.Diagnostics.Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " GID_ZOOM pos=" & pnt.X & ":" & pnt.Y & "///" & t & " zoom=" & Me.PdfPageView1.Zoom)
                    ' A zoom at or below 30 is not applied, but org_zoom is still updated. For
                    ' example, from 40 a ratio of 0.7 gives 28, which is skipped; a ratio of 1.2
                    ' then gives 33.6, which is applied.
                    If (org_zoom * t > 30) Then
                        Me.PdfPageView1.Zoom = org_zoom * t
                        ' Mirrors the new zoom to newForm, and DoEvents lets pending messages such
                        ' as repaints run between gesture steps.
                        newForm.PdfPageView1.Zoom = PdfPageView1.Zoom
                        System.Windows.Forms.Application.DoEvents()
                        System.Diagnostics.Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " GID_ZOOM after zoom=" & Me.PdfPageView1.Zoom)
                    End If
                    e_x = pnt.X
                    e_y = pnt.Y
                    org_zoom = org_zoom * t
                    _dwArguments = gd.ullArguments
                End If
            End If
            '
            ' PAN
            '
            If gd.dwID = Common.GID_PAN Then
                Dim pnt As Point = Me.PointToClient(New Point(CType(gd.ptsLocation.x, Int32), CType(gd.ptsLocation.y, Int32)))
                Cursor.Position = New Point(CType(gd.ptsLocation.x, Int32), CType(gd.ptsLocation.y, Int32) + 70)
                System.Diagnostics.Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " GID_PAN pos=" & pnt.X & ":" & pnt.Y & " flags=" & gd.dwFlags)
                If gd.hwndTarget = Me.PdfPageView1.Handle Then
                    If frmForm1.g_workmode = O2S.Components.PDFView4NET.UserInteractiveWorkMode.Select Then
                        Dim r As Rectangle = New Rectangle
                        r.X = e_x
                        r.Y = e_y
                        ' Movement since the last pan step, in the same page-relative coordinates
                        ' as the anchor.
                        r.Width = pnt.X - page_left - e_x
                        r.Height = pnt.Y - page_top - e_y
                        If Not (r.Height = 0) Then
                            Dim y, y3 As Integer
                            System.Diagnostics.Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " GID_PAN scrolls diff_y=" & r.Height)
                            ' Content follows the finger, so the scroll position moves against it.
                            ' For example, position 300 with a 20-pixel drag down gives 280.
                            y = GetScrollPos(Me.PdfPageView1.Handle, SBS_VERT) - r.Height
                            System.Diagnostics.Trace.WriteLine("GID_PAN scrolls after_y=" & y)
                            If SetScrollPos(Me.PdfPageView1.Handle, SBS_VERT, y, True) <> -1 Then
                                ' SetScrollPos only moves the bar, so the viewer is also sent
                                ' WM_VSCROLL with the thumb-position code in the low word and the
                                ' new position in the high word to scroll its content.
                                y3 = 4 + &H10000 * y
                                PostMessageA(Me.PdfPageView1.Handle, WM_VSCROLL, y3, 0)
                            End If
                        End If
                        If Not (r.Width = 0) Then
                            Dim x, x3 As Integer
                            System.Diagnostics.Trace.WriteLine("GID_PAN scrolls diff_x=" & r.Width)
                            x = GetScrollPos(Me.PdfPageView1.Handle, SBS_HORZ) - r.Width
                            System.Diagnostics.Trace.WriteLine("GID_PAN scrolls after_x=" & x)
                            If SetScrollPos(Me.PdfPageView1.Handle, SBS_HORZ, x, True) <> -1 Then
                                x3 = 4 + &H10000 * x
                                PostMessageA(Me.PdfPageView1.Handle, WM_HSCROLL, x3, 0)
                            End If
                        End If

                        ' The anchor moves to the current point, so each pan message scrolls only
                        ' by its own increment.
                        e_x = pnt.X - page_left
                        e_y = pnt.Y - page_top
                    End If
                End If
                ' Pan is the only gesture that closes the gesture handle here and reports the
                ' message as handled with result 1.
                Common.CloseGestureInfoHandle(lParam)
                MyBase.WndProc(m)
                m.Result = New System.IntPtr(1)
                Exit Sub
            End If
            '
            ' ROTATE
            '
            If gd.dwID = Common.GID_ROTATE Then
                ' Rotate, two-finger tap and press-and-tap gestures are only logged before they
                ' fall through to the default handling below.
                System.Diagnostics.Trace.WriteLine("GID_ROTATE ")
            End If
            '
            ' TWOFINGERTAP
            '
            If gd.dwID = Common.GID_TWOFINGERTAP Then
                System.Diagnostics.Trace.WriteLine("GID_TWOFINGERTAP ")
            End If
            '
            ' PRESSANDTAP
            '
            If gd.dwID = Common.GID_PRESSANDTAP Then
                System.Diagnostics.Trace.WriteLine("GID_PRESSANDTAP ")
            End If
            MyBase.WndProc(m)
        Else
            MyBase.WndProc(m)
            Exit Sub
        End If
    End Sub

End Class
