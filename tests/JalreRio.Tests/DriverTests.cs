using System;
using System.Threading;
using JalreRio;
using Xunit;

// The board model (Simulator) keeps its registers in statics: one driver at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

public class DriverTests
{
    static bool BoardStarted;

    /// <summary>Opens a driver on the in-process board model ("sim"), over LAN to the board
    /// stand-in (the code's 192.168.11.100 goes to a loopback address of this process's own by the
    /// LANAddress setting, so no board of another test run on port 3000 answers) or over USB to
    /// the FTD2XX stand-in's "Brineto PC-Pro".</summary>
    static Driver Online(string Link)
    {
        if (Link == "lan" && !BoardStarted)
        {
            BoardStarted = true;
            int Id = System.Diagnostics.Process.GetCurrentProcess().Id;
            string Address = "127." + (Id >> 16 & 255) + "." + (Id >> 8 & 255) + "." + (Id & 255);
            ((System.Configuration.ApplicationSettingsBase)typeof(Driver).Assembly.GetType("JalreRio.Properties.Settings")
                .GetProperty("Default").GetValue(null))["LANAddress"] = Address;
            new Thread(() => Board.Run(Address)) { IsBackground = true }.Start();
        }
        var D = new Driver();
        var Up = new ManualResetEvent(false);
        D.OnlineChanged += v => { if (v) Up.Set(); };
        D.Open(Link == "lan" ? "192.168.11.100" : "Brineto PC-Pro", "Brineto Remote-Pro,Brineto Remote+", 3, 1, null, Link == "sim");
        Assert.True(Up.WaitOne(10000));
        Assert.NotEqual(0, (int)(D.Status.Control & Driver.ControlStatus.Enabled));
        foreach (Axis A in D.Axes) A.Enabled = true;
        return D;
    }

    static void Wait(Func<bool> Done)
    {
        for (int i = 0; i < 500 && !Done(); i++) Thread.Sleep(20);
        Assert.True(Done());
    }

    [Theory]
    [InlineData("sim")]
    [InlineData("lan")]
    [InlineData("usb")]
    public void JogToLengthAndStopWithBacklash(string Link)
    {
        Driver D = Online(Link);
        bool Counted = Link != "usb"; // the board model's pulses, in this process
        int Moves = 0;
        var Stops = new System.Collections.Concurrent.ConcurrentQueue<bool>();
        D.LocationChanged += L => Moves++;
        D.AxisStoped += (A, M) => Stops.Enqueue(M);
        D.Axes[1].Backlash = 0.05;
        int P0 = Simulator.Controller.Pulse[1];

        D.Jog(1, 2, 10);
        Wait(() => Stops.Count == 1);
        Assert.Equal(2, D.Axes[1].Location, 9);
        if (Counted) Assert.Equal(200, Simulator.Controller.Pulse[1] - P0);
        Assert.True(Moves > 5);

        // A long jog ended by Stop ramps down and reports a manual stop; the reversal adds 5
        // backlash pulses.
        D.Jog(1, -1000, 10);
        Thread.Sleep(300);
        D.Stop(1);
        Wait(() => Stops.Count == 2);
        bool Manual;
        Stops.TryDequeue(out Manual);
        Assert.False(Manual);
        Stops.TryDequeue(out Manual);
        Assert.True(Manual);
        double Back = D.Axes[1].Location;
        Assert.InRange(Back, -2, 1.5);
        if (Counted) Assert.Equal(Math.Round(Back / 0.01) - 5, Simulator.Controller.Pulse[1] - P0);
        Assert.Equal(Driver.AxisFlag.None, D.Status.Jog);

        // A jog from rest toward an active limit (a normally closed pin that reads open) stays put.
        D.Axes[1].PLimitPinNC = true;
        D.Axes[1].PLimitPin = (Driver.IOPin)1;
        Thread.Sleep(100);
        D.Jog(1, 2, 10);
        Thread.Sleep(500);
        Assert.Equal(Back, D.Axes[1].Location);
        D.Close();
    }

