' Stand-in for EventSource4Net: a server-sent-events client. It GETs the Uri, reads "event:",
' "data:" and "retry:" lines (an empty line dispatches the event), raises StateChanged and
' EventReceived on its own thread, reconnects when the stream ends or fails and stops when the
' CancellationToken is cancelled.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading

Namespace EventSource4Net

    ''' <summary>
    ''' This stub has no CLOSED state and raises only these two, whereas EventSource4Net also
    ''' reports CLOSED when the connection ends.
    ''' </summary>
    Public Enum EventSourceState
        CONNECTING
        OPEN
    End Enum

    Public Class ServerSentEvent
        Public Property EventType As String
        Public Property Data As String
    End Class

    Public Class ServerSentEventReceivedEventArgs
        Inherits EventArgs
        Public Sub New(message As ServerSentEvent)
            Me.Message = message
        End Sub
        Public ReadOnly Property Message As ServerSentEvent
    End Class

    Public Class StateChangedEventArgs
        Inherits EventArgs
        Public Sub New(state As EventSourceState)
            Me.State = state
        End Sub
        Public ReadOnly Property State As EventSourceState
    End Class

    Public Class EventSource
        Public Event StateChanged As EventHandler(Of StateChangedEventArgs)
        Public Event EventReceived As EventHandler(Of ServerSentEventReceivedEventArgs)
        Private ReadOnly m_url As Uri
        Private m_retry As Integer
        Private m_thread As Thread

        ' timeout: milliseconds to wait before a reconnect, until the server sends "retry:".
        Public Sub New(url As Uri, timeout As Integer)
            m_url = url
            m_retry = timeout
        End Sub

        ' Does nothing while the connection loop is already running.
        Public Sub Start(cancellationToken As CancellationToken)
            SyncLock Me
                If m_thread IsNot Nothing AndAlso m_thread.IsAlive Then Return
                m_thread = New Thread(Sub() Run(cancellationToken)) With {.IsBackground = True}
                m_thread.Start()
            End SyncLock
        End Sub

        Private Sub Run(ct As CancellationToken)
            Do Until ct.IsCancellationRequested
                RaiseEvent StateChanged(Me, New StateChangedEventArgs(EventSourceState.CONNECTING))
                Try
                    Dim req As HttpWebRequest = CType(WebRequest.Create(m_url), HttpWebRequest)
                    req.Accept = "text/event-stream" : req.Timeout = Timeout.Infinite : req.ReadWriteTimeout = Timeout.Infinite
                    Using reg As CancellationTokenRegistration = ct.Register(Sub() req.Abort()), resp As WebResponse = req.GetResponse(), rd As New StreamReader(resp.GetResponseStream(), Encoding.UTF8)
                        RaiseEvent StateChanged(Me, New StateChangedEventArgs(EventSourceState.OPEN))
                        Read(rd, ct)
                    End Using
                Catch ex As Exception
                    Trace.WriteLine("EventSource: " & ex.Message)
                End Try
                ct.WaitHandle.WaitOne(m_retry)
            Loop
        End Sub

        Private Sub Read(rd As StreamReader, ct As CancellationToken)
            Dim type As String = "", data As New StringBuilder
            Do
                Dim line As String = rd.ReadLine()
                If line Is Nothing OrElse ct.IsCancellationRequested Then Return
                If line = "" Then
                    If data.Length > 0 Then
                        Dim ev As New ServerSentEvent With {.EventType = If(type = "", "message", type), .Data = data.ToString(0, data.Length - 1)}
                        RaiseEvent EventReceived(Me, New ServerSentEventReceivedEventArgs(ev))
                    End If
                    type = ""
                    data.Clear()
                    Continue Do
                End If
                Dim i As Integer = line.IndexOf(":"c)
                If i = 0 Then Continue Do
                Dim field As String = If(i < 0, line, line.Substring(0, i))
                Dim value As String = If(i < 0, "", line.Substring(i + 1))
                If value.StartsWith(" ") Then value = value.Substring(1)
                Select Case field
                    Case "event" : type = value
                    Case "data" : data.Append(value).Append(vbLf)
                    Case "retry" : Integer.TryParse(value, m_retry)
                End Select
            Loop
        End Sub
    End Class

End Namespace
