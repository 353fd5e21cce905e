/*
 * Turns the viewer's callbacks into .NET events on a Windows Forms control: there are fifteen
 * events and fifteen RaiseOn methods, one pair for each method of _INorneLorVNCViewerEvents.
 * Callbacks with no arguments use EventHandler. The others use a delegate whose event object holds
 * the callback's arguments, plus the out answer where the callback has one. The RaiseOn methods
 * are internal, so only code in this assembly can fire the events, and host code can only
 * subscribe. The control keeps no state besides its subscriber lists, so the event object is the
 * only way back to the caller. Whatever the handlers leave in it is there to be read once Invoke
 * returns.
 */
namespace AxViewerX
{
    using System;
    using System.Windows.Forms;

    /// <summary>
    /// The viewer control as a Windows Forms control. The multicaster hands it every viewer
    /// callback through a RaiseOn… method, which raises the matching event with the sender and
    /// event object it was given; handlers answer in the event object.
    /// </summary>
    public class AxCSC_ViewerXControl : Control
    {
        public event EventHandler ConnectedEvent;
        public event EventHandler Disconnected;
        /// <summary>
        /// The event object carries the viewer's arguments as fields, such as nWidth and nHeight,
        /// which handlers read directly.
        /// </summary>
        public event _INorneLorVNCViewerEvents_ServerDimensionEventHandler ServerDimension;
        public event EventHandler ScreenUpdated;
        public event EventHandler Connecting;
        public event EventHandler RequestShow;
        public event EventHandler RequestHide;
        public event _INorneLorVNCViewerEvents_ConnectionAcceptedEventHandler ConnectionAccepted;
        /// <summary>
        /// This event and OnAutoReconnecting carry a writable answer field in their event object,
        /// which is how a handler replies to the viewer's out parameter.
        /// </summary>
        public event _INorneLorVNCViewerEvents_AuthenticationFailedEventHandler AuthenticationFailed;
        public event EventHandler OnChatSessionStarted;
        public event EventHandler OnChatSessionEnded;
        public event _INorneLorVNCViewerEvents_OnChatMessageSendEventHandler OnChatMessageSend;
        public event _INorneLorVNCViewerEvents_OnChatMessageReceivedEventHandler OnChatMessageReceived;
        public event _INorneLorVNCViewerEvents_OnDisableRemoteInputChangedEventHandler OnDisableRemoteInputChanged;
        public event _INorneLorVNCViewerEvents_OnAutoReconnectingEventHandler OnAutoReconnecting;

        /// <summary>
        /// The null-conditional Invoke makes raising with no subscribers do nothing, so e keeps
        /// whatever values the caller put in it. With several subscribers, each runs in the order
        /// it was added and gets the same e.
        /// </summary>
        internal void RaiseOnConnectedEvent(object sender, EventArgs e) => ConnectedEvent?.Invoke(sender, e);
        internal void RaiseOnDisconnected(object sender, EventArgs e) => Disconnected?.Invoke(sender, e);
        internal void RaiseOnServerDimension(object sender, _INorneLorVNCViewerEvents_ServerDimensionEvent e) => ServerDimension?.Invoke(sender, e);
        internal void RaiseOnScreenUpdated(object sender, EventArgs e) => ScreenUpdated?.Invoke(sender, e);
        internal void RaiseOnConnecting(object sender, EventArgs e) => Connecting?.Invoke(sender, e);
        internal void RaiseOnRequestShow(object sender, EventArgs e) => RequestShow?.Invoke(sender, e);
        internal void RaiseOnRequestHide(object sender, EventArgs e) => RequestHide?.Invoke(sender, e);
        internal void RaiseOnConnectionAccepted(object sender, _INorneLorVNCViewerEvents_ConnectionAcceptedEvent e) => ConnectionAccepted?.Invoke(sender, e);
        /// <summary>
        /// Handlers that set pbCancelAndDontPromptForPassword all write the same field, so the last
        /// one to run decides the value the caller reads back afterwards.
        /// </summary>
        internal void RaiseOnAuthenticationFailed(object sender, _INorneLorVNCViewerEvents_AuthenticationFailedEvent e) => AuthenticationFailed?.Invoke(sender, e);
        internal void RaiseOnOnChatSessionStarted(object sender, EventArgs e) => OnChatSessionStarted?.Invoke(sender, e);
        internal void RaiseOnOnChatSessionEnded(object sender, EventArgs e) => OnChatSessionEnded?.Invoke(sender, e);
        internal void RaiseOnOnChatMessageSend(object sender, _INorneLorVNCViewerEvents_OnChatMessageSendEvent e) => OnChatMessageSend?.Invoke(sender, e);
        internal void RaiseOnOnChatMessageReceived(object sender, _INorneLorVNCViewerEvents_OnChatMessageReceivedEvent e) => OnChatMessageReceived?.Invoke(sender, e);
        internal void RaiseOnOnDisableRemoteInputChanged(object sender, _INorneLorVNCViewerEvents_OnDisableRemoteInputChangedEvent e) => OnDisableRemoteInputChanged?.Invoke(sender, e);
        /// <summary>
        /// This works the same way as AuthenticationFailed: pArcContinueStatus holds the answer,
        /// and with no handlers it stays as the caller created it.
        /// </summary>
        internal void RaiseOnOnAutoReconnecting(object sender, _INorneLorVNCViewerEvents_OnAutoReconnectingEvent e) => OnAutoReconnecting?.Invoke(sender, e);
    }
}
