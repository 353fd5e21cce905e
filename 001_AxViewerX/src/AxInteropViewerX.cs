/*
 * Turns the viewer COM control's event callbacks into .NET events on the hosting control. The
 * multicaster is the sink object that receives the interface callbacks. Each of its methods wraps
 * the callback's arguments in a small event-data object, or a plain EventArgs, and hands it to the
 * parent control's matching raise method, with the parent as sender. Two callbacks have out
 * parameters. Their event objects carry a writable field that handlers may set, and the sink reads
 * that field back only after the raise call returns. The delegates at the end give a typed handler
 * signature for each event-data class.
 */
namespace AxViewerX
{
    using System;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;
    using ViewerX;

    /// <summary>
    /// Holds the width and height from the ServerDimension callback, copied unchanged from its
    /// arguments.
    /// </summary>
    public class _INorneLorVNCViewerEvents_ServerDimensionEvent
    {

        public int nWidth;

        public int nHeight;
        public _INorneLorVNCViewerEvents_ServerDimensionEvent(int nWidth, int nHeight)
        {
            this.nWidth = nWidth;
            this.nHeight = nHeight;
        }
    }

    public class _INorneLorVNCViewerEvents_ConnectionAcceptedEvent
    {

        /// <summary>
        /// Passed through without checks, so a null address from the callback reaches handlers as
        /// null.
        /// </summary>
        public string bstrServerAddress;
        public _INorneLorVNCViewerEvents_ConnectionAcceptedEvent(string bstrServerAddress)
        {
            this.bstrServerAddress = bstrServerAddress;
        }
    }

    public class _INorneLorVNCViewerEvents_AuthenticationFailedEvent
    {

        public  AuthenticationStage stage;
        /// <summary>
        /// The constructor does not set this field, so it starts false. Handlers may set it during
        /// the raise call, and AuthenticationFailed returns whatever value it holds afterwards.
        /// </summary>
        public bool pbCancelAndDontPromptForPassword;
        public _INorneLorVNCViewerEvents_AuthenticationFailedEvent(AuthenticationStage stage)
        {
            this.stage = stage;
        }
    }

    public class _INorneLorVNCViewerEvents_OnChatMessageSendEvent
    {

        public string messageText;
        public _INorneLorVNCViewerEvents_OnChatMessageSendEvent(string messageText)
        {
            this.messageText = messageText;
        }
    }

    public class _INorneLorVNCViewerEvents_OnChatMessageReceivedEvent
    {

        public string messageText;
        public _INorneLorVNCViewerEvents_OnChatMessageReceivedEvent(string messageText)
        {
            this.messageText = messageText;
        }
    }

    public class _INorneLorVNCViewerEvents_OnDisableRemoteInputChangedEvent
    {

        /// <summary>
        /// Copied as-is from the callback's parameter; no inversion is applied here, despite the
        /// event's name.
        /// </summary>
        public bool remoteInputEnabled;
        public _INorneLorVNCViewerEvents_OnDisableRemoteInputChangedEvent(bool remoteInputEnabled)
        {
            this.remoteInputEnabled = remoteInputEnabled;
        }
    }

    public class _INorneLorVNCViewerEvents_OnAutoReconnectingEvent
    {

        public int attemptCount;
        /// <summary>
        /// The constructor leaves this at the enum's default value. OnAutoReconnecting reports
        /// whatever a handler leaves here, so for attempt 3 with no handler changing it, the
        /// default goes back to the caller.
        /// </summary>
        public AutoReconnectContinueState pArcContinueStatus;
        public _INorneLorVNCViewerEvents_OnAutoReconnectingEvent(int attemptCount)
        {
            this.attemptCount = attemptCount;
        }
    }


