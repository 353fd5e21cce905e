Imports System.Threading
Imports System.Net
Imports System.Net.Sockets

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Test harness: runs the program's forms on one UI thread, starts the stand-in server on a free loopback port,
' writes the config file that the program reads from its command line, and answers the dialogs it opens.
' tests/run starts the runner with the argument "config=allaBex.txt", which Form1_Load takes as its .txt config.
Public Module Harness
    Public Const ConfigFile As String = "config=allaBex.txt"
    Private uiThread As Thread
    Private uiControl As Control
    Private server As Process
    Private serverBase As String
    Private answers As New List(Of Func(Of Form, Boolean))
    Private WithEvents answerTimer As Windows.Forms.Timer

    ' Runs body on the UI thread and waits for it; an exception in body fails the calling test.
    Public Sub OnUi(body As Action)
        If uiThread Is Nothing OrElse Not uiThread.IsAlive Then
            Dim ready As New ManualResetEvent(False)
            uiThread = New Thread(Sub()
                                      uiControl = New Control()
                                      uiControl.CreateControl()
                                      answerTimer = New Windows.Forms.Timer With {.Interval = 100, .Enabled = True}
                                      ready.Set()
                                      Application.Run()
                                  End Sub)
            uiThread.IsBackground = True
            uiThread.SetApartmentState(ApartmentState.STA)
            uiThread.Start()
            ready.WaitOne()
        End If
        Dim err As Exception = Nothing
        uiControl.Invoke(Sub()
                             Try
                                 body()
                             Catch ex As Exception
                                 err = ex
                             End Try
                             answers.Clear()
                         End Sub)
        If err IsNot Nothing Then Throw New Exception(err.GetType().Name & ": " & err.Message & vbLf & err.StackTrace, err)
    End Sub

    ' The next form of type T that is open (also a modal one), and for which ready holds, is handed to act, once.
    Public Sub Answer(Of T As Form)(act As Action(Of T), Optional ready As Func(Of T, Boolean) = Nothing)
        answers.Add(Function(f As Form)
                        If Not (TypeOf f Is T AndAlso f.Visible) OrElse (ready IsNot Nothing AndAlso Not ready(DirectCast(f, T))) Then Return False
                        act(DirectCast(f, T))
                        Return True
                    End Function)
    End Sub

    Private Sub answerTimer_Tick(sender As Object, e As EventArgs) Handles answerTimer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            For Each a In answers.ToList()
                If a(f) Then answers.Remove(a) : Exit For
            Next
        Next
    End Sub

    ' Lets the UI thread work until cond holds; False when it still doesn't after the given seconds.
    Public Function Pump(cond As Func(Of Boolean), Optional seconds As Integer = 20) As Boolean
        Dim until = Date.Now.AddSeconds(seconds)
        While Not cond()
            If Date.Now > until Then Return False
            Application.DoEvents()
            Thread.Sleep(20)
        End While
        Return True
    End Function

    ' Mono's WindowsFormsSynchronizationContext posts to one control made on the first UI thread; a later test runs on
    ' a new UI thread, where awaited web requests (Download_PDF) would never complete.
    Public Sub OwnSyncContext()
        Dim fi = GetType(WindowsFormsSynchronizationContext).GetField("invoke_control", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic)
        If fi Is Nothing OrElse Not CType(fi.GetValue(Nothing), Control).InvokeRequired Then Return
        Dim c As New Control
        c.CreateControl()
        fi.SetValue(Nothing, c)
    End Sub

    Public ReadOnly Property RepoRoot As String
        Get
            Dim d = AppDomain.CurrentDomain.BaseDirectory
            While Not Directory.Exists(Path.Combine(d, "stubs"))
                d = Path.GetDirectoryName(d.TrimEnd("/"c))
            End While
            Return d
        End Get
    End Property

    ' Base URL of the stand-in server, started once for the whole run on a free loopback port with a fresh work folder.
    Public ReadOnly Property ServerUrl As String
        Get
            If server Is Nothing Then
                Dim l As New TcpListener(IPAddress.Loopback, 0)
                l.Start()
                Dim port = CType(l.LocalEndpoint, IPEndPoint).Port
                l.Stop()
                Dim exe = Path.Combine(RepoRoot, "stubs/server/bin/Debug/net48/allaBexServer.exe")
                Dim work = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "server")
                server = Process.Start(New ProcessStartInfo("mono", String.Format("""{0}"" {1} ""{2}"" ""{3}""", exe, port, Path.Combine(Path.GetDirectoryName(exe), "data"), work)) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
                server.StandardOutput.ReadLine()
                AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() server.Kill()
                serverBase = "http://127.0.0.1:" & port
            End If
            Return serverBase
        End Get
    End Property

    ' Writes the program's config: every URL at the stand-in server (auto-configured from it), then the given key,value lines.
    Public Sub WriteConfig(ParamArray lines() As String)
        File.WriteAllLines(ConfigFile, {"autoconfig,1", "configserver_url," & ServerUrl}.Concat(lines))
    End Sub
End Module
