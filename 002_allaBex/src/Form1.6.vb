' Keeps the form subscribed to the message server's event stream and hands each received record to
' the form. sseStart opens the stream with a new cancellation source, and sseStop cancels it,
' detaches both handlers and drops the EventSource. sseReceiveStop and sseReceiveStart only detach
' and reattach the handlers, so the connection stays open while incoming events are ignored. The
' state handler tracks the connection on ButtonItem_httpstatus. The receive handler splits each
' payload into records and shows or forwards them.
Imports System.Threading

Imports DevComponents.AdvTree
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Controls
Imports DevComponents.Editors
Imports DevComponents.DotNetBar.Command
Imports DevComponents.DotNetBar.Metro
Imports allaBex.iSSUtil.Common
Imports EventSource4Net

Partial Public Class Form1
    Inherits DevComponents.DotNetBar.Metro.MetroAppForm
    Private Const max_bookmark_count As Integer = 1000

    Private Sub sseStart()

        cts = New CancellationTokenSource()

        ' The stream URL is the message URL with eventstream.php in place of restmessage.php; a
        ' room such as "#aaa" is sent as "%23aaa" so the hash is not read as a URL fragment.
        Dim src As String = serverMessage_URL.Replace("restmessage.php", "eventstream.php") & "?mode=recv&v=1&from=" & g_iesUserID & "&group=" & my_room.Replace("#", "%23")
        If Not g_messagefirst Then
            'メッセージ受信済みフラグが false なら送信履歴を取得可能
            g_messagefirst = True
            ' Because g_messagefirst is set just above, only the first connection in the session
            ' asks the server to reset.
            src = src & "&reset=yes"
        End If

        eventSource = New EventSource(New Uri(src), max_bookmark_count)
        AddHandler eventSource.StateChanged, AddressOf eventSource_stateChaged
        AddHandler eventSource.EventReceived, AddressOf eventSource_eventReceived

        eventSource.Start(cts.Token)
        Trace.WriteLine("EventSource started")
    End Sub
    Private Sub sseReceiveStart()
        'イベントの再登録
        AddHandler eventSource.StateChanged, AddressOf eventSource_stateChaged
        AddHandler eventSource.EventReceived, AddressOf eventSource_eventReceived
        Trace.WriteLine("EventSource started Receive")
    End Sub

    Private Sub sseReceiveStop()
        'イベントの削除
        RemoveHandler eventSource.StateChanged, AddressOf eventSource_stateChaged
        RemoveHandler eventSource.EventReceived, AddressOf eventSource_eventReceived
        Trace.WriteLine("EventSource stopped Receive")
    End Sub
    Private Sub sseStop()
        If Not cts Is Nothing Then
            'Close all connections that were established using this EventSource
            Try
                cts.Cancel()
                cts = Nothing
                Trace.WriteLine("EventSource stoped")
            Catch ex As Exception
                Trace.WriteLine("EventSource stoped Error " & ex.Message)
            End Try

            ' Detaching here stops the discarded source from calling back into the form after it
            ' is set to Nothing.
            RemoveHandler eventSource.StateChanged, AddressOf eventSource_stateChaged
            RemoveHandler eventSource.EventReceived, AddressOf eventSource_eventReceived

            eventSource = Nothing
        End If
    End Sub

    Private Sub eventSource_stateChaged(sender As Object, e As StateChangedEventArgs)
        Trace.WriteLine("state=" & CInt(e.State).ToString())
        If e.State = EventSourceState.OPEN Then
            'The state of EventSource has been changed, however EventSource is still active
            'Continue to listen for server
            If Not cts Is Nothing Then
                ' Start is called again with the same token, so a later cts.Cancel in sseStop
                ' still ends this listening.
                eventSource.Start(cts.Token)
            End If
            ButtonItem_httpstatus.Enabled = True
        ElseIf e.State = EventSourceState.CONNECTING Then
            ButtonItem_httpstatus.Enabled = False
        End If
    End Sub

    Private Sub eventSource_eventReceived(sender As Object, e As ServerSentEventReceivedEventArgs)
        '{"from_id":"https://localhost:9000/member/IES/0000/0000/00000000", "to_group":"#aaa", "message_body":"BODY"}
        If e.Message.EventType = "ping" Then
            Return
        End If
        Trace.WriteLine(Date.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " data=[" & e.Message.Data & "]")
        If e.Message.Data <> "" Then
            ' Line feeds are dropped and records are split on character code 2, so "a,1<LF>" &
            ' ChrW(2) & "b,2" gives "a,1" and "b,2".
            Dim sepStr() As String = e.Message.Data.Replace(vbLf, "").Split(ChrW(2))
            Trace.WriteLine(Date.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " datacount=" & sepStr.Length)
            For i As Integer = 0 To sepStr.Length - 1
                Dim ev As String = sepStr(i)
                Dim data() As String = ev.Split(CChar(","))
                ' The first comma-separated field selects the handling: "message" records are
                ' shown as a dialog, and all others go to SetData.
                If data(0) = "message" Then
                    MsgBox(ev, vbOKOnly, oTitle)
                Else
                    Trace.WriteLine(Date.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") & " SetData[" & ev & "]")
                    Dim proc As ProcBridge = AddressOf SetData
                    ' Invoke runs SetData on the thread that owns the form and waits until it
                    ' returns.
                    Invoke(proc, 1, ev.ToString)
                End If
            Next
        End If
    End Sub

End Class
' End of namespace