    /// <summary>
    /// ClassInterfaceType.None means COM sees this object only through the interfaces it
    /// implements, so callbacks reach it through the events interface.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public class AxCSC_ViewerXControlEventMulticaster : _INorneLorVNCViewerEvents
    {
        /// <summary>
        /// The control whose raise methods receive every forwarded callback; it is also passed as
        /// sender, in place of this sink object.
        /// </summary>
        AxCSC_ViewerXControl parent;
        public AxCSC_ViewerXControlEventMulticaster(AxCSC_ViewerXControl parent)
        {
            this.parent = parent;
        }
        public virtual void Connected()
        {
            // Callbacks without arguments send a fresh EventArgs instead of a typed event object.
            EventArgs e = new EventArgs ();
            parent.RaiseOnConnectedEvent(this.parent, e);
        }
        public virtual void Disconnected()
        {
            EventArgs e = new EventArgs ();
            parent.RaiseOnDisconnected(this.parent, e);
        }

        public virtual void ServerDimension(int nWidth, int nHeight)
        {
            _INorneLorVNCViewerEvents_ServerDimensionEvent e = new _INorneLorVNCViewerEvents_ServerDimensionEvent(nWidth, nHeight);
            parent.RaiseOnServerDimension(this.parent, e);
        }
        public virtual void ScreenUpdated()
        {
            EventArgs e = new EventArgs ();
            parent.RaiseOnScreenUpdated(this.parent, e);
        }
        public virtual void Connecting()
        {
            EventArgs e = new EventArgs ();
            parent.RaiseOnConnecting(this.parent, e);
        }
        public virtual void RequestShow()
        {
            EventArgs e = new EventArgs ();
            parent.RaiseOnRequestShow(this.parent, e);
        }
        public virtual void RequestHide()
        {
            EventArgs e = new EventArgs ();
            parent.RaiseOnRequestHide(this.parent, e);
        }

        /// <summary>
        /// The address is wrapped as received, and the same event object goes to the parent's raise
        /// method.
        /// </summary>
        public virtual void ConnectionAccepted(string bstrServerAddress)
        {
            _INorneLorVNCViewerEvents_ConnectionAcceptedEvent e = new _INorneLorVNCViewerEvents_ConnectionAcceptedEvent(bstrServerAddress);
            parent.RaiseOnConnectionAccepted(this.parent, e);
        }

        /// <summary>
        /// The out value can only be read once handlers have run, so the raise call must come
        /// before the assignment. Reversing the order would return the unset false every time.
        /// </summary>
        public virtual void AuthenticationFailed(AuthenticationStage stage, out bool pbCancelAndDontPromptForPassword)
        {
            _INorneLorVNCViewerEvents_AuthenticationFailedEvent e = new _INorneLorVNCViewerEvents_AuthenticationFailedEvent(stage);
            parent.RaiseOnAuthenticationFailed(this.parent, e);
            pbCancelAndDontPromptForPassword = e.pbCancelAndDontPromptForPassword;
        }

        public virtual void OnChatSessionStarted()
        {
            EventArgs e = new EventArgs ();
            parent.RaiseOnOnChatSessionStarted(this.parent, e);
        }

        public virtual void OnChatSessionEnded()
        {
            EventArgs e = new EventArgs ();
            parent.RaiseOnOnChatSessionEnded(this.parent, e);
        }

        public virtual void OnChatMessageSend(string messageText)
        {
            _INorneLorVNCViewerEvents_OnChatMessageSendEvent e = new _INorneLorVNCViewerEvents_OnChatMessageSendEvent(messageText);
            parent.RaiseOnOnChatMessageSend(this.parent, e);
        }

        public virtual void OnChatMessageReceived(string messageText)
        {
            _INorneLorVNCViewerEvents_OnChatMessageReceivedEvent e = new _INorneLorVNCViewerEvents_OnChatMessageReceivedEvent(messageText);
            parent.RaiseOnOnChatMessageReceived(this.parent, e);
        }

        /// <summary>
        /// The boolean goes into the event object unchanged and is not returned to the caller.
        /// </summary>
        public virtual void OnDisableRemoteInputChanged(bool remoteInputEnabled)
        {
            _INorneLorVNCViewerEvents_OnDisableRemoteInputChangedEvent e = new _INorneLorVNCViewerEvents_OnDisableRemoteInputChangedEvent(remoteInputEnabled);
            parent.RaiseOnOnDisableRemoteInputChanged(this.parent, e);
        }

        /// <summary>
        /// Same read-back pattern as AuthenticationFailed. A handler's choice of continue status
        /// only reaches the caller because the field is copied out after the raise call.
        /// </summary>
        public virtual void OnAutoReconnecting(int attemptCount, out AutoReconnectContinueState pArcContinueStatus)
        {
            _INorneLorVNCViewerEvents_OnAutoReconnectingEvent e = new _INorneLorVNCViewerEvents_OnAutoReconnectingEvent(attemptCount);
            parent.RaiseOnOnAutoReconnecting(this.parent, e);
            pArcContinueStatus = e.pArcContinueStatus;
        }
    }



    /// <summary>
    /// Each delegate takes the sender plus one of the event-data classes above, matching the
    /// argument types the multicaster builds.
    /// </summary>
    public delegate void _INorneLorVNCViewerEvents_ServerDimensionEventHandler(object sender, _INorneLorVNCViewerEvents_ServerDimensionEvent e);
    public delegate void _INorneLorVNCViewerEvents_ConnectionAcceptedEventHandler(object sender, _INorneLorVNCViewerEvents_ConnectionAcceptedEvent e);
    public delegate void _INorneLorVNCViewerEvents_AuthenticationFailedEventHandler(object sender, _INorneLorVNCViewerEvents_AuthenticationFailedEvent e);
    public delegate void _INorneLorVNCViewerEvents_OnChatMessageSendEventHandler(object sender, _INorneLorVNCViewerEvents_OnChatMessageSendEvent e);
    public delegate void _INorneLorVNCViewerEvents_OnChatMessageReceivedEventHandler(object sender, _INorneLorVNCViewerEvents_OnChatMessageReceivedEvent e);
    public delegate void _INorneLorVNCViewerEvents_OnDisableRemoteInputChangedEventHandler(object sender, _INorneLorVNCViewerEvents_OnDisableRemoteInputChangedEvent e);
    public delegate void _INorneLorVNCViewerEvents_OnAutoReconnectingEventHandler(object sender, _INorneLorVNCViewerEvents_OnAutoReconnectingEvent e);
}
