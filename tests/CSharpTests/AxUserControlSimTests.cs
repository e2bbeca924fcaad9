/*
 * Checks AxUserControlSim before and after a control is attached. Attach sets AxHost's private
 * instance field by reflection and then invokes AttachInterfaces. After that, calls pass to a
 * UserControlSim, whose Received list and copytofile text show what arrived. Before attach, or
 * when the attached object lacks _UserControlSim, a call must throw InvalidActiveXStateException
 * naming its member and invoke kind.
 */
using System;
using System.Reflection;
using System.Windows.Forms;
using AxUserCtlSim;
using UserCtlSim;
using Xunit;

public class AxUserControlSimTests
{
    /// <summary>
    /// Does AxHost's part, which Mono can't: hands the created control to the wrapper, then
    /// calls AttachInterfaces.
    /// </summary>
    static AxUserControlSim Attach(object control)
    {
        var wrapper = new AxUserControlSim();
        typeof(AxHost).GetField("instance", BindingFlags.Instance | BindingFlags.NonPublic).SetValue(wrapper, control);
        typeof(AxUserControlSim).GetMethod("AttachInterfaces", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(wrapper, null);
        return wrapper;
    }

    static void AssertRefused(string member, AxHost.ActiveXInvokeKind kind, Action call)
    {
        var e = Assert.Throws<AxHost.InvalidActiveXStateException>(call);
        // Building an exception with the expected member and kind and comparing the two ToString
        // results checks both without repeating the message wording.
        Assert.Equal(new AxHost.InvalidActiveXStateException(member, kind).ToString(), e.ToString());
    }

    [Fact]
    public void CallsBeforeAttachAreRefusedNamingMemberAndKind()
    {
        var wrapper = new AxUserControlSim();
        string fname = "net.txt";
        AssertRefused("openfile", AxHost.ActiveXInvokeKind.MethodInvoke, () => wrapper.openfile(ref fname));
        // A property is refused separately for reading and for writing, with PropertyGet and
        // PropertySet as the kind.
        AssertRefused("SetStdExePath", AxHost.ActiveXInvokeKind.PropertyGet, () => { var path = wrapper.SetStdExePath; });
        AssertRefused("SetStdExePath", AxHost.ActiveXInvokeKind.PropertySet, () => wrapper.SetStdExePath = "sim");
    }

    [Fact]
    public void CallsReachTheAttachedControl()
    {
        var control = new UserControlSim();
        var wrapper = Attach(control);

        wrapper.SetStdExePath = "/opt/sim";
        Assert.Equal("/opt/sim", wrapper.SetStdExePath);

        string fname = "lab1.net";
        wrapper.net_des_fromfile(ref fname);
        Assert.Equal(new[] { "net_des_fromfile lab1.net" }, control.Received);

        object shown = "show run", simulated = "ping ok";
        wrapper.Dispshans(ref shown);
        wrapper.DispSimufcont(ref simulated);
        // Both display calls append to the same text with no separator, so "show run" followed by
        // "ping ok" gives "show runping ok", and cleartextcontent empties it again.
        Assert.Equal("show runping ok", wrapper.copytofile());
        wrapper.cleartextcontent();
        Assert.Equal("", wrapper.copytofile());
    }

    [Fact]
    public void ControlWithoutTheInterfaceLeavesTheWrapperRefusing()
    {
        // A plain object does not implement _UserControlSim, and the test expects the wrapper to
        // go on refusing even after AttachInterfaces has run.
        var wrapper = Attach(new object());
        AssertRefused("copytofile", AxHost.ActiveXInvokeKind.MethodInvoke, () => wrapper.copytofile());
    }
}
