// Stand-in for ViewerX, the interop library of the ViewerX VNC viewer ActiveX control: only the
// event interface and the two enums that 001_AxViewerX/src/AxInteropViewerX.cs uses. The enums
// name no values, as the file names none; 0 is what goes back when no handler answers.
namespace ViewerX
{
    public enum AuthenticationStage { }

    public enum AutoReconnectContinueState { }

    public interface _INorneLorVNCViewerEvents
    {
        void Connected();
        void Disconnected();
        void ServerDimension(int nWidth, int nHeight);
        void ScreenUpdated();
        void Connecting();
        void RequestShow();
        void RequestHide();
        void ConnectionAccepted(string bstrServerAddress);
        void AuthenticationFailed(AuthenticationStage stage, out bool pbCancelAndDontPromptForPassword);
        void OnChatSessionStarted();
        void OnChatSessionEnded();
        void OnChatMessageSend(string messageText);
        void OnChatMessageReceived(string messageText);
        void OnDisableRemoteInputChanged(bool remoteInputEnabled);
        void OnAutoReconnecting(int attemptCount, out AutoReconnectContinueState pArcContinueStatus);
    }
}
