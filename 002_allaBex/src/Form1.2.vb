' Part of the main Metro-style window: it declares the settings and working state the rest of
' Form1 reads, with their default values, and wires a few window-level behaviours. The constructor
' applies the locale before the designer builds any control. setProxyServer turns the g_Proxy
' address, port, user and domain values into the shared g_Proxy object, so it has to run after
' those values are set. The activation and key handlers act only on the form's own button or on
' the document form returned by GetFormDocument.
Imports Microsoft.Win32
Imports System.xml
Imports System.runtime.serialization
Imports System.runtime.serialization.Formatters.Binary
Imports System.Net
Imports System.Net.Sockets
Imports DevComponents.DotNetBar
Imports Microsoft.VisualBasic.FileIO
Imports System.Security.Cryptography
Imports System.Web

Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm

#Region " Windows Forms Designer Generated "

#End Region
    ''' <summary>
    ''' Declared WithEvents so that Form1 methods with Handles clauses receive the zip library's
    ''' events.
    ''' </summary>
    Private WithEvents m_events As New Xceed.Zip.ZipEvents
    Public g_tempfiles As New ArrayList
    Public g_pdffiles As New ArrayList
    Dim g_titles As New ArrayList
    ''' <summary>
    ''' The print font name is read from the application resources, while the size is kept as the
    ''' string "10", so code needing a number has to parse it.
    ''' </summary>
    Public g_printFontName As String = My.Resources.PRINT_FONT   '印刷用フォント名
    Public g_printFontSize As String = "10" 'フォントサイズ
    Public g_ProxySetting As Boolean = True  'プロキシー設定があったら、適用する。
    Public g_ProxyDomman As Boolean = False 'true:Windows ドメイン認証を使用する　　false:ドメイン認証を使用しない
    Public g_messagemode As Boolean = False 'true:メッセージウインドウは、一つ　　false:ホストごとに作成
    Public g_request_timeout As Integer = 60
    Public g_windows_domain As String = ""
    Public g_syncfunc As Boolean = False 'true:同時再生機能　　 false:従来機能
    Public g_synconly As Boolean = False   'true:同時再生機能(同時再生機能のみ)　　 false:講師資料用アップロード・ダウンロード機能を追加
    Public g_quizefunc As Boolean = True 'true：小テスト機能を使用する　　false：小テスト機能を使用しない
    Public g_coursefile As String = "" '講座ファイル  .irv
    Public g_nonename As Boolean = False    'true:名前表示しない
    Public g_lockpass As String = "" 'ロック画面のパスワード
