' Holds the state of a Metro-style main form built on DotNetBar controls, where nearly every
' setting, session value and child-window reference is a field that the form's handlers share.
' Toolbar buttons, a zoom slider and panels are held WithEvents, so their handlers attach through
' Handles clauses. Win32 declarations let the form register global hot keys, find other windows
' and post them custom messages, read the cursor position and query touch and tablet system
' metrics. A few fields for HTTP responses are Shared, so every Form1 instance sees the same
' values.
Imports System
Imports System.Drawing.Printing
Imports System.Net
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic
Imports System.threading
Imports System.Web
Imports DevComponents.DotNetBar.Keyboard
Imports DevComponents.DotNetBar
Imports DevComponents.Editors
Imports vb = Microsoft.VisualBasic
Imports DevComponents.DotNetBar.Metro

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form1
    Inherits Metro.MetroAppForm
#Region "Windows フォーム デザイナで生成されたコード "

    ' Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents means any method written with a Handles clause on one of these controls is
    ''' attached when the field is assigned and detached if it is set to Nothing.
    ''' </summary>
    Friend WithEvents ButtonItem_WindowClose As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem_Brush As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonItem_AllDelete As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonItem_WindowControl As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents ButtonItem_PageLayout As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonX_TabList As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonItem_EditHand2 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonItem_Hand2 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents PanelEx1 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents PanelEx2 As DevComponents.DotNetBar.PanelEx
    Friend WithEvents ButtonItem_Note As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents LabelItem_MeetingStatus As DevComponents.DotNetBar.LabelItem
    Friend WithEvents ButtonItem_Minutes As DevComponents.DotNetBar.ButtonX
    Friend WithEvents ButtonItem_SelectText As DevComponents.DotNetBar.ButtonX
    Friend WithEvents SliderItem_Zoom As DevComponents.DotNetBar.SliderItem
