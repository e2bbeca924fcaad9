// Example: the wrapper refuses calls until a control is attached, then hands them on to it.
// No ActiveX control can be created here, so this does AxHost's part with the stand-in
// control: it hands the created control to the wrapper and calls AttachInterfaces.
using System;
using System.Reflection;
using System.Windows.Forms;
using AxUserCtlSim;
using UserCtlSim;

static class AxUserCtlSimExample
{
    static void Main(string[] args)
    {
        var wrapper = new AxUserControlSim();
        try
        {
            wrapper.InitializeControl();
        }
        catch (AxHost.InvalidActiveXStateException e)
        {
            Console.WriteLine("Refused before attach: " + e);
        }

        var control = new UserControlSim();
        typeof(AxHost).GetField("instance", BindingFlags.Instance | BindingFlags.NonPublic).SetValue(wrapper, control);
        typeof(AxUserControlSim).GetMethod("AttachInterfaces", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(wrapper, null);

        wrapper.SetStdExePath = AppDomain.CurrentDomain.BaseDirectory;
        foreach (string arg in args)
        {
            string fname = arg;
            wrapper.openfile(ref fname);
        }
        object text = args.Length + " file(s) opened, exe path " + wrapper.SetStdExePath;
        wrapper.Dispshans(ref text);
        Console.WriteLine("Reached the control: " + string.Join(", ", control.Received));
        Console.WriteLine("copytofile: " + wrapper.copytofile());
    }
}
