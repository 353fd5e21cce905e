/*
 * Checks the multicaster from the host's side by subscribing to the control's events and then
 * making viewer calls. One test checks that the sender and the argument values reach the handlers
 * unchanged. Another checks that answers written into event objects come back as out values, with
 * the last handler winning. A third checks that default values come back when nobody answers.
 */
using AxViewerX;
using ViewerX;
using Xunit;

// The rules AxInteropViewerX.cs states for the multicaster. The control is a Windows Forms
// control, so under Mono these run with an X display (Xvfb).
public class MulticasterTests
{
    /// <summary>
    /// xUnit creates a new class instance for each test, so every test starts with a fresh control
    /// that has no handlers attached.
    /// </summary>
    readonly AxCSC_ViewerXControl control = new AxCSC_ViewerXControl();
    /// <summary>
    /// A new multicaster is built on every access, so these checks never depend on state kept
    /// inside one multicaster.
    /// </summary>
    AxCSC_ViewerXControlEventMulticaster Viewer => new AxCSC_ViewerXControlEventMulticaster(control);

    [Fact]
    public void Handlers_see_the_control_as_sender_and_the_viewer_values()
    {
        // addr starts as "" rather than null, so Assert.Null proves the handler ran and that a
        // null address got through.
        object connected = null, dimension = null; int w = 0, h = 0; string addr = "";
        control.ConnectedEvent += (s, e) => connected = s;
        control.ServerDimension += (s, e) => { dimension = s; w = e.nWidth; h = e.nHeight; };
        control.ConnectionAccepted += (s, e) => addr = e.bstrServerAddress;
        Viewer.Connected();
        // A negative height checks that values are passed through without any range check.
        Viewer.ServerDimension(800, -1);
        Viewer.ConnectionAccepted(null);
        Assert.Same(control, connected);
        Assert.Same(control, dimension);
        Assert.Equal((800, -1), (w, h));
        Assert.Null(addr);
    }

    [Fact]
    public void Out_values_are_copied_back_after_all_handlers()
    {
        bool firstSawOwnAnswer = false;
        control.AuthenticationFailed += (s, e) => e.pbCancelAndDontPromptForPassword = true;
        control.AuthenticationFailed += (s, e) => { firstSawOwnAnswer = e.pbCancelAndDontPromptForPassword; e.pbCancelAndDontPromptForPassword = false; };
        control.OnAutoReconnecting += (s, e) => e.pArcContinueStatus = (AutoReconnectContinueState)1;
        control.OnAutoReconnecting += (s, e) => e.pArcContinueStatus = (AutoReconnectContinueState)2;
        Viewer.AuthenticationFailed((AuthenticationStage)1, out bool cancel);
        Viewer.OnAutoReconnecting(1, out AutoReconnectContinueState status);
        Assert.True(firstSawOwnAnswer);
        Assert.False(cancel);
        Assert.Equal((AutoReconnectContinueState)2, status);
    }

    [Fact]
    public void Defaults_go_back_when_no_handler_sets_them()
    {
        Viewer.AuthenticationFailed((AuthenticationStage)1, out bool cancel);
        Viewer.OnAutoReconnecting(1, out AutoReconnectContinueState status);
        Assert.False(cancel);
        Assert.Equal(default(AutoReconnectContinueState), status);
        // These handlers subscribe but do not answer, which checks that a handler being present
        // does not change the default result.
        control.AuthenticationFailed += (s, e) => { };
        control.OnAutoReconnecting += (s, e) => { };
        Viewer.AuthenticationFailed((AuthenticationStage)1, out cancel);
        Viewer.OnAutoReconnecting(2, out status);
        Assert.False(cancel);
        Assert.Equal(default(AutoReconnectContinueState), status);
    }
}
