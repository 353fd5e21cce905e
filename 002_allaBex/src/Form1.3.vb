Option Explicit On

Imports System.Net
Imports System.IO
Imports System.Runtime.InteropServices
Imports O2S.Components.PDFView4NET
Imports O2S.Components.PDFRender4NET
Imports O2S.Components.PDF4NET
Imports O2S.Components.PDF4NET.PDFFile
Imports O2S.Components.PDF4NET.PDFPrinting
Imports DevComponents.DotNetBar
Imports UPNPLib
Imports System.Security.Cryptography
Imports System.Collections.Specialized
Imports System.Drawing.Drawing2D

Imports System.Drawing.Printing

Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

    ''' <summary>
    ''' Runs the whole start-up of the main window on the UI thread, in a fixed order: the
    ''' single-instance check, DPI-dependent resources, touch detection, edition and OEM branding,
    ''' per-user registry settings (seeded from settings.sav when absent), the command-line cfg or
    ''' txt file, UPnP discovery, server auto-configuration, and finally UI shaped by the resulting
    ''' viewer type. Later blocks read globals set by earlier ones, so reordering them changes
    ''' behaviour. Three early Return statements (mutex, discovery cancelled with no server, empty
    ''' eKit path) leave the rest of the setup undone.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim host() As IPAddress
        Dim param() As String
        Dim s As String
        Dim cfg As String
        Dim weight As Single
        Dim gra As System.Drawing.Graphics
        Dim dpix As Single
        Dim iw As Integer
        Dim iLen As Integer
        Dim room_count As Integer
        ' Win32 style bits that are cleared from the MDI client below: the plain border in the
        ' normal style, and the sunken client edge in the extended style.
        Dim WS_BORDER As Integer = &H800000
        Dim WS_EX_CLIENTEDGE As Integer = &H200

        'mutex
        Try
            ' The "Global\" prefix puts the mutex in the machine-wide namespace, so a copy started
            ' in any session sees it. It is kept in a field so it is not collected while the form
            ' lives.
            mutexObject = New System.Threading.Mutex(False, "Global\telnoNorViewer")
        Catch ex As ApplicationException
            ' oTitle has not been loaded from resources yet at this point, so these two messages
            ' use whatever value the field already holds.
            MessageBox.Show(My.Resources.MSG_MUTEX_ERROR, oTitle)
            Application.Exit()
            Return
        End Try
        ' With a zero timeout WaitOne returns at once. False means another process owns the mutex,
        ' so this copy shows the message and quits instead of running twice; True means this UI
        ' thread now owns it.
        If mutexObject.WaitOne(0, False) = False Then

            MessageBox.Show(My.Resources.MSG_MUTEX_ERROR, oTitle)
            Application.Exit()
            Return
        End If

        'help
        HelpProvider1.HelpNamespace = AppDomain.CurrentDomain.BaseDirectory & "allaBex.chm"

        ' change cursor to hourglass type
        LabelItem_Status.Text = ""
        ' The wait cursor covers the slow steps below (DNS lookups, the splash pause, UPnP search
        ' and HTTP autoconfig). It is set back to the default at the end of this method and on the
        ' discovery-cancelled path.
        Me.Cursor = Cursors.WaitCursor

        ' The recent-files menu stays hidden and minutes disabled until later code enables them;
        ' the recent list is still filled from the registry below.
        ButtonItem_Recent.Visible = False
        ButtonItem_Minutes.Enabled = False

        ButtonX_TabList.Visible = False

        ' Called with False while no document tab exists yet, so the document toolbar starts
        ' inactive.
        Toolbar_Items(False)

        ' g_Locale is compared with "en" near the end to decide whether a second, English-named
        ' font list is also built.
        g_Locale = Common.getLocale()

        ' The form first covers the whole primary screen, taskbar included. The working-area clamp
        ' below runs only when per-user settings exist, and the second-monitor branch may resize
        ' and move it again.
        Me.Left = 0
        Me.Top = 0
        Me.Width = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        Me.Height = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height

        ' Only the first MdiClient is restyled; Exit For stops the scan once it is found.
        For Each ctrl As Control In Me.Controls
            If TypeOf ctrl Is MdiClient Then
                iw = Common.GetWindowLong(ctrl.Handle, GWL_STYLE)
                iLen = Common.GetWindowLong(ctrl.Handle, GWL_EXSTYLE)
                ' Each style is read, the one bit cleared with And Not, then written back; for
                ' example a style of &H50800000 becomes &H50000000, with every other bit left as
                ' it was.
                iw = iw And Not WS_BORDER
                iLen = iLen And Not WS_EX_CLIENTEDGE

                Common.SetWindowLong(ctrl.Handle, GWL_STYLE, iw)
                Common.SetWindowLong(ctrl.Handle, GWL_EXSTYLE, iLen)
                ' Called after both writes because Windows keeps drawing the old frame until the
                ' window is told its frame changed; without this call the removed border would
                ' stay visible.
                Common.SetWindowPos(ctrl.Handle, 0, 0, 0, 0, 0, &H237)
                Exit For
            End If
        Next

        ' The Graphics object is used only to read DpiX. The ratio to 96 gives 1.0 at 96 dpi, 1.25
        ' at 120 dpi and 1.5 at 144 dpi.
        gra = Me.CreateGraphics
        dpix = gra.DpiX
        dpiSaclae = dpix / 96
        ' Only an exact ratio of 1.5 switches to the larger "_15" images, bigger fonts and item
        ' heights raised by 6 pixels. Any other scale, such as 1.25, keeps the designer defaults,
        ' and the same exact test picks the splash image and the icon weight further down.
        If dpiSaclae = 1.5 Then
            MetroShell1.TabStripFont = New Font(MetroShell1.TabStripFont.FontFamily, 18)
            MetroShell1.Height = MetroShell1.Height + 6
            ButtonItem_Menu.PopupFont = New Font(ButtonItem_Menu.PopupFont.FontFamily, 18)
            ButtonItem_Menu.Image = My.Resources.w_left_round_26_15
            ButtonItem_Menu.ImageFixedSize = New Size(39, 39)
            ButtonItem_Sync.Image = My.Resources.sinchronize_26_15
            ButtonItem_Left.Image = My.Resources.left_circular_26_15
            ButtonItem_Right.Image = My.Resources.right_circular_26_15
            ButtonItem_WindowControl.Image = My.Resources.mini_26_15
            ButtonItem_WindowClose.Image = My.Resources.cancel_26_15
            ButtonItem_Menu.Image = My.Resources.w_left_round_26_15
            ButtonItem_QuickSave.Image = My.Resources.save_26_15
            ButtonItem_QuickSave.DisabledImage = My.Resources.save_off_15
            ButtonItem_Save.Image = My.Resources.menu_save_15
            ButtonItem_New.Image = My.Resources.menu_new_15
            ButtonItem_Open.Image = My.Resources.menu_open_15
            ButtonItem_Close.Image = My.Resources.menu_close_15
            ButtonItem_ReloadDoc.Image = My.Resources.menu_change_15
            ButtonItem_RefDoc.Image = My.Resources.menu_related_15
            ButtonItem_OnlySync.Image = My.Resources.menu_synconly_15
            ButtonItem_QuizReport.Image = My.Resources.menu_responce_15
            ButtonItem_Print.Image = My.Resources.menu_print_15
            ButtonItem_Preview.Image = My.Resources.menu_preview_15
            ButtonItem_Help.Image = My.Resources.menu_help_15
            ButtonItem_Recent.Image = My.Resources.menu_latefile_15
            ButtonItem_Option.Image = My.Resources.menu_option_15
            ButtonItem_Exit.Image = My.Resources.menu_logout_15
            ButtonItem_EditHand.Image = My.Resources.cursor_26_15
            ButtonItem_EditHand2.Image = My.Resources.cursor_26_15
            ButtonItem_Hand.Image = My.Resources.whole_hand_26_15
            ButtonItem_Hand2.Image = My.Resources.whole_hand_26_15
            ButtonItem_SelectText.Image = My.Resources.textselect_15
            ButtonItem_Pen.Image = My.Resources.pencil_26_15
            ButtonItem_Text.Image = My.Resources.comments_26_26
            ButtonItem_Freetext.Image = My.Resources.text_26_15
            ButtonItem_Paint.Image = My.Resources.picture_26_15
            ButtonItem_Delete.Image = My.Resources.erase_26_15
            ButtonItem_Pointer.Image = My.Resources.Pointer_26_15
            ButtonItem_Brush.Image = My.Resources.chisel_tip_marker_26_15
            ButtonItem_PaintTool.Image = My.Resources.paint_palette_26_15
            ButtonItem_Stamp.Image = My.Resources.stamp_26_15
            ButtonItem_AllDelete.Image = My.Resources.delete_26_15

            ButtonItem_Paint_Close.Image = My.Resources.close_paint_26_15
            ButtonItem_Paint_Pen.Image = My.Resources.mouse_26_15
            ButtonItem_Paint_TabPen.Image = My.Resources.pentab_26_15
            ButtonItem_Paint_Text.Image = My.Resources.text_paint_26_15

            ButtonItem_FullScreen.Image = My.Resources.fullscreen_15
            ButtonItem_Layout2.Image = My.Resources.page2_26_15
            ButtonItem_Layout1.Image = My.Resources.pagewidth_26_15
            ButtonItem_PageLayout.Image = My.Resources.pageheight_26_15

            ButtonItem_NewWhitePage.Image = My.Resources.pagenew_26_15
            ButtonItem_NewSharePage.Image = My.Resources.pageshare_26_15

            ButtonItem_Bookmark.Image = My.Resources.bookmark_26_15

            ButtonItem_QuizeWiz.Image = My.Resources.responce_26_15
            ButtonItem_QuizeWiz2.Image = My.Resources.vote_26_15
            ButtonItem_QuizeGraph.Image = My.Resources.result_26_15
            ButtonItem_NoRecieve.Image = My.Resources.persontwo_15

            ButtonItem_OABoard.Image = My.Resources.oaboard_26_15
            ButtonItem_UserList.Image = My.Resources.guest_26_15
            ButtonItem_AddDoc.Image = My.Resources.adddoc_26_15
            ButtonItem_Minutes.Image = My.Resources.minutes_26_15
            ButtonItem_httpstatus.Image = My.Resources.httpstatus_red_15
            ButtonItem_httpstatus.DisabledImage = My.Resources.httpstatus_green_15

            ComboItem_Stamp1.Image = My.Resources.custom_stamp1_sz_15
            ComboItem_Stamp2.Image = My.Resources.custom_stamp2_sz_15
            ComboItem_Stamp3.Image = My.Resources.custom_stamp3_sz_15

            ButtonItem_EditHand.Height = ButtonItem_EditHand.Height + 6
            ButtonItem_EditHand2.Height = ButtonItem_EditHand2.Height + 6
            ButtonItem_Hand.Height = ButtonItem_Hand.Height + 6
            ButtonItem_Hand2.Height = ButtonItem_Hand2.Height + 6
            ButtonItem_SelectText.Height = ButtonItem_SelectText.Height + 6
            ButtonItem_Rectangle.Height = ButtonItem_Rectangle.Height + 6
            ButtonItem_Rectangle.Font = New Font(ButtonItem_Rectangle.Font.FontFamily, 12)
            ButtonItem_HieghLight.Height = ButtonItem_HieghLight.Height + 6
            ButtonItem_HieghLight.Font = New Font(ButtonItem_HieghLight.Font.FontFamily, 12)
            ButtonItem_Ellipse.Height = ButtonItem_Ellipse.Height + 6
            ButtonItem_Ellipse.Font = New Font(ButtonItem_Ellipse.Font.FontFamily, 12)
            ButtonItem_Pen.Height = ButtonItem_Pen.Height + 6
            ButtonItem_Pen.Font = New Font(ButtonItem_Pen.Font.FontFamily, 12)
            ButtonItem_Stamp.Height = ButtonItem_Stamp.Height + 6
            ButtonItem_Stamp.Font = New Font(ButtonItem_Stamp.Font.FontFamily, 12)
            ButtonItem_ArrowLine.Height = ButtonItem_ArrowLine.Height + 6
            ButtonItem_ArrowLine.Font = New Font(ButtonItem_ArrowLine.Font.FontFamily, 12)

            ButtonItem_Text.Height = ButtonItem_Text.Height + 6
            ButtonItem_Text.Font = New Font(ButtonItem_Text.Font.FontFamily, 12)
            ButtonItem_Freetext.Height = ButtonItem_Freetext.Height + 6
            ButtonItem_Freetext.Font = New Font(ButtonItem_Freetext.Font.FontFamily, 12)

            ButtonItem_Delete.Height = ButtonItem_Delete.Height + 6
            ButtonItem_Delete.Font = New Font(ButtonItem_Delete.Font.FontFamily, 12)
            ButtonItem_Paint.Height = ButtonItem_Paint.Height + 6
            ButtonItem_Paint.Font = New Font(ButtonItem_Paint.Font.FontFamily, 12)
            ButtonItem_Pointer.Height = ButtonItem_Pointer.Height + 6
            ButtonItem_Pointer.Font = New Font(ButtonItem_Pointer.Font.FontFamily, 12)
            ButtonItem_Line.Height = ButtonItem_Line.Height + 6
            ButtonItem_Line.Font = New Font(ButtonItem_Line.Font.FontFamily, 12)
            ButtonItem_PaintTool.Height = ButtonItem_PaintTool.Height + 6
            ButtonItem_PaintTool.Font = New Font(ButtonItem_PaintTool.Font.FontFamily, 12)
            Panel_BackColor.Height = Panel_BackColor.Height + 6
            Panel_LineColor.Height = Panel_LineColor.Height + 6
            Panel_TextColor.Height = Panel_TextColor.Height + 6

            TabStrip1.Font = New Font(TabStrip1.Font.FontFamily, 14)
            TabStrip1.TabFont = New Font(TabStrip1.Font.FontFamily, 14)
            TabStrip1.SelectedTabFont = New Font(TabStrip1.Font.FontFamily, 14)
            TabStrip1.FixedTabSize = New Size(320, 48)
            ' The tab strip height grew with the larger font and fixed tab size, so it is moved to
            ' stay flush with the bottom of the home panel.
            TabStrip1.Top = MetroTabPanel_Home.Height - TabStrip1.Height
        End If

        ' The viewer starts with no document tabs, the paint tab hidden and the first stamp
        ' selected. Save, print and close stay disabled until a document is opened.
        TabStrip1.Tabs.Clear()
        MetroTabItem_Paint.Visible = False
        ButtonItem_Stamp_List.SelectedIndex = 0

        ButtonItem_Delete.Enabled = False
        MetroShell1.SelectedTab = MetroTabItem_Home
        ButtonItem_Save.Enabled = False
        ButtonItem_QuickSave.Enabled = False
        ButtonItem_Close.Enabled = False
        ButtonItem_Print.Enabled = False
        ButtonItem_Preview.Enabled = False
        LabelItem_pagelabel.Visible = True
        LabelItem_TotalPage.Visible = True
        TextBoxItem_currpage.Visible = True
        ButtonX_TabList.Visible = True

        ButtonItem_OABoard.Visible = False
        ' ti is only written to the trace log below; touch is a bit mask that is tested bit by
        ' bit.
        Dim ti As Integer = GetSystemMetrics(SM_TABLETPC)
        Dim touch As Integer = GetSystemMetrics(SM_DIGITIZER)
        g_touchdivice = False
        ' Bits 64, 1 and 2 each mark the machine as touch-capable and read the maximum touch
        ' count. Bits 4 and 8 only read the count. For example, touch = 4 fills g_maxtouches but
        ' leaves g_touchdivice False, so the on-screen keyboard button stays hidden, while touch =
        ' 65 sets both.
        If (touch And 64) <> 0 Then
            g_touchdivice = True
            g_maxtouches = GetSystemMetrics(SM_MAXIMUMTOUCHES)
        End If
        If (touch And 1) <> 0 Then
            g_touchdivice = True
            g_maxtouches = GetSystemMetrics(SM_MAXIMUMTOUCHES)
        End If
        If (touch And 2) <> 0 Then
            g_touchdivice = True
            g_maxtouches = GetSystemMetrics(SM_MAXIMUMTOUCHES)
        End If
        If (touch And 4) <> 0 Then
            g_maxtouches = GetSystemMetrics(SM_MAXIMUMTOUCHES)
        End If
        If (touch And 8) <> 0 Then
            g_maxtouches = GetSystemMetrics(SM_MAXIMUMTOUCHES)
        End If

        If g_touchdivice Then
            ButtonItem_keyboard.Visible = True
        Else
            ButtonItem_keyboard.Visible = False
        End If
        ' This is the process working folder, not the executable folder. The OEM resource DLL is
        ' loaded relative to it, whereas settings.sav is looked for beside the executable, so the
        ' two can differ when the program is started with another working folder.
        g_currentPath = Directory.GetCurrentDirectory

        ' Every address that is not IPv6 link-local overwrites my_ipaddr, so the last such entry
        ' in the DNS list wins, whether it is IPv4 or IPv6.
        host = Dns.GetHostEntry(Dns.GetHostName).AddressList
        For Each u As IPAddress In host
            If u.IsIPv6LinkLocal = False Then
                my_ipaddr = u.ToString
            End If
        Next

        ' Stays 1 unless the autoconfig response sends a version; with version 1 the user-list
        ' button is hidden near the end.
        g_serverversion = 1 ' default version 1

        ' The Windows logon name serves as the default user name for both user-name fields; cfg
        ' lines may set userName separately.
        g_username = Environment.UserName()
        g_iesUserName = g_username
        g_edition = ""
        g_OEMVender = ""

        ' The machine-wide key is opened read-only. When it is missing, edition and OEM stay
        ' empty, and each value defaults to "" when its name is absent.
        Dim regKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\PririLix Co.,Ltd.\telnoNor Viewer", False)
        If (regKey IsNot Nothing) Then
            g_edition = regKey.GetValue("Edition", "")
            g_OEMVender = regKey.GetValue("OEM", "")
            regKey.Close()
        End If

        ' Only "meeting" is mapped here. A viewer_type from autoconfig can replace it, and on
        ' autoconfig failure the edition is applied again, that time including "lesson".
        If g_edition = "meeting" Then
            g_viewertype = ViewerType.Meeting
        End If

        ' The per-user settings key is opened read-only and is Nothing for a user who has never
        ' saved settings. That Nothing decides both the settings.sav import and the defaults
        ' branch below.
        Dim InstructorKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\System Technology i\telnoNor Viewer", False)

        ' Splash background precedence: the designer image, then the high-DPI image at 1.5, then a
        ' user-chosen file from the registry, then the OEM image further down, each later one
        ' replacing the earlier.
        Dim splash As New SplashScreen1
        If dpiSaclae = 1.5 Then
            splash.MainLayoutPanel.BackgroundImage = My.Resources.splashflat_15
        End If
        If Not InstructorKey Is Nothing Then
            splashImage_reg = InstructorKey.GetValue("splashImage", "")

            ' A saved path whose file no longer exists is ignored, so the default image is kept.
            If Not splashImage_reg = "" And File.Exists(splashImage_reg) Then
                splash.MainLayoutPanel.BackgroundImage = System.Drawing.Image.FromFile(splashImage_reg)
            End If
        End If


        ' From here on oTitle is the caption of every message box; the OEM branch may still
        ' replace it.
        oTitle = My.Resources.TITLE

        ' For either OEM vendor value, branding comes by reflection from a resource assembly in
        ' the working folder: getText, getImage and getIcon are looked up by name and invoked with
        ' a one-string key. Any failure, such as a missing file, a missing method or a null
        ' instance, lands in the Catch, shows the error and keeps the defaults; steps that
        ' finished before the failure stay applied.
        If g_OEMVender = "ALTANOR" Or g_OEMVender = "@meeting" Then
            Try
                Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(g_currentPath & "\telnoNorViewerResource.dll")
                Dim obj = asm.CreateInstance("telnoNorViewerResource.telnoNorViewerResource")

                Dim getTextMethodInfo As System.Reflection.MethodInfo = obj.GetType().GetMethod("getText")
                ' Reflection's Invoke takes the argument list as an Object array, so each call
                ' builds a one-element array holding its key.
                Dim getTextParameters() As Object = New Object(0) {}
                getTextParameters(0) = "TITLE"
                oTitle = CType(getTextMethodInfo.Invoke(obj, getTextParameters), String)

                Dim getImageSplash() As Object = New Object(0) {}
                Dim getImageMethodInfo_Splash As System.Reflection.MethodInfo

                ' The same exact 1.5 test as above picks the high-DPI splash key.
                If dpiSaclae = 1.5 Then
                    getImageSplash(0) = "image_splash_15"
                    getImageMethodInfo_Splash = obj.GetType().GetMethod("getImage")
                    Dim viewersplash As Bitmap = CType(getImageMethodInfo_Splash.Invoke(obj, getImageSplash), Bitmap)
                    splash.MainLayoutPanel.BackgroundImage = viewersplash
                Else
                    getImageSplash(0) = "image_splash"
                    getImageMethodInfo_Splash = obj.GetType().GetMethod("getImage")
                    Dim viewersplash As Bitmap = CType(getImageMethodInfo_Splash.Invoke(obj, getImageSplash), Bitmap)
                    splash.MainLayoutPanel.BackgroundImage = viewersplash
                End If

                Dim getImageMainMenu() As Object = New Object(0) {}
                getImageMainMenu(0) = "telnoNorLogo"
                Dim getImageMethodInfo_MainMenu As System.Reflection.MethodInfo = obj.GetType().GetMethod("getImage")

                Dim getImageStatus() As Object = New Object(0) {}
                getImageStatus(0) = "viewerlogo"
                Dim getImageMethodInfo_Status As System.Reflection.MethodInfo = obj.GetType().GetMethod("getImage")
                ' viewerlogo is a field, so the OEM status logo remains available after this
                ' method returns.
                viewerlogo = CType(getImageMethodInfo_Status.Invoke(obj, getImageStatus), Bitmap)

                Dim getIconParameters() As Object = New Object(0) {}
                getIconParameters(0) = "atmeeting"

                Dim getIconMethodInfo As System.Reflection.MethodInfo = obj.GetType().GetMethod("getIcon")

                ' Replaces the window icon with the OEM icon returned under the "atmeeting" key.
                Me.Icon = CType(getIconMethodInfo.Invoke(obj, getIconParameters), System.Drawing.Icon)

                Dim getTextParameters2() As Object = New Object(0) {}
                getTextParameters2(0) = "BASECOLOR"
                Dim basecolor = getTextMethodInfo.Invoke(obj, getTextParameters2)
                Dim cbasecolor As String = CType(basecolor, String)

                ' An empty BASECOLOR keeps the stock Metro colours. Otherwise the HTML colour
                ' string, for example "#2B579A", becomes the base colour over white, and
                ' recent-file items switch to image hot-tracking.
                If Not cbasecolor = "" Then
                    Me.StyleManager1.MetroColorParameters = New DevComponents.DotNetBar.Metro.ColorTables.MetroColorGeneratorParameters(System.Drawing.Color.White, System.Drawing.ColorTranslator.FromHtml(cbasecolor))
                    Me.ButtonItem_Recent.HotTrackingStyle = DevComponents.DotNetBar.eHotTrackingStyle.Image
                End If
            Catch ex As Exception
                ' The message includes the exception text so a missing DLL or method can be told
                ' apart, and start-up goes on with the default branding.
                MsgBox("Err:" & ex.Message, MsgBoxStyle.OkOnly, oTitle)
            End Try

        End If
        ' This vendor also gets its own help file, replacing the one set at the start of the
        ' method.
        If g_OEMVender = "@meeting" Then
            HelpProvider1.HelpNamespace = AppDomain.CurrentDomain.BaseDirectory & "@meetingpoint_EasyUI.chm"
        End If
        Me.Text = oTitle
        ' The splash blocks the UI thread for 800 ms and is then closed and disposed; nothing else
        ' runs during the pause.
        splash.Show()
        System.Threading.Thread.Sleep(800)

        splash.Close()
        splash.Dispose()

        'after windows activated
        Me.Activate()
        ' After the splash closes, the main window is activated and pushed to the foreground so
        ' the dialogs that follow open on top.
        SetForegroundWindow(Me.Handle())


        ' Cleared so that, without a saved group, the group text box shows empty text.
        g_group = ""

        ' For a moment cfg holds the executable's folder; it is reused for the configuration file
        ' name further down.
        cfg = Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location)
        ' First-run import: when the user key is missing but settings.sav sits beside the
        ' executable, the key is created and each line is copied into it. The file is read with
        ' code page 932 and split on "=", so "savePath=D:\kit" stores savePath as "D:\kit", while
        ' a line with no "=" or with a second "=" yields a field count other than two and is
        ' skipped. Every value is stored as a string, and InstructorKey is now the writable key,
        ' so the read branch below runs on it.
        If InstructorKey Is Nothing Then

            If File.Exists(cfg & "\settings.sav") Then
                InstructorKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\System Technology i\telnoNor Viewer")

                Dim parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(cfg & "\settings.sav", System.Text.Encoding.GetEncoding(932))
                parser.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
                Dim currentRow() As String
                parser.SetDelimiters("=")

                While Not parser.EndOfData
                    currentRow = parser.ReadFields()
                    If currentRow.Length = 2 Then
                        InstructorKey.SetValue(currentRow(0), currentRow(1))
                    End If
                End While
                parser.Close()
            End If
        End If

        If Not InstructorKey Is Nothing Then
            ' A missing WindowState converts to 0, so the normal state is the default; any
            ' non-zero value counts as maximised (1).
            If CInt(InstructorKey.GetValue("WindowState")) = 0 Then
                g_windowState = 0
            Else
                g_windowState = 1
            End If
            ' Minimum size first; after that the window is fitted into the primary working area.
            If Me.Height < 600 Then Me.Height = 600
            If Me.Width < 943 Then Me.Width = 934

            Dim working_height As Integer
            Dim working_width As Integer
            working_height = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height
            ' The window is pulled up and left to fit the working area, then clamped at zero. For
            ' example, a height of 1080 in a 1040-pixel working area gives Top = -40, which the
            ' later check turns into 0, leaving the bottom under the taskbar.
            If Me.Top + Me.Height > working_height Then
                Me.Top = working_height - Me.Height
            End If
            working_width = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width
            If Me.Left + Me.Width > working_width Then
                Me.Left = working_width - Me.Width
            End If

            If Me.Top < 0 Then Me.Top = 0
            If Me.Left < 0 Then Me.Left = 0

            ' Recent files are FileList1 to FileList20, read until the first missing or empty
            ' value, so a gap hides later entries. Each stored value carries an "&n " prefix that
            ' is stripped: "&3 C:\doc\a.pdf" gives Tag "C:\doc\a.pdf" and menu text "a.pdf". All
            ' items share one click handler, which has the Tag to tell them apart.
            For idx As Integer = 1 To 20
                Dim reckey As String = InstructorKey.GetValue("FileList" & idx)
                If reckey = "" Then
                    Exit For
                End If
                Dim rItem_Minutes As New ButtonItem
                rItem_Minutes.Tag = CStr(InstructorKey.GetValue("FileList" & idx)).Replace("&" & idx & " ", "")
                rItem_Minutes.Text = Path.GetFileName(CStr(InstructorKey.GetValue("FileList" & idx)).Replace("&" & idx & " ", ""))
                Me.ButtonItem_Recent.SubItems.Add(rItem_Minutes)
                AddHandler rItem_Minutes.Click, AddressOf ButtonItem_File_Click
            Next
            For idx As Integer = 1 To 20
                Dim courseKey As String = InstructorKey.GetValue("CourseList" & idx)
                If Not courseKey = "" Then
                    Dim rItem_Course As New ButtonItem
                    rItem_Course.Tag = CStr(InstructorKey.GetValue("CourseList" & idx))
                    rItem_Course.Text = Path.GetFileName(CStr(InstructorKey.GetValue("CourseList" & idx)).Replace(",", " "))
                End If
            Next
            ' autoconfig defaults to on, but it is forced off when no config server is saved; a
            ' cfg line autoconfig=1 can still switch it back on further down.
            autoconfig = InstructorKey.GetValue("autoconfig", True)
            configserver_url = InstructorKey.GetValue("config_server", "")
            If configserver_url = "" Then
                autoconfig = False
            End If
            ' Windows authentication, domain and group are read here for use by later requests;
            ' group is also shown in its text box.
            g_windows_auth = InstructorKey.GetValue("windows_auth", False)
            g_windows_domain = InstructorKey.GetValue("windows_domain", "")
            g_group = InstructorKey.GetValue("group", "")
            g_ekitpath = InstructorKey.GetValue("eKitPath", "")
            g_savepath = InstructorKey.GetValue("savePath", "")
            ' autoPath "1" replaces any saved eKitPath with the system temp folder, so in that
            ' case the empty-path check near the end never opens the options dialog.
            If CStr(InstructorKey.GetValue("autoPath", "0")) = "1" Then
                g_ekitpath = System.IO.Path.GetTempPath()
            End If

            ' The default "1" matches neither key string tested further down, so no hotkey is
            ' registered unless one of the two named combinations is saved.
            g_screencapturekey = InstructorKey.GetValue("ScreenCaptureKey", "1")
            ' The capture folder defaults to the temp folder; the separator check below makes sure
            ' a file name can be appended straight to it.
            g_screencapturepath = InstructorKey.GetValue("ScreenCapturePath", System.IO.Path.GetTempPath())
            g_screencapturemode = InstructorKey.GetValue("ScreenCaptureMode", "1")
            ' The folder's own separator: picture files are written and read through GDI+, which does not map "\" on Mono.
            If Not Mid(g_screencapturepath, g_screencapturepath.Length, 1) = IO.Path.DirectorySeparatorChar Then
                g_screencapturepath = g_screencapturepath & IO.Path.DirectorySeparatorChar
            End If
            ' These flags treat the string "1" as on; any other stored value, including "0", turns
            ' them off. All default to on except PageView, which defaults to off.
            If CStr(InstructorKey.GetValue("SaveServerSync", "1")) = "1" Then
                g_Save_ServerSync = True
            Else
                g_Save_ServerSync = False
            End If
            If CStr(InstructorKey.GetValue("OpenServerSync", "1")) = "1" Then
                g_Open_ServerSync = True
            Else
                g_Open_ServerSync = False
            End If
            If CStr(InstructorKey.GetValue("SyncScroll", "1")) = "1" Then
                g_SyncScroll = True
            Else
                g_SyncScroll = False
            End If

            If CStr(InstructorKey.GetValue("PageView", "0")) = "1" Then
                g_PageView = True
            Else
                g_PageView = False
            End If

            If CStr(InstructorKey.GetValue("BackToWindowsStart", "1")) = "1" Then
                g_BackToWindowsStart = True
            Else
                g_BackToWindowsStart = False
            End If

            ' CDPath is kept as stored; an empty value means none is set.
            g_cdPath = InstructorKey.GetValue("CDPath", "")
            ' NewPDFasSave only takes effect while g_opencourse is False. The cfg parsing that
            ' sets g_opencourse runs later, so here it holds the value it had before this method
            ' ran.
            If CStr(InstructorKey.GetValue("NewPDFasSave", "0")) = "1" Then
                If g_opencourse Then
                    g_NewPDFasSave = False
                Else
                    g_NewPDFasSave = True
                End If
            Else
                g_NewPDFasSave = False
            End If

            If CStr(InstructorKey.GetValue("RSSShow", "1")) = "1" Then
                g_rssshow = True
            Else
                g_rssshow = False
            End If


            ' GetValue returns the stored value with its stored type; each default applies only
            ' when the value name is absent.
            g_printMode = InstructorKey.GetValue("PrintMode", 0)
            g_printFontName = InstructorKey.GetValue("PrintFontName", My.Resources.PRINT_FONT)
            g_printFontSize = InstructorKey.GetValue("PrintFontSize", "10")
            g_ShowComment = InstructorKey.GetValue("ShowComment", True)
            ' Kept apart from server_URL so that a cfg line server_url=#option# can pick it up
            ' later.
            server_URL_reg = InstructorKey.GetValue("server_URL", "")

            ' new setting Proxy-settings
            g_ProxySetting = InstructorKey.GetValue("ProxySetting", True)
            g_ProxyAddr = InstructorKey.GetValue("ProxyAddr", "")
            g_ProxyPort = InstructorKey.GetValue("ProxyPort", "")
            g_ProxyUser = InstructorKey.GetValue("ProxyUser", "")
            ' The proxy password is stored Base64-encoded and decoded once here into the global.
            g_ProxyPass = Common.DecodeBase64(InstructorKey.GetValue("ProxyPass", ""))
            g_ProxyDomman = InstructorKey.GetValue("ProxyDomain", False)

            logoImage_reg = InstructorKey.GetValue("logoImage", "")

            '[SelectTrCorp]
            g_selecttrCorp = InstructorKey.GetValue("SelectTrCorp", True)
            g_selecttrMode = InstructorKey.GetValue("SelectTrMode", 0)

            '[PaintPath]
            g_PaintPath = InstructorKey.GetValue("PaintPath", "MSPAINT.EXE")

            '[AutoSave]
            g_AutoSave_Interval = InstructorKey.GetValue("AutoSave_Interval", 5)

            ' [Thumbnail]
            g_thumbnail = InstructorKey.GetValue("Thumbnail", False)

            ' [HTTPTunnel]
            g_httptunnel = InstructorKey.GetValue("HTTPTunnel", False)

            '[SaveConfirm]
            g_saveConfirm = InstructorKey.GetValue("SaveConfirm", True)

            g_CustCourseOnly = InstructorKey.GetValue("CustCourseOnly", False)

            Dim color_txt As String = InstructorKey.GetValue("Color_Text", "000000")
            Dim color_line As String = InstructorKey.GetValue("Color_Line", "FF0000")
            Dim color_boxline As String = InstructorKey.GetValue("Color_BoxLine", "FF0000")
            Dim color_back As String = InstructorKey.GetValue("Color_Back", "FFFF00")

            ' The tunnel port defaults to 5800 when HTTPTunnelPort is absent.
            g_tunnelport = InstructorKey.GetValue("HTTPTunnelPort", "5800")
            g_vlabpass = InstructorKey.GetValue("VLabPass", "VLAB_PASSWORD_PLACEHOLDER")
            g_ShowComment = InstructorKey.GetValue("ShowComment", True)

            ' Default annotation colours are hexadecimal RGB strings such as "FF0000"; a back
            ' colour of "-1" stands for no fill, the same values the no-key branch assigns.
            g_Default_Line_Color = InstructorKey.GetValue("Default_Line_Color", "FF0000")
            g_Default_Line_Width = InstructorKey.GetValue("Default_Line_Width", 1)
            g_Default_UnderLine_Color = InstructorKey.GetValue("Default_UnderLine_Color", "FF0000")
            g_Default_StrikeOut_Color = InstructorKey.GetValue("Default_StrikeOut_Color", "FF0000")
            g_Default_FreeLine_Color = InstructorKey.GetValue("Default_FreeLine_Color", "FF0000")
            g_Default_FreeLine_Width = InstructorKey.GetValue("Default_FreeLine_Width", 1)
            g_Default_Rectangle_Color = InstructorKey.GetValue("Default_Rectangle_Color", "FF0000")
            g_Default_Rectangle_BackColor = InstructorKey.GetValue("Default_Rectangle_BackColor", "-1")
            g_Default_Rectangle_Width = InstructorKey.GetValue("Default_Rectangle_Width", 1)
            g_Default_Ellipse_Color = InstructorKey.GetValue("Default_Ellipse_Color", "FF0000")
            g_Default_Ellipse_BackColor = InstructorKey.GetValue("Default_Ellipse_BackColor", "-1")
            g_Default_Ellipse_Width = InstructorKey.GetValue("Default_Ellipse_Width", 1)
            g_Default_Highlight_Color = InstructorKey.GetValue("Default_Highlight_Color", "F2FB03")

            g_Default_Text_Color = InstructorKey.GetValue("Default_Text_Color", "000000")

            g_request_timeout = InstructorKey.GetValue("RequestTimeout", 60)

            ' g_broadcast decides further down whether the UDP listener and its thread are
            ' started.
            g_broadcast = InstructorKey.GetValue("Broadcast_Message", True)
            g_debug = InstructorKey.GetValue("debug", False)

            ' g_oaboard only shows the board button near the end; autoconfig can still change it.
            g_oaboard = InstructorKey.GetValue("oaboard", False)

            ' g_instructor keeps the admin tab visible for non-meeting viewers when there is no
            ' local messaging server.
            g_instructor = InstructorKey.GetValue("instructor", False)
            g_nonename = InstructorKey.GetValue("nonename", False)


            ' Socket packet defaults (compression on, size 1024, delay 300) match those of the
            ' no-key branch.
            g_socket_packet_compress = InstructorKey.GetValue("socket_packet_compress", True)
            g_socket_packet_size = InstructorKey.GetValue("socket_packet_size", 1024)
            g_socket_packet_delay = InstructorKey.GetValue("socket_packet_delay", 300)

            ' Closed once all values are read; the discovery step reopens the key with
            ' CreateSubKey when it has to write.
            InstructorKey.Close()

            TextBox_Group.Text = g_group
        Else
            ' Without a per-user key only the annotation, thumbnail, autosave and socket defaults
            ' are set. Paths, proxy, sync flags, hotkey and g_ekitpath are not assigned here and
            ' keep their prior values.
            g_ShowComment = True
            g_thumbnail = False
            g_BackToWindowsStart = True
            g_Default_Line_Color = "FF0000"
            g_Default_Line_Width = 1
            g_Default_UnderLine_Color = "FF0000"
            g_Default_StrikeOut_Color = "FF0000"
            g_Default_FreeLine_Color = "FF0000"
            g_Default_FreeLine_Width = 1
            g_Default_Rectangle_Color = "FF0000"
            g_Default_Rectangle_BackColor = "-1"
            g_Default_Rectangle_Width = 1
            g_Default_Ellipse_Color = "FF0000"
            g_Default_Ellipse_BackColor = "-1"
            g_Default_Ellipse_Width = 1
            g_Default_Highlight_Color = "F2FB03"
            g_Default_Text_Color = "000000"
            g_AutoSave_Interval = 5

            g_socket_packet_compress = True
            g_socket_packet_size = 1024
            g_socket_packet_delay = 300
        End If

        ' for debug
        If g_debug Then
            ' With debug on, the Default trace listener also appends to a fixed log file, which
            ' then receives the lines written just below.
            Dim tl As DefaultTraceListener
            tl = Trace.Listeners.Item("Default")
            tl.LogFileName = "C:\temp\istudview_log.txt"
        End If

        ' These trace lines are written whether or not debug is on; only the log file depends on
        ' the flag.
        Trace.WriteLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & "--debug start---")
        Trace.WriteLine("SM_TABLETPC=" & CStr(ti))
        Trace.WriteLine("SM_DIGITIZER=" & CStr(touch))
        If g_touchdivice Then
            Trace.WriteLine("tablet mode = on")
        End If
        Trace.WriteLine("SM_MAXIMUMTOUCHES=" & CStr(g_maxtouches))

        ' param gets 1001 slots (indexes 0 to 1000) for the .txt reader; a .cfg file replaces the
        ' array entirely.
        ReDim param(1000)
        ' The default file name resolves against the working folder. Every command-line argument,
        ' the executable path included, is tested, and the last one that contains ".cfg" or ".txt"
        ' after its first character wins.
        cfg = "telnoNorViewer.cfg"
        For Each param_s In System.Environment.GetCommandLineArgs()
            s = param_s
            If s.IndexOf(".cfg") > 0 Then
                cfg = s
            End If
            If s.IndexOf(".txt") > 0 Then
                cfg = s
            End If
        Next

        If cfg.IndexOf(".cfg") > 0 Then
            'encrypted
            Dim fs As StreamReader = New StreamReader(cfg, System.Text.Encoding.Default)
            Dim cfgstring As String = fs.ReadToEnd
            fs.Close()
            ' A .cfg file is decrypted with DecryptString before use. Line feeds are removed
            ' first, and Split(vbCrLf) then splits on the carriage return, the first character of
            ' the string converted to a Char, so "a=1" CR LF "b=2" becomes "a=1" and "b=2".
            Dim clearstring As String = DecryptString(cfgstring, "CONFIG_KEY_PLACEHOLDER")
            clearstring = clearstring.Replace(vbLf, "")
            param = clearstring.Split(vbCrLf)
        End If

        If cfg.IndexOf(".txt") > 0 Then
            Dim idx_param As Integer = 0
            Dim parser As New Microsoft.VisualBasic.FileIO.TextFieldParser(cfg, System.Text.Encoding.Default)
            parser.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
            Dim currentRow() As String
            parser.SetDelimiters(",")
            While Not parser.EndOfData
                currentRow = parser.ReadFields()
                param(idx_param) = currentRow(0) & "=" & currentRow(1)
                idx_param = idx_param + 1
            End While
            parser.Close()
        End If

        ' Icon scale is 1.0 normally and 1.5 at high DPI. The tool icons are drawn from the
        ' current panel colours, so they match the colour swatches.
        weight = 1.0
        If dpiSaclae = 1.5 Then
            weight = dpiSaclae
        End If
        ButtonItem_HieghLight.Image = Common.createIconHieghLight(Panel_BackColor.Style.BackColor1.Color, weight)
        ButtonItem_Rectangle.Image = Common.createIconRectangle(Panel_LineColor.Style.BackColor1.Color, weight)
        ButtonItem_Ellipse.Image = Common.createIconEllipse(Panel_LineColor.Style.BackColor1.Color, weight)
        ButtonItem_Line.Image = Common.createIconLine(Panel_LineColor.Style.BackColor1.Color, weight)
        ButtonItem_ArrowLine.Image = Common.createIconArrowLine(Panel_LineColor.Style.BackColor1.Color, weight)


        ' Reset before parsing: server type 0, no local PDF, cache server off and one room, unless
        ' cfg lines say otherwise.
        g_servertype = 0
        g_localpdf = ""
        cashserver = False
        room_count = 1
        For Each line In param
            s = line
            If Not s Is Nothing Then
                If s.StartsWith("OpenCourse=") Then
                    If Mid(s, "OpenCourse=".Length + 1, s.Length - "OpenCourse=".Length) = "1" Then
                        g_opencourse = True
                    Else
                        g_opencourse = False
                    End If
                ElseIf s.StartsWith("server_url=") Then
                    server_URL = Mid(s, "server_url=".Length + 1, s.Length - "server_url=".Length)
                    ' "#option#" means: use the server URL saved in the registry, and record that
                    ' it came from the options.
                    If server_URL = "#option#" Then
                        server_URL = server_URL_reg
                        server_URL_option = True
                    End If
                ElseIf s.StartsWith("autoconfig=") Then
                    ' A cfg file can switch autoconfig on but not off; "0" leaves the registry
                    ' value in place.
                    If Mid(s, "autoconfig=".Length + 1, s.Length - "autoconfig=".Length) = "1" Then
                        autoconfig = True
                    End If
                ElseIf s.StartsWith("configserver_url=") Then
                    configserver_url = Mid(s, "configserver_url=".Length + 1, s.Length - "configserver_url=".Length)
                ElseIf s.StartsWith("doc_url=") Then
                    doc_url = Mid(s, "doc_url=".Length + 1, s.Length - "doc_url=".Length)
                ElseIf s.StartsWith("control_url=") Then
                    control_url = Mid(s, "control_url=".Length + 1, s.Length - "control_url=".Length)
                ElseIf s.StartsWith("username=") Then
                    userName = Mid(s, "username=".Length + 1, s.Length - "username=".Length)
                ElseIf s.StartsWith("password=") Then
                    password = Mid(s, "password=".Length + 1, s.Length - "password=".Length)
                ElseIf s.StartsWith("zippassword=") Then
                    zippassword = Mid(s, "zippassword=".Length + 1, s.Length - "zippassword=".Length)
                ElseIf s.StartsWith("regist_server=") Then
                    ondemand_server = Mid(s, "regist_server=".Length + 1, s.Length - "regist_server=".Length)
                ElseIf s.StartsWith("green_option=") Then
                    If Mid(s, "green_option=".Length + 1, s.Length - "green_option=".Length) = "1" Then
                        g_greenoption = True
                    Else
                        g_greenoption = False
                    End If
                ElseIf s.StartsWith("default_monitor=") Then
                    ' 17 is one past the 16 characters of "default_monitor="; only the values "1"
                    ' and "2" change default_monitor.
                    If Mid(s, 17, s.Length - 16) = "1" Then
                        default_monitor = 1
                    End If
                    If Mid(s, 17, s.Length - 16) = "2" Then
                        default_monitor = 2
                    End If

                ElseIf s.StartsWith("vnc_connect=") Then
                    vnc_server = Mid(s, "vnc_connect=".Length + 1, s.Length - "vnc_connect=".Length)
                ElseIf s.StartsWith("vnc_global=") Then
                    vnc_global = Mid(s, "vnc_global=".Length + 1, s.Length - "vnc_global=".Length)
                ElseIf s.StartsWith("vnc_global_port=") Then
                    vnc_global_port = Mid(s, "vnc_global_port=".Length + 1, s.Length - "vnc_global_port=".Length)
                ElseIf s.StartsWith("vnc_local_port=") Then
                    vnc_local_port = Mid(s, "vnc_local_port=".Length + 1, s.Length - "vnc_local_port=".Length)
                ElseIf s.StartsWith("vnc_pass=") Then
                    vnc_password = Mid(s, "vnc_pass=".Length + 1, s.Length - "vnc_pass=".Length)
                ElseIf s.StartsWith("viewer_admin=") Then
                    If Mid(s, "viewer_admin=".Length + 1, s.Length - "viewer_admin=".Length) = "1" Then
                        viewer_admin = True
                    End If
                ElseIf s.StartsWith("download_url=") Then
                    download_url = Mid(s, "download_url=".Length + 1, s.Length - "download_url=".Length)
                ElseIf s.StartsWith("rss_url=") Then
                    rss_url = Mid(s, "rss_url=".Length + 1, s.Length - "rss_url=".Length)
                ElseIf s.StartsWith("room_count=") Then
                    ' room_count only affects room_info lines that come after it in the file,
                    ' because each line is handled once, in order.
                    room_count = Mid(s, "room_count=".Length + 1, s.Length - "room_count=".Length)
                ElseIf s.StartsWith("startpage_url=") Then
                    startpage_url = Mid(s, "startpage_url=".Length + 1, s.Length - "startpage_url=".Length)
                ElseIf s.StartsWith("servermessage_url=") Then
                    serverMessage_URL = Mid(s, "servermessage_url=".Length + 1, s.Length - "servermessage_url=".Length)
                    ' Giving a message server URL also turns message mode on; autoconfig's
                    ' msgserver key can turn it off again.
                    g_messagemode = True
                ElseIf s.StartsWith("servermessage_interval=") Then
                    serverMessgae_Interval = Mid(s, "servermessage_interval=".Length + 1, s.Length - "servermessage_interval=".Length)
                ElseIf s.StartsWith("servervlab_url=") Then
                    serverVLab_URL = Mid(s, "servervlab_url=".Length + 1, s.Length - "servervlab_url=".Length)
                ElseIf s.StartsWith("ondemandprint_url=") Then
                    ondemandprint_url = Mid(s, "ondemandprint_url=".Length + 1, s.Length - "ondemandprint_url=".Length)
                ElseIf s.StartsWith("localcash=") Then
                    localcash = Mid(s, "localcash=".Length + 1, s.Length - "localcash=".Length)
                ElseIf s.StartsWith("relay_url=") Then
                    serverRelayURL = Mid(s, "relay_url=".Length + 1, s.Length - "relay_url=".Length)
                ElseIf s.StartsWith("cashe=") Then
                    ' "cashe" can only switch caching off; any other value leaves g_cashe
                    ' unchanged.
                    If Mid(s, "cashe=".Length + 1, s.Length - "cashe=".Length) = "0" Then
                        g_cashe = False
                    End If
                ElseIf s.StartsWith("use_ipad=") Then
                    If Mid(s, "use_ipad=".Length + 1, s.Length - "use_ipad=".Length) = "1" Then
                        ipaduse = True
                    Else
                        ipaduse = False
                    End If
                ElseIf s.StartsWith("cacheserver=") Then
                    If Mid(s, "cacheserver=".Length + 1, s.Length - "cacheserver=".Length) = "1" Then
                        cashserver = True
                    Else
                        cashserver = False
                    End If
                ElseIf s.StartsWith("localpdf_path=") Then
                    g_localpdf = Mid(s, "localpdf_path=".Length + 1, s.Length - "localpdf_path=".Length)
                Else
                    ' room_info lines have the form
                    ' "room_infoN=room,prefix[,port[,server[,adminport]]]" with N from 1 to
                    ' room_count. The "=" is part of the compared prefix, so "room_info1=" does
                    ' not match "room_info10=".
                    For roomcnt As Integer = 1 To room_count
                        Dim room As String = "room_info" & roomcnt & "="
                        If Mid(s, 1, Len(room)) = room Then
                            Dim roominfo As String = Mid(s, Len(room) + 1, s.Length - Len(room) + 2)
                            Dim infos() As String = roominfo.Split(",")

                            ' "*" matches any machine: the room is taken, the computer number
                            ' becomes "*" and both ports are raised by N from their current
                            ' values; for example a base of 5900 in room 2 gives 5902.
                            If infos(1) = "*" Then
                                my_room = infos(0)
                                my_computer_no = "*"
                                vnc_port = vnc_port + roomcnt
                                vnc_port_admin = vnc_port_admin + roomcnt
                            ElseIf infos(1).ToLower = Mid(Environment.MachineName, 1, infos(1).Length).ToLower Then
                                my_room = infos(0)
                                my_computer_no = Environment.MachineName().ToLower.Replace(infos(1).ToLower, "")
                                If infos.Length > 2 Then
                                    vnc_port = infos(2)
                                    If infos.Length > 3 Then
                                        vnc_server = infos(3)
                                    End If
                                    If infos.Length > 4 Then
                                        vnc_port_admin = infos(4)
                                    End If
                                Else
                                    vnc_port = vnc_port + roomcnt
                                    vnc_port_admin = vnc_port_admin + roomcnt
                                End If
                                Exit For
                            End If
                        End If
                    Next
                End If
            End If
        Next

        ' Hotkey id 0 is used for both options, and only one of them can match. Windows then sends
        ' the hot-key message to this window's handle.
        id = 0

        If g_screencapturekey = "Ctrl+Alt+Space" Then
            RegisterHotKey(Me.Handle, id, KeyModifiers.Alt Or KeyModifiers.Control, Keys.Space)
        End If
        If g_screencapturekey = "ALT+F12" Then
            RegisterHotKey(Me.Handle, id, KeyModifiers.Alt, Keys.F12)
        End If

        id_x = 0

        ' Applies the proxy settings read earlier before the UPnP and HTTP steps below.
        setProxyServer()

        ' Discovery only runs for vnc_server "vnc". The outer test also lets a saved server with
        ' autoconfig on through, but the inner empty-URL test skips the search in that case.
        If vnc_server = "vnc" And (configserver_url = "" Or autoconfig) Then

            If configserver_url = "" Then

                Dim TypId As New Guid("E2085F28-FEB7-404A-B8E7-E659BDEAAA02")
                Dim tmp As UPnPDeviceFinder = New UPnPDeviceFinder()

                ' The synchronous search for all root devices blocks the UI thread until it
                ' finishes.
                Dim devices As UPnPDevices = tmp.FindByType("upnp:rootdevice", 0)
                Dim wif As DialogServer = New DialogServer

                Dim d_device As UPnPDevice
                Dim f_name As String = "telnoNor Paperless "

                If g_OEMVender = "@meeting" Then
                    f_name = "@meeting Organizer "
                End If


                Dim url(1000) As String
                Dim url_cnt As Integer = 0
                ' Devices whose friendly name starts with the vendor prefix are kept, up to 1001.
                ' URL and list entry share an index, so the dialog's SelectedIndex maps straight
                ' into url.
                For Each d_device In devices
                    If d_device.FriendlyName.StartsWith(f_name) AndAlso url_cnt <= url.GetUpperBound(0) Then
                        Trace.WriteLine("url:" & d_device.PresentationURL)
                        url(url_cnt) = d_device.PresentationURL
                        url_cnt = url_cnt + 1
                        wif.ListBox1.Items.Add(d_device.FriendlyName)
                    End If
                Next

                If url_cnt > 0 Then

                    ' With one server found it is used without asking; with several, the chooser
                    ' opens. When its switch is on, the choice is saved as config_server with
                    ' autoconfig on, so later starts skip the search. With none found, start-up
                    ' goes on with autoconfig as it was.
                    If url_cnt = 1 Then
                        autoconfig = True
                        configserver_url = url(0)
                    Else
                        If wif.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                            autoconfig = True
                            configserver_url = url(wif.ListBox1.SelectedIndex)
                            If wif.SwitchButton1.Value = True Then
                                InstructorKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\System Technology i\telnoNor Viewer")
                                If Not InstructorKey Is Nothing Then
                                    InstructorKey.SetValue("config_server", configserver_url)
                                    InstructorKey.SetValue("autoconfig", True)
                                    InstructorKey.Close()
                                End If
                            End If
                        Else
                            ' Cancelling the chooser leads to the options dialog. If no config
                            ' server is entered there, autoconfig is marked failed and Form1_Load
                            ' returns at once, skipping everything below.
                            MsgBox(My.Resources.MSG_ESERVRER_REQ, MsgBoxStyle.OkOnly, oTitle)
                            Dim frm As FormOption = New FormOption
                            frm.frmForm1 = Me
                            frm.ShowDialog(Me)
                            Me.Cursor = Cursors.Default
                            configserver_url = frm.TextBoxX_configserver.Text
                            autoconfig = frm.CheckBoxX_autoconfig.Checked
                            If configserver_url = "" Then

                                autoconfig_fail = True

                                Return
                            End If
                        End If
                    End If
                End If
            End If
        End If


        ' Autoconfig needs both an available network and autoconfig on. It makes two requests:
        ' autolist, an optional list of servers, then autoconfig, which returns key=value
        ' settings.
        If System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable() = True And autoconfig = True Then

            ' change cursor to hourglass type
            LabelItem_Status.Text = My.Resources.MSG_AUTOCONFIG
            Me.Cursor = Cursors.WaitCursor
            System.Windows.Forms.Application.DoEvents()
            Dim autoconfig_temp_url As String
            autoconfig_temp_url = configserver_url
            Dim u As System.Uri
            u = New Uri(configserver_url)

            Dim autolist_uri As String
            autolist_uri = configserver_url & "/ivserver3/autolist.php"
            If Not u.PathAndQuery = "/" Then
                autolist_uri = configserver_url & "/autolist.php"
            End If
            Dim nv = New NameValueCollection
            Dim retmsg As String
            Try
                retmsg = HTTPSend_PostData(autolist_uri, nv, 2)
                If Not retmsg Is Nothing Then
                    Dim server(100) As String
                    Dim desc(100) As String
                    Dim ss() As String
                    Dim desc_cnt As Integer = 0
                    ' The reply is "|"-separated. Records starting "version=" are skipped, and the
                    ' others, "host;description", fill parallel arrays of up to 101 entries;
                    ' records without ";" are dropped.
                    For Each line In retmsg.Split("|")
                        If Not Mid(line, 1, 8) = "version=" Then
                            ss = line.Split(";")

                            If ss.Length >= 2 AndAlso desc_cnt <= server.GetUpperBound(0) AndAlso desc_cnt <= desc.GetUpperBound(0) Then
                                server(desc_cnt) = ss(0)
                                desc(desc_cnt) = ss(1)
                                desc_cnt = desc_cnt + 1
                            End If
                        End If
                    Next
                    If desc_cnt > 0 Then
                        Dim wif As DialogServer = New DialogServer
                        wif.ListBox1.Items.Clear()
                        For idx As Integer = 0 To desc_cnt - 1
                            wif.ListBox1.Items.Add(desc(idx))
                        Next
                        If wif.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                            If wif.ListBox1.SelectedIndex <> -1 Then
                                autoconfig_temp_url = "http://" & server(wif.ListBox1.SelectedIndex)
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try

            Dim next_proccess As Boolean = True

            ' The HTTPSend_ status fields are examined after the call. A protocol error with
            ' status 404 goes on, treating it as a server without a list. Any other protocol
            ' status, or a non-protocol failure, shows a message, marks failure and skips the
            ' autoconfig request.
            If HTTPSend_StausError Then
                If HTTPSend_ProtcolError Then
                    If Not HTTPSend_Status = 404 Then
                        MsgBox(My.Resources.MSG_AUTOCONFIG_URL, MsgBoxStyle.OkOnly, oTitle)
                        next_proccess = False
                        autoconfig_fail = True
                    End If
                Else
                    MsgBox(My.Resources.MSG_AUTOCONFIG_ERROR, MsgBoxStyle.OkOnly, oTitle)
                    autoconfig_fail = True
                    next_proccess = False
                End If
            End If
            If next_proccess Then
                ' Cleared here so that only the checks after the second request can mark failure
                ' on this path.
                autoconfig_fail = False
                Me.Cursor = Cursors.WaitCursor
                System.Windows.Forms.Application.DoEvents()
                Dim u2 As System.Uri
                ' The same "/" path rule as for autolist, applied to the URL that may have been
                ' replaced.
                u2 = New Uri(autoconfig_temp_url)
                Dim autoconfig_uri As String
                autoconfig_uri = autoconfig_temp_url & "/ivserver3/autoconfig.php"
                If Not u2.PathAndQuery = "/" Then
                    autoconfig_uri = autoconfig_temp_url & "/autoconfig.php"
                End If
                Dim nv2 = New NameValueCollection
                Try
                    retmsg = HTTPSend_PostData(autoconfig_uri, nv2, 2)
                    If Not retmsg Is Nothing Then
                        ' Each "|" record is split on "=", and only the second field is used as
                        ' the value, so a value must not itself contain "="; records with no "="
                        ' are skipped.
                        For Each line In retmsg.Split("|")
                            Dim values() As String = line.Split("=")
                            If values.Length < 2 Then
                                Continue For
                            End If
                            If values(0) = "version" Then
                                ' The version string is assigned to g_serverversion; version 1
                                ' later hides the user list.
                                g_serverversion = values(1)
                            ElseIf values(0) = "server_url" Then
                                server_URL = values(1)
                            ElseIf values(0) = "doc_url" Then
                                doc_url = values(1)
                            ElseIf values(0) = "relay_url" Then
                                serverRelayURL = values(1)
                            ElseIf values(0) = "control_url" Then
                                control_url = values(1)
                            ElseIf values(0) = "admin_port" Then
                                ' As mapped here, admin_port fills vnc_port and local_port fills
                                ' vnc_port_admin.
                                vnc_port = values(1)
                            ElseIf values(0) = "local_port" Then
                                vnc_port_admin = values(1)
                            ElseIf values(0) = "server_type" Then
                                g_servertype = values(1)
                            ElseIf values(0) = "viewer_type" Then
                                ' The integer is cast directly into ViewerType, and that replaces
                                ' the edition-based value.
                                g_viewertype = CType(CInt(values(1)), ViewerType)
                            ElseIf values(0) = "localmsg" Then
                                ' localmsg "0" clears vnc_server, which later skips the UDP setup
                                ' and takes the branch for no local messaging.
                                If values(1) = "0" Then
                                    vnc_server = ""
                                End If
                            ElseIf values(0) = "msgserver" Then
                                ' For these switches "1" sets the flag, "0" clears it, and any
                                ' other value leaves it unchanged.
                                If values(1) = "1" Then
                                    g_messagemode = True
                                End If
                                If values(1) = "0" Then
                                    g_messagemode = False
                                End If
                            ElseIf values(0) = "msgserver_url" Then
                                serverMessage_URL = values(1)
                            ElseIf values(0) = "msgserver_interval" Then
                                serverMessgae_Interval = values(1)
                            ElseIf values(0) = "localcashe" Then
                                If values(1) = "1" Then
                                    g_cashe = True
                                End If
                                If values(1) = "0" Then
                                    g_cashe = False
                                End If
                            ElseIf values(0) = "oaboard" Then
                                If values(1) = "1" Then
                                    g_oaboard = True
                                End If
                                If values(1) = "0" Then
                                    g_oaboard = False
                                End If
                            ElseIf values(0) = "sync" Then
                                If values(1) = "1" Then
                                    g_syncfunc = True
                                End If
                                If values(1) = "0" Then
                                    g_syncfunc = False
                                End If
                            ElseIf values(0) = "synconly" Then
                                If values(1) = "1" Then
                                    g_synconly = True
                                End If
                                If values(1) = "0" Then
                                    g_synconly = False
                                End If
                            ElseIf values(0) = "quiz" Then
                                If values(1) = "1" Then
                                    g_quizefunc = True
                                End If
                                If values(1) = "0" Then
                                    g_quizefunc = False
                                End If
                            End If
                        Next
                    End If
                Catch ex As System.Net.WebException

                End Try
                ' A protocol error shows a message but leaves autoconfig_fail False, so the full
                ' UI stays. Other failures mark the failure, which hides tabs further down; only
                ' WebException is caught above, so other exceptions leave Load.
                If HTTPSend_StausError Then
                    If HTTPSend_ProtcolError Then
                        MsgBox(My.Resources.MSG_CONNECTERR_CONFIGURL, MsgBoxStyle.OkOnly, oTitle)
                    Else
                        MsgBox(My.Resources.MSG_AUTOCONFIG_ERROR, MsgBoxStyle.OkOnly, oTitle)
                        autoconfig_fail = True
                    End If
                End If
            End If
        End If

        ' The static SystemEvents event keeps a reference to this form, and DetectScreenRotation
        ' runs on every display change.
        AddHandler Microsoft.Win32.SystemEvents.DisplaySettingsChanged, AddressOf DetectScreenRotation
        Dim screens() As Screen = Screen.AllScreens()
        ' With a single screen the monitor is forced to 1, so screens(1) is only indexed when at
        ' least two screens exist.
        If screens.Length = 1 Then
            default_monitor = 1
        End If

        ' On the second screen the form is shrunk to that working area, centred and then maximised
        ' if the saved state is 1. For example, an area at Left 1920 and 1920 wide with a
        ' 1600-wide form gives Left = 1920 + 960 - 800 = 2080.
        If default_monitor = 2 Then
            If Me.Width > screens(1).WorkingArea.Width Then
                Me.Width = screens(1).WorkingArea.Width
            End If
            If Me.Height > screens(1).WorkingArea.Height Then
                Me.Height = screens(1).WorkingArea.Height
            End If
            Me.WindowState = FormWindowState.Normal
            Me.Left = screens(1).WorkingArea.Left + (screens(1).WorkingArea.Width / 2) - (Me.Width / 2)
            Me.Top = screens(1).WorkingArea.Top + (screens(1).WorkingArea.Height / 2) - (Me.Height / 2)
            If g_windowState = 1 Then
                Me.WindowState = FormWindowState.Maximized
            End If
        End If

        MetroTabItem_Admin.Visible = False
        If viewer_admin = True Then
            MetroTabItem_Admin.Visible = True
        End If
        ' The UDP setup runs only when a local messaging server is configured and broadcast is on
        ' (the default).
        If Not vnc_server = "" Then
            If g_broadcast Then
                ' One UdpClient is bound to vnc_port_admin and another to vnc_port for receiving.
                ' The 2000 ms ReceiveTimeout makes a blocking Receive on udprecv give up after two
                ' seconds instead of waiting forever. Binding to a port already in use throws a
                ' SocketException out of Load.
                broadcast = New System.Net.Sockets.UdpClient(vnc_port_admin)
                LabelItem_Status.Text = String.Format(My.Resources.MSG_VNCADMIN, vnc_port_admin)
                udprecv = New System.Net.Sockets.UdpClient(vnc_port)
                udprecv.Client.ReceiveTimeout = 2000
                ' The thread is created as a foreground thread by default, so it keeps the process
                ' alive until ThreadEntry returns.
                ThreadProc = New System.Threading.Thread(AddressOf ThreadEntry)
                ThreadProc.Start()


                ' This replaces the admin-port status text written just above.
                LabelItem_Status.Text = String.Format(My.Resources.MSG_VNCUSER, vnc_port)
                Dim ipentry As IPHostEntry
                Dim ipaddrs() As IPAddress
                Dim ipaddr As IPAddress

                ipentry = Dns.GetHostEntry(Dns.GetHostName())

                ' localhost_ip takes the first IPv4 address, unlike my_ipaddr above, which keeps
                ' the last non-link-local address of any family.
                ipaddrs = ipentry.AddressList()
                For Each ipaddr In ipaddrs

                    If (ipaddr.AddressFamily = Net.Sockets.AddressFamily.InterNetwork) Then

                        localhost_ip = ipaddr.ToString
                        Exit For
                    End If
                Next
            End If
        Else
            ' Without local messaging the admin tab shows for the three meeting types and, for
            ' other types, only for instructors.
            MetroTabItem_Admin.Visible = True
            If g_viewertype = ViewerType.Meeting Or g_viewertype = ViewerType.Meeting_Easy Or g_viewertype = ViewerType.Meeting_SuperEasy Then

            Else
                If g_instructor = False Then
                    MetroTabItem_Admin.Visible = False
                End If
            End If

        End If


        g_vlabcount = 0

        If g_oaboard Then
            ButtonItem_OABoard.Visible = True
        End If

        ' On autoconfig failure the viewer type is taken from the edition again, this time
        ' including "lesson", and the tool, view and admin tabs and the page buttons are hidden.
        If autoconfig_fail Then
            If g_edition = "meeting" Then
                g_viewertype = ViewerType.Meeting
            End If
            If g_edition = "lesson" Then
                g_viewertype = ViewerType.Lesson
            End If

            MetroTabItem_Tool.Visible = False
            MetroTabItem_View.Visible = False
            MetroTabItem_Admin.Visible = False

            ButtonItem_Right.Visible = False
            ButtonItem_Left.Visible = False

        End If

        ' An empty eKit path opens the options dialog, which is handed this form. If the path is
        ' still empty afterwards, the error is shown and Load returns, skipping the viewer-type UI
        ' and the cursor reset.
        If g_ekitpath = "" Then
            Dim frm As FormOption = New FormOption
            frm.frmForm1 = Me
            frm.ShowDialog(Me)
        End If

        If g_ekitpath = "" Then
            MsgBox(My.Resources.MSG_CONFIG_ERROR, MsgBoxStyle.OkOnly, oTitle)
            Return
        End If

        ' The UI is tailored to the viewer type: course types hide the meeting items, lesson types
        ' call their UI helpers, and everything else is treated as a meeting.
        If g_viewertype = ViewerType.Course Or g_viewertype = ViewerType.Course_Easy Then
            MetroTabItem_Admin.Text = My.Resources.TEXT_ADMIN_TAB
            ButtonItem_ReloadDoc.Visible = False

            TextBox_Group.Visible = False
            LabelX_Group.Visible = False
            ButtonItem_UserList.Visible = False
            ButtonItem_QuizeWiz2.Visible = False
            ButtonItem_Minutes.Visible = False
            If g_viewertype = ViewerType.Course_Easy Then
                ButtonItem_Rectangle.Visible = False
                ButtonItem_Ellipse.Visible = False
                ButtonItem_Line.Visible = False
                ButtonItem_ArrowLine.Visible = False
                ButtonItem_Text.Visible = False
                ButtonItem_Freetext.Visible = False
                ButtonItem_Stamp.Visible = False
                ButtonItem_Paint.Visible = False
                ButtonItem_Stamp_List.Visible = False
                ' Order matters: Bookmark takes Pen's current location before Pen moves into
                ' Rectangle's slot, and Delete takes Ellipse's slot.
                ButtonItem_Delete.Location = ButtonItem_Ellipse.Location
                ButtonItem_Bookmark.Location = ButtonItem_Pen.Location
                ButtonItem_Pen.Location = ButtonItem_Rectangle.Location
            End If
        ElseIf g_viewertype = ViewerType.Lesson Or g_viewertype = ViewerType.Lesson_Easy Then
            MetroTabItem_Admin.Text = My.Resources.TEXT_LESSON
            ButtonItem_ReloadDoc.Text = My.Resources.TEXT_MENU_RELOAD
            ButtonItem_ReloadDoc.Visible = True

            ' The third stamp is removed for lesson and meeting viewers; only course viewers keep
            ' all three.
            ButtonItem_Stamp_List.Items.Remove(ComboItem_Stamp3)

            If g_viewertype = ViewerType.Lesson Then
                UIMeetingMeeting()

            End If
            If g_viewertype = ViewerType.Lesson_Easy Then
                UIMeetingMeetingEasy()

            End If

        Else
            ButtonItem_QuizReport.Text = My.Resources.TEXT_MENU_RESPONSE
            MetroTabItem_Admin.Text = My.Resources.TEXT_MEETING
            ButtonItem_ReloadDoc.Visible = True
            ButtonItem_QuizeWiz.Text = My.Resources.TEXT_RESPONSE
            ButtonItem_QuizeGraph.Text = My.Resources.TEXT_ANSWER
            ButtonItem_Stamp_List.Items.Remove(ComboItem_Stamp3)
            If g_viewertype = ViewerType.Meeting Then

            End If
            If g_viewertype = ViewerType.Meeting_Easy Then


            End If

            If g_viewertype = ViewerType.Meeting_SuperEasy Then
            End If
        End If

        ' Server type 2 with a course viewer overrides whatever the cfg file set for open-course
        ' and green options.
        If g_servertype = 2 And (g_viewertype = ViewerType.Course Or g_viewertype = ViewerType.Course_Easy) Then
            g_opencourse = False
            g_greenoption = True
        End If


        If g_serverversion = 1 Then
            ButtonItem_UserList.Visible = False
        End If
        ' The sync-only item is hidden for every viewer type.
        ButtonItem_OnlySync.Visible = False

        ' Feature flags from autoconfig hide their buttons when off; without autoconfig they keep
        ' their prior values.
        If Not g_syncfunc Then
            ButtonItem_Sync.Visible = False
            ButtonItem_NewSharePage.Visible = False
        End If
        If Not g_quizefunc Then
            ButtonItem_QuizeWiz.Visible = False
            ButtonItem_QuizeWiz2.Visible = False
            ButtonItem_QuizeGraph.Visible = False

        End If

        Dim fontItem As FontFamily
        ' fontnameList collects every family with a regular style, named in the language of the
        ' current UI culture.
        For Each fontItem In FontFamily.Families

            If fontItem.IsStyleAvailable(FontStyle.Regular) Then
                fontnameList.Add(fontItem.Name)
            End If

        Next fontItem
        ' For any locale other than "en", a second list is built with the UI culture switched to
        ' en-US, because FontFamily.Name follows CurrentUICulture. The saved culture is restored
        ' immediately afterwards.
        If g_Locale <> "en" Then

            Dim cultureInfomation As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentUICulture
            System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("en-US", True)


            For Each fontItem In FontFamily.Families

                If fontItem.IsStyleAvailable(FontStyle.Regular) Then
                    fontnameList_us.Add(fontItem.Name)
                End If

            Next fontItem

            System.Threading.Thread.CurrentThread.CurrentUICulture = cultureInfomation

        End If

        ' These file-menu items are hidden whatever the viewer type.
        ButtonItem_New.Visible = False
        ButtonItem_Open.Visible = False
        ButtonItem_Close.Visible = False
        ButtonItem_RefDoc.Visible = False
        ButtonItem_OnlySync.Visible = False
        ButtonItem_QuizReport.Visible = False
        ButtonItem_Print.Visible = False
        ButtonItem_Preview.Visible = False
        ButtonItem_Help.Visible = False

        ' Restores the normal cursor, ending the wait state set at the start and during
        ' autoconfig.
        Me.Cursor = Cursors.Default

    End Sub
End Class