#Region "設定情報"
    Private error_retry As Integer = 0
    Private annotation_max_table As Integer = 500
    Private userName As String = ""
    Private password As String = ""
    Private doc_url As String = "http://localhost/member/"
    Private control_url As String = "http://localhost/member/"
    Private download_url As String = ""
    Private rss_url As String = "http://www.viewer-portal.example/rss/news.xml" 'RSS url
    Public ondemand_server As String = "http://www.viewer-portal.example"
    Private startpage_url As String = "http://www.viewer-portal.example"
    Private ondemandprint_url As String = ""
    Public my_room As String = ""
    Public my_computer_no As String = ""
    Private default_monitor As Integer = 1
    Public vnc_server As String = ""
    Private vnc_global As String = ""
    Private vnc_global_port As String = ""
    Private vnc_local_port As String = ""
    Public localhost_ip As String = ""
    Private vnc_password As String = ""
    Public viewer_admin As Boolean = False
    Public vnc_port As Integer = 11000
    Public vnc_port_admin As Integer = 11100
    Public my_ipaddr As String = ""
    Private stopFlg As Integer = 0
    Private localcash As String = ""
    Private g_imgfiles As New ArrayList
    Public img_qty As Integer = 80
    Public server_URL As String = ""
    Public server_URL_option As Boolean = False
    Public server_URL_reg As String = ""
    Public serverMessage_URL As String = "http://mobile.viewer-portal.example/ies/RestViewerMessage"
    Public serverMessgae_Interval As Integer = 1
    Public serverVLab_URL As String = ""
    Public serverRelayURL As String = "http://localhost/ivserver"
    Private zippassword As String = ""
    Private g_zip_file As New ArrayList
    Private print_toolbar_flg As Boolean = False
    ''' <summary>
    ''' Holds a single delegate to print_start, so the same handler object can be attached to, and
    ''' removed from, print buttons.
    ''' </summary>
    Private print_click As New EventHandler(AddressOf print_start)
    Private print_click_flg As Boolean = False
    Public g_vlabcount As Integer = 0
    ''' <summary>
    ''' With an upper bound of 10, g_vlabname, g_vlabprefix and g_pid each hold 11 entries, indexed
    ''' 0 to 10.
    ''' </summary>
    Public g_vlabname(10) As String
    Public g_vlabprefix(10) As String
    Private g_pid(10) As Integer
    Public g_debug As Boolean = False 'true:デバッグ用（dev_vlabにしか接続できない）　　false:本番用
    Private g_oaboard As Boolean = False 'true：OA仕様（講師PCから片方向配信する場合）　　false：講師PCからも配信し、かつ、講師も聞くことができる。
    Private g_cashe As Boolean = False 'true:キャッシュが有る場合も再取得する  false:この機能を使用しない
    Public g_messagefirst As Boolean = False 'true:前のメッセージを表示する。
    Public g_syncmode As Boolean = False 'true:開始時にsyncmodeで起動　false:視聴人数が9名になるまでsyncmodeで、9名になったらsplitterに切り替える
    Private g_selecttrCorp As Boolean = False
    Private g_selecttrMode As Integer = 0
    ''' <summary>
    ''' An upper bound of 7 gives eight slots, indexed 0 to 7; QGraph_select below gives eleven.
    ''' </summary>
    Public response_select(7) As Integer
    Public response_array_size As Integer = 100 '回答数のテーブルサイズ
    Public response_array_count As Integer = 0 '現在テーブルに入っている数
    Public QGraph_select(10) As String
    Public g_instructor As Boolean = False 'true:講師用　false:生徒用
    Public fontnameList As ArrayList = New ArrayList() 'shift-jis
    Public fontnameList_us As ArrayList = New ArrayList() 'utf-8
    Private WithEvents ColorPickerButton_Line_ButtonItem As DevComponents.DotNetBar.ButtonItem
    Private WithEvents ColorPickerButton_UnderLine_ButtonItem As DevComponents.DotNetBar.ButtonItem
    Private WithEvents ColorPickerButton_StrikeOut_ButtonItem As DevComponents.DotNetBar.ButtonItem
    Private WithEvents ColorPickerButton_FreeLine_ButtonItem As DevComponents.DotNetBar.ButtonItem
    Private WithEvents ColorPickerButton_Rect_Line_ButtonItem As DevComponents.DotNetBar.ButtonItem
    Private WithEvents ColorPickerButton_Rect_BackColor_ButtonItem As DevComponents.DotNetBar.ButtonItem
    Private WithEvents ColorPickerButton_Ellipse_Line_ButtonItem As DevComponents.DotNetBar.ButtonItem
    Private WithEvents ColorPickerButton_Ellipse_BackColor_ButtonItem As DevComponents.DotNetBar.ButtonItem
    Private WithEvents ColorPickerButton_Highlight_ButtonItem As DevComponents.DotNetBar.ButtonItem
    Private abort_exit As Boolean = False
    Private Download_Contents_Execute As Boolean = False
    Public array_CourseID As New ArrayList
    Public array_CourseName As New ArrayList
    Public array_StartDate As New ArrayList
    Public array_CourseSchID As New ArrayList
    Public array_DocumentFile As New ArrayList
    Public array_DocumentTitle As New ArrayList
    Public array_Message As New ArrayList


#End Region

    ''' <summary>
    ''' Common.setLocale runs before InitializeComponent, so the locale is already in place when the
    ''' designer creates and labels the controls.
    ''' </summary>
    Public Sub New()
        Common.setLocale()
        InitializeComponent()
    End Sub

#Region "Windows Procedure Control"
    ''' <summary>
    ''' apply proxy server conf
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub setProxyServer()
        If g_ProxySetting Then
            Return
        End If
        ' The proxy address is plain concatenation, so g_ProxyAddr "proxy" and g_ProxyPort "8080"
        ' give "proxy:8080".
        g_Proxy = New System.Net.WebProxy(g_ProxyAddr & ":" & g_ProxyPort)

        ' Domain authentication takes precedence: the logged-on user's default credentials are
        ' used and g_ProxyUser is ignored. If domain authentication is off and g_ProxyUser is
        ' empty, no credentials are assigned to the proxy.
        If (g_ProxyDomman) Then
            g_Proxy.Credentials = CredentialCache.DefaultCredentials
        ElseIf g_ProxyUser <> "" Then
            g_Proxy.Credentials = New NetworkCredential(g_ProxyUser, g_ProxyPass)
        End If
    End Sub
    Private Sub Form1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' When the form is activated while it is still minimized, the window-control button is
        ' switched to the mini_26 image. In any other window state the image is left unchanged.
        If Me.WindowState = FormWindowState.Minimized Then
            ButtonItem_WindowControl.Image = My.Resources.mini_26
        End If
    End Sub
    Private Sub Form1_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        ' F1 opens the help file named by HelpProvider1 (at its default page; Mono's overload with a
        ' HelpNavigator does nothing).
        Help.ShowHelp(Me, Me.HelpProvider1.HelpNamespace)
    End Sub
    Private Sub Form1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' With no document form, every key falls through and nothing happens.
        Dim fd As FormDocument = Me.GetFormDocument
        If fd Is Nothing Then Return
        ' Alt+Left moves the document's PDF view back one page and Alt+Right moves it forward. Any
        ' other key or combination is ignored. Because `And` evaluates both operands, e.Alt is
        ' read even when the key does not match.
        If e.KeyCode = Keys.Left And e.Alt Then
            fd.PdfPageView1.GoToPrevPage()
            Return
        ElseIf e.KeyCode = Keys.Right And e.Alt Then
            fd.PdfPageView1.GoToNextPage()
            Return
        End If
    End Sub
#End Region


End Class
