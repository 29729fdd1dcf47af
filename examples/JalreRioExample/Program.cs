using System;
using System.Threading;
using JalreRio;

// Goes online with JalreRio.Driver ("sim" on its in-process board model, "lan" over LAN to the
// board stand-in, "usb" to the FTD2XX stand-in), jogs axis 0 by the given length at 10 units/s
// and prints where it stopped.
static class Program
{
    static void Main(string[] args)
    {
        string Link = args.Length > 0 ? args[0] : "sim";
        double Length = args.Length > 1 ? double.Parse(args[1], System.Globalization.CultureInfo.InvariantCulture) : 5;
        var D = new Driver();
        var Online = new ManualResetEvent(false);
        var Stopped = new ManualResetEvent(false);
        D.OnlineChanged += Value => { if (Value) Online.Set(); };
        D.AxisStoped += (Axis, Manual) => Stopped.Set();
        D.Open(Link == "lan" ? "192.168.11.100" : "Brineto PC-Pro", "", 3, 1, null, Link == "sim");
        if (!Online.WaitOne(30000))
        {
            Console.WriteLine("Offline.");
            return;
        }
        Console.WriteLine("Online; serial " + D.Serial + ", active axes " + D.Register());
        D.Axes[0].Enabled = true;
        D.Jog(0, Length, 10);
        Stopped.WaitOne();
        Console.WriteLine("X stopped at " + D.Axes[0].Location);
        D.Close();
    }
}
