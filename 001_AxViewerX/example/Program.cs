// Plays the viewer's part: calls the multicaster as the viewer would and prints what the host's
// handlers saw and what went back to the viewer.
using System;
using AxViewerX;
using ViewerX;

static class Program
{
    static void Main()
    {
        var control = new AxCSC_ViewerXControl();
        // Calls on the multicaster play the viewer's side, and each one makes the wrapped control
        // raise the matching event.
        var viewer = new AxCSC_ViewerXControlEventMulticaster(control);
        // Since the sender is typed object, s == control compares references, so this prints True
        // only when the control itself is the sender.
        control.Connecting += (s, e) => Console.WriteLine("Connecting (sender is the control: {0})", s == control);
        control.ConnectedEvent += (s, e) => Console.WriteLine("Connected");
        control.ServerDimension += (s, e) => Console.WriteLine("ServerDimension {0}x{1}", e.nWidth, e.nHeight);
        control.OnChatMessageReceived += (s, e) => Console.WriteLine("Chat received: " + e.messageText);
        control.AuthenticationFailed += (s, e) => { Console.WriteLine("AuthenticationFailed stage {0}: cancelling", (int)e.stage); e.pbCancelAndDontPromptForPassword = true; };
        control.OnAutoReconnecting += (s, e) => { Console.WriteLine("AutoReconnecting attempt {0}", e.attemptCount); if (e.attemptCount < 3) e.pArcContinueStatus = (AutoReconnectContinueState)1; };

        viewer.Connecting();
        viewer.Connected();
        viewer.ServerDimension(1280, 1024);
        viewer.OnChatMessageReceived("hello from the server");
        // AuthenticationStage declares no members, so its values can only be made by casting from
        // int.
        viewer.AuthenticationFailed((AuthenticationStage)1, out bool cancel);
        Console.WriteLine("  back to the viewer: pbCancelAndDontPromptForPassword = " + cancel);
        // Starting at 2 means attempt 2 is answered with 1, while attempt 3 fails the attemptCount
        // < 3 check and leaves pArcContinueStatus unset.
        for (int attempt = 2; attempt <= 3; attempt++)
        {
            viewer.OnAutoReconnecting(attempt, out AutoReconnectContinueState status);
            Console.WriteLine("  back to the viewer: pArcContinueStatus = " + (int)status);
        }
    }
}