#End Region

    Public g_edition As String
    Private g_serverversion As Integer
    Private autoconfig_fail As Boolean
    ''' <summary>
    ''' The name is used as it stands; being Single, it can hold fractional scale factors.
    ''' </summary>
    Public dpiSaclae As Single
    Public g_workmode As O2S.Components.PDFView4NET.UserInteractiveWorkMode
    Public program_change As Boolean
    Public preview_click As Boolean
    Private currentPage As Integer
    Private pdfFile As O2S.Components.PDFRender4NET.PDFFile
    Public g_tabmax As Integer
    Public g_filename As String
    Public g_pdf_filename As String
    Private g_xml_filename As String
    Public g_title As String
    Public g_courseid As String
    Public g_coursename As String
    Public g_courseschid As String
    Public g_coursedate As String
    Public g_coursestart As String
    Public g_courseend As String
    Public g_provider As String
    Public g_opencourse As Boolean
    Private g_Email As String
    Public g_stampmode As Integer
    Public g_rssshow As Boolean
    Public g_ekitpath As String
    Public g_savepath As String
    Public g_username As String
    Public g_roles As String
    Public g_screencapturepath As String
    Public g_screencapturemode As String
    Public g_screencapturekey As String
    Public g_Save_ServerSync As Boolean
    Public g_Open_ServerSync As Boolean
    Public g_SyncScroll As Boolean
    Public g_PageView As Boolean
    Public g_BackToWindowsStart As Boolean
    Public g_NewPDFasSave As Boolean
    Public g_printMode As Integer
    Public g_greenoption As Boolean
    Public g_ProxyAddr As String
    Public g_ProxyPort As String
    Public g_ProxyUser As String
    Public g_ProxyPass As String
    ''' <summary>
    ''' The proxy address, port, user and password are kept as separate strings next to a WebProxy
    ''' object; the port is a String, so it must be converted before use as a number.
    ''' </summary>
    Public g_Proxy As WebProxy
    Public g_PaintPath As String
    Public g_thumbnail As Boolean
    Public g_windows_auth As Boolean
    Public msg_rec As Boolean
    Public msg_mousedown As Boolean
    Public oTitle As String
    Public viewerlogo As Bitmap
    Private g_localpdf As String
    Public autoconfig As Boolean
    Public configserver_url As String
    Private g_recovert_mode As Boolean
    Private g_colorMode As Boolean
    Private g_cdPath As String
    Public broadcast As UdpClient
    Private udprecv As UdpClient
    ''' <summary>
    ''' At class level, Dim declares a Private field, the same as the Private fields around it.
    ''' </summary>
    Dim ThreadProc As System.Threading.Thread
    Dim full As FormFull
    Dim fileshow As FormFileShow
    Public g_adminname As String
    Public g_servertype As Integer
    Public g_viewertype As ViewerType
    Dim screenshort_hwnd As IntPtr
    Public g_iesSucess As Boolean
    Public g_iesLoginID As String
    Public g_iesPassword As String
    Public g_iesUserID As String
    Public g_iesUserName As String
    Public g_iesCustCD As String
    Public cashserver As Boolean
    Public ipaduse As Boolean
    Private g_currentPath As String
    Private g_windowState As Integer
    Public g_OEMVender As String
    Public g_AutoSave_Interval As Integer
    Public g_CustCourseOnly As Boolean
    Dim formMinutes As FormMinutes
    Private logoImage_reg As String
    Private splashImage_reg As String
    ''' <summary>
    ''' These response fields are Shared, so one copy exists for the whole type rather than one per
    ''' form; a write from any instance or thread is seen by all of them.
    ''' </summary>
    Private Shared requestData As IO.MemoryStream
    Private Shared bufferData() As Byte
    Private Shared responseWait As Boolean
    Private Shared responseData_filename As String
    Private Shared responseData_pdffilename As String
    Private Shared responseLength As Long
    Private Shared responseSize As Long
    Private Shared responseLastModified As DateTime
    Public g_vlabpass As String
    Public g_httptunnel As Boolean
    Public g_tunnelport As String
    Public g_saveConfirm As Boolean
    Public g_ShowComment As Boolean
    ''' <summary>
    ''' Default colours are kept as strings and line widths as Single, so a colour must be parsed
    ''' before drawing.
    ''' </summary>
    Public g_Default_Line_Color As String
    Public g_Default_Line_Width As Single
    Public g_Default_FreeLine_Color As String
    Public g_Default_FreeLine_Width As Single
    Public g_Default_UnderLine_Color As String
    Public g_Default_StrikeOut_Color As String
    Public g_Default_Rectangle_Color As String
    Public g_Default_Rectangle_BackColor As String
    Public g_Default_Rectangle_Width As Single
    Public g_Default_Ellipse_Color As String
    Public g_Default_Ellipse_BackColor As String
    Public g_Default_Ellipse_Width As Single
    Public g_Default_Highlight_Color As String
    Public g_Default_Text_Color As String
    Public g_socket_packet_size As Integer
    Public g_socket_packet_compress As Boolean
    Public g_socket_packet_delay As Integer
    Private g_broadcast As Boolean
    Private PostMsg As FormPostMsg
    Public PostMsg_init_flag As Integer
    Private paint_png_file As String
    Private Tablet As FormTablet
    Public QGraph As FormQGraph
    Public response_count As Integer
    Public ans_count As Integer
    Public QGraph_init_flag As Integer
    ''' <summary>
    ''' An array declared with empty parentheses and no bounds stays Nothing until code assigns it,
    ''' so indexing it first throws.
    ''' </summary>
    Public response_username() As String
    Public response_userselect() As String
    Public response_usertime() As String
    Public QGraph_question As String
    Public QGraph_mode As String
    Public g_freetextmode As Boolean
    Public g_picturemode As Boolean
    Public g_videomode As Boolean
    Public g_fusenmode As Boolean
    Public g_connectmode As Boolean
    Public g_brushmode As Boolean
    Public g_touchdivice As Boolean
    Public g_maxtouches As Integer
    Public g_Locale As String
    Public g_pointermode As Boolean
    Public g_group As String
    Public pic_filename As String
    Public video_filename As String

    Public id As Integer
    ''' <summary>
    ''' IntPtr fields start as IntPtr.Zero until assigned.
    ''' </summary>
    Public lParam As IntPtr
    Public id_x As Integer
    Public lParam_x As IntPtr

#Region "-- Key event Processing --"
    ''' <summary>
    ''' RegisterHotKey returns nonzero on success and zero if the key combination is already
    ''' registered. fsModifier takes the MOD_ flags joined with Or; for example, MOD_CONTROL Or
    ''' MOD_SHIFT gives &amp;H6. UnregisterHotKey needs the same hWnd and id that were used to
    ''' register the key.
    ''' </summary>
    <DllImport("user32")> Friend Shared Function RegisterHotKey(ByVal hWnd As IntPtr, ByVal id As Int32, ByVal fsModifier As Int32, ByVal vk As Int32) As Integer
    End Function
    <DllImport("user32")> Friend Shared Function UnregisterHotKey(ByVal hWnd As IntPtr, ByVal id As Int32) As Integer
    End Function
    ''' <summary>
    ''' These are the standard GetSystemMetrics indices: 86 is nonzero on a Tablet PC, 94 reports
    ''' digitizer capabilities, and 95 gives the maximum number of touch contacts, or zero if there
    ''' is no touch input.
    ''' </summary>
    Private Const SM_DIGITIZER As Integer = 94
    Private Const SM_TABLETPC As Integer = 86
    Private Const SM_MAXIMUMTOUCHES As Integer = 95
    ''' <summary>
    ''' These are declared as Byte but widen implicitly to the Int32 fsModifier parameter.
    ''' </summary>
    Private Const MOD_ALT As Byte = &H1
    Private Const MOD_CONTROL As Byte = &H2
    Private Const MOD_SHIFT As Byte = &H4

    ''' <summary>
    ''' FindWindow returns 0 when no window matches. PostMessage queues the message and returns
    ''' without waiting for the target window to handle it.
    ''' </summary>
    Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
    Declare Function PostMessage Lib "user32" Alias "PostMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    ''' <summary>
    ''' 1024 is WM_USER, so these messages are 1216, 1217 and 1221. Any window that receives them
    ''' must use the same numbers.
    ''' </summary>
    Private Const WM_CSKEYBOARD = 1024 + 192
    Private Const WM_CSKEYBOARDMOVE = 1024 + 193
    Private Const WM_CSKEYBOARDRESIZE = 1024 + 197

    ''' <summary>
    ''' This fills the POINTAPI passed ByRef with the cursor position in screen coordinates.
    ''' </summary>
    Declare Sub GetCursorPos Lib "User32" (ByRef lpPoint As POINTAPI)
    ''' <summary>
    ''' Windows may refuse to bring the window to the front, in which case this returns False.
    ''' </summary>
    <DllImport("user32.dll")> Public Shared Function SetForegroundWindow(ByVal hWnd As IntPtr) As Boolean
    End Function

    <DllImport("user32.dll")> Public Shared Function GetSystemMetrics(ByVal smIndex As Integer) As Integer
    End Function
#End Region

#Region "App start MUTEX "
    ''' <summary>
    ''' The field is Shared, so one mutex object belongs to the type and stays referenced for as
    ''' long as the field holds it.
    ''' </summary>
    Private Shared mutexObject As Threading.Mutex
#End Region

#Region "Event source4net webprint Loging "
    Private eventSource As EventSource4Net.EventSource
    ''' <summary>
    ''' A CancellationTokenSource hands out tokens that all become cancelled when Cancel is called
    ''' on it.
    ''' </summary>
    Private cts As CancellationTokenSource
#End Region

#Region "Download Callbak"
    'Download_Contents Callback 
#End Region

#Region "HTTPSend Callback "
    'httpSend callback 
    Private HTTPSend_error As HttpWebResponse
    ''' <summary>
    ''' These two flags separate two kinds of failure for the HTTP send path, and HTTPSend_Status is
    ''' Public so other classes can read the numeric result.
    ''' </summary>
    Private HTTPSend_ProtcolError As Boolean
    Private HTTPSend_StausError As Boolean
    Public HTTPSend_Status As Integer

#End Region

#Region "Printer Callback"
    ''' <summary>
    ''' Because this is a field rather than a local, its value carries over from one call to the
    ''' next until code resets it.
    ''' </summary>
    Private printDocuemnt_PrintPostion As Integer
    Private p_ExitFlag As Boolean
#End Region

#Region "History List"
    Private frmBookmark As FormBookmark
    Private printDocument_preview As Boolean
#End Region

    ''' <summary>
    ''' The list and comment-list windows are kept as form-level references, so the same instance
    ''' can be reused instead of created again.
    ''' </summary>
    Private frmList As FormList
    Public frmCommentList As FormCommentList

End Class
