using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using Microsoft.Win32;
using Xunit;

/// <summary>
/// The calibrator started as its user starts it, on one machine of the registry ("Mill": X, a
/// second axis coupled to X, Y; ready and brake on outputs 1 and 3), online over LAN to the board
/// stand-in, which licenses no axis.
/// </summary>
public class Calibrator
{
    public TalbeLia.MainForm Form;
    public readonly List<string> Messages = new List<string>();

    public Calibrator()
    {
        Assert.StartsWith("/tmp/", Environment.GetEnvironmentVariable("HOME"));
        RegistryKey Mill = TalbeLia.MainForm.Brineto.CreateSubKey("Mill");
        Mill.SetValue("Enabled", "True");
        Mill.SetValue("Text", "Mill");
        RegistryKey Sys = Mill.CreateSubKey("System");
        Sys.SetValue("PulseDivider", "1");
        Axis(Sys, 1, "Name", "x", "Step", "0.01");
        Axis(Sys, 2, "SameAs", "1");
        Axis(Sys, 3, "Name", "y", "Step", "0.02");
        Out(Sys, 1, "ReadyPin");
        Out(Sys, 3, "BrakePin");
        // The link on a loopback address of this process's own, apart from any other test run's board on port 3000.
        var Settings = (System.Configuration.ApplicationSettingsBase)typeof(JalreRio.Driver).Assembly
            .GetType("JalreRio.Properties.Settings").GetProperty("Default").GetValue(null);
        int Id = System.Diagnostics.Process.GetCurrentProcess().Id;
        string Address = "127." + (Id >> 16 & 255) + "." + (Id >> 8 & 255) + "." + (Id & 255);
        Settings["LANAddress"] = Address;
        new Thread(() => Board.Run(Address)) { IsBackground = true }.Start();

        // The window runs on a thread of its own; message boxes are read and closed as they come.
        var Window = new Thread(() =>
        {
            var Closer = new System.Windows.Forms.Timer { Interval = 50, Enabled = true };
            Closer.Tick += delegate
            {
                foreach (Form F in Application.OpenForms.Cast<Form>().Where(F => F.GetType().Name == "MessageBoxForm").ToList())
                {
                    lock (Messages) Messages.Add((string)F.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(F));
                    F.Close();
                }
            };
            Form = new TalbeLia.MainForm();
            Application.Run(Form);
        });
        Window.SetApartmentState(ApartmentState.STA);
        Window.IsBackground = true;
        Window.Start();
        Pump(() => Form != null && Form.IsHandleCreated && UI(() => Form.Text.EndsWith("( Online )") && Messages.Count > 0));
    }

    public T UI<T>(Func<T> Function)
    {
        return (T)Form.Invoke(Function);
    }

    static void Axis(RegistryKey Sys, int N, params string[] Values)
    {
        RegistryKey A = Sys.CreateSubKey("Axes").CreateSubKey("Axis" + N);
        A.SetValue("Enabled", "True");
        for (int i = 0; i < Values.Length; i += 2) A.SetValue(Values[i], Values[i + 1]);
    }

    static void Out(RegistryKey Sys, int N, string Link)
    {
        RegistryKey O = Sys.CreateSubKey("OutPorts").CreateSubKey("OutPort" + N.ToString("00"));
        O.SetValue("Enabled", "True");
        O.SetValue("Link", Link);
    }

    public static void Pump(Func<bool> Done)
    {
        for (int i = 0; i < 1000 && !Done(); i++) Thread.Sleep(10);
        Assert.True(Done());
    }