    [Fact]
    public void PathRunsToItsEnd()
    {
        Driver D = Online("sim");
        ToolPath P = D.MainPath;
        P.Feed = 20;
        P.Traverse = 40;
        P.Begin();
        P.AddLine(new double[] { 1, 0, 0 }, true, "G0 X1");
        P.AddLine(new double[] { 1, 1, 0.5 }, false, "G1 Y1 Z0.5");
        P.AddArc(new double[] { 0, 2, 0.5 }, 1, 2, false, "G3 X0 Y2 I0 J1");
        P.End();
        Assert.NotEqual(0, (int)(D.Status.Control & Driver.ControlStatus.Constructed));
        int[] P0 = (int[])Simulator.Controller.Pulse.Clone();

        D.Run(Driver.PathDirections.Forward);
        Wait(() => (D.Status.Control & Driver.ControlStatus.Working) != 0);
        Wait(() => D.Status.Run == Driver.AxisFlag.None);
        Assert.Equal(new double[] { 0, 2, 0.5 }, D.Location);
        Assert.Equal(ToolPath.Statuses.End, P.Status);
        Assert.Equal(new[] { 0, 200, 50 }, new[] { Simulator.Controller.Pulse[0] - P0[0], Simulator.Controller.Pulse[1] - P0[1], Simulator.Controller.Pulse[2] - P0[2] });
        Assert.Equal(0, (int)(D.Status.Control & Driver.ControlStatus.Working));
        D.Close();
    }

    [Fact]
    public void CurveJunctionsAreSmoothedWithTheirOwnRunOnly()
    {
        Driver D = Online("sim");
        ToolPath P = D.MainPath;
        P.Acceleration = P.Feed = 1e6f;
        P.Begin();
        // Steps of 0.2 turning by 0.4 (one curve junction, radius 0.503), a long line, then steps
        // turning by 0.2 (a run of two, radius 1), each run ended by a corner.
        double X = 0, Y = 0;
        foreach (double[] Step in new[] { new[] { 0.2, 0 }, new[] { 0.2, 0.4 }, new[] { 10, 0.7 }, new[] { 0.2, 1.0 },
                                          new[] { 0.2, 1.2 }, new[] { 0.2, 1.4 }, new[] { 10, 1.7 } })
        {
            X += Step[0] * Math.Cos(Step[1]);
            Y += Step[0] * Math.Sin(Step[1]);
            P.AddLine(new[] { X, Y, 0 }, false, "G1");
        }
        P.End();
        // The lone junction is not averaged into the later run: sqrt(Acc · 0.1 / sin 0.1).
        Assert.Equal(Math.Sqrt(1e6 * 0.1 / Math.Sin(0.1)), P.BlockArray[4].JVelocity, 0);
        D.Close();
    }

    [Fact]
    public void OutputsAndRegistrationOnTheBoard()
    {
        var Offline = new Driver();
        Assert.Null(Offline.ReadControllerMemory(Driver.MemoryType.ControllerFlash, 0));

        Driver D = Online("lan");
        D.SetOutPort(0, (Driver.IOPin)0x80000005);
        Wait(() => Simulator.Controller.OutPort == (Driver.IOPin)0x80000005);
        Assert.Equal(1001u, D.Serial);
        // The board knows no code: no axis, no memory access, no key kept.
        Assert.Equal(0, D.Register("1234-5678-9012-3456"));
        Assert.False(D.Register("1234-5678-9012-3456", -D.TagNumber - 1));
        Assert.False(D.MemoryAccess);
        Assert.Null(D.RegisterKey);
        D.Close();
    }

    [Fact]
    public void TimeLocksAgainstTheBoardClock()
    {
        Driver D = Online("lan");
        var T = new TimeLock(D);
        Assert.Equal(DateTime.Now.Date, D.InternalClock.Date);
        while (T.GetTimeLockKeys() != null) T.RemoveTimeLock(T.GetTimeLockKeys()[0]);
        Assert.Equal(0, T.AddTimeLock("later", DateTime.Today.AddDays(30)));
        Assert.False(T.TimeLockActivated());
        // An earlier date sorts first; once the board clock has reached it, the lock holds.
        Assert.Equal(0, T.AddTimeLock("reached", DateTime.Today.AddDays(-1)));
        Assert.Equal(new[] { "reached", "later" }, T.GetTimeLockKeys());
        Assert.True(T.TimeLockActivated());
        Assert.Equal(0, D.Register());
        Assert.Equal(0, T.RemoveTimeLock("reached"));
        Assert.Equal(new[] { "later" }, T.GetTimeLockKeys());
        Assert.False(T.TimeLockActivated());
        // Clearing needs a code the board takes; it takes none.
        Assert.False(T.ClearTimeLocks("1234-5678-9012-3456"));
        Assert.True(T.TimeLockExist);
        D.Close();
    }
}