    public T Get<T>(string Name)
    {
        return (T)typeof(TalbeLia.MainForm).GetField(Name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(Form);
    }

    /// <summary>Calls a handler of the window on its thread.</summary>
    public void Call(string Name, params object[] Arguments)
    {
        UI(() => typeof(TalbeLia.MainForm).GetMethod(Name, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(Form, Arguments));
    }
}

public class MainFormTests : IClassFixture<Calibrator>
{
    readonly Calibrator C;
    public MainFormTests(Calibrator C) { this.C = C; }

    /// <summary>Selects the axis at Index of the list as the window would list it.</summary>
    JalreRio.Axis Select(int Index)
    {
        ComboBox AxisC = C.Get<ComboBox>("AxisC");
        C.UI(() =>
        {
            AxisC.Items.Clear();
            AxisC.Items.AddRange(new object[] { " X", " Y" });
            return AxisC.SelectedIndex = Index;
        });
        return C.Get<JalreRio.Axis>("SAxis");
    }

    [Fact]
    public void StartsOnTheChosenMachineAndStopsAtTheLicence()
    {
        Assert.Equal("Mill - ( Online )", C.Form.Text);
        Assert.Equal("1001", C.Get<Label>("SerialValue").Text);
        Assert.Equal("0", C.Get<Label>("ActiveAxesValue").Text);
        // Three enabled axes, none licensed: jogging and calibrating stay off, with the message.
        lock (C.Messages) Assert.Contains("Active Axis is not enough.", C.Messages);
        Assert.False(C.Get<GroupBox>("JogGroup").Enabled);
        Assert.False(C.Get<GroupBox>("CalibrationGroup").Enabled);
        // Ready and brake: outputs 1 and 3.
        Calibrator.Pump(() => JalreRio.Simulator.Controller.OutPort == (JalreRio.Driver.IOPin)5);
        // With no axis ever chosen, a location report leaves the window as it is.
        typeof(TalbeLia.MainForm).GetField("SAxis", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(C.Form, null);
        C.Call("SolteZa_LocationChanged", new double[3]);
    }

    [Fact]
    public void WrongActivationCodeIsStoredAndRefused()
    {
        TextBox ACode = C.Get<TextBox>("ACode");
        C.UI(() => ACode.Text = "1234567890123456");
        C.Call("ACode_Validating", null, null);
        Assert.Equal("1234-5678-9012-3456", TalbeLia.MainForm.Brineto.GetValue("ACode"));
        Assert.Equal("0", C.Get<Label>("ActiveAxesValue").Text);
        Assert.Null(C.Get<JalreRio.Driver>("SolteZa").RegisterKey);
    }

    [Fact]
    public void AxisListSkipsTheCoupledAxisAndSavesAStepEdit()
    {
        // The second axis is coupled to the first (SameAs 1), as the licensed SetAxis couples it.
        C.UI(() => { C.Get<JalreRio.Driver>("SolteZa").Couple(0, 1, 1); return 0; });
        JalreRio.Axis Y = Select(1);
        Assert.Equal(2, Y.Index);
        ComboBox StepT = C.Get<ComboBox>("StepT");
        C.UI(() => StepT.Text = "0,025");
        C.Call("StepT_KeyPress", StepT, new KeyPressEventArgs((char)13));
        Assert.Equal(0.025, Y.Step);
        Assert.Equal("0.025", Microsoft.Win32.Registry.CurrentUser.OpenSubKey(@"Software\BrinetoCAM-Pro\Mill\System\Axes\Axis3").GetValue("Step"));
    }

    [Fact]
    public void CalibrationTakesTheMeasuredOverTheCountedDistance()
    {
        JalreRio.Axis X = Select(0);
        C.UI(() => X.Step = 0.01);
        double X0 = X.Location;
        C.Call("Mode_Click", null, null);
        C.Call("FCStart_Click", null, null);
        // An incremental jog of the default 10, then the ruler shows 9.8.
        C.Call("CJogP_MouseDown", null, null);
        Calibrator.Pump(() => !C.UI(() => C.Get<ProgressBar>("ProgressBar").Visible));
        Assert.Equal(X0 + 10, X.Location, 9);
        C.UI(() => C.Get<TextBox>("FCLocation1").Text = "0");
        C.UI(() => C.Get<TextBox>("FCLocation2").Text = "9,8");
        C.Call("FCalibrate_Click", null, null);
        Assert.Equal(0.0098, X.Step, 12);
        Assert.Equal(C.Get<ComboBox>("StepT").Text, Microsoft.Win32.Registry.CurrentUser.OpenSubKey(@"Software\BrinetoCAM-Pro\Mill\System\Axes\Axis1").GetValue("Step"));
    }
}
