// Stands in for the LAN controller board that JalreRio.Driver drives: it connects to port 3000 of
// the PC (127.0.0.1 unless given), runs JalreRio's own board model (Simulator) for the motion
// registers, and keeps what a board keeps itself: 25 flash slots of 12 bytes, a clock, serial,
// product date and tag. It knows no registration code: every code is refused, no axis is
// licensed and memory access is never granted, so the clock cannot be set.
using System;
using System.Net.Sockets;
using System.Threading;
using JalreRio;

public static class Board
{
    static byte[][] Flash = new byte[25][];
    static TimeSpan ClockOffset = TimeSpan.Zero;
    static int Tag;
    static readonly uint Serial = 1001;
    static readonly DateTime ProductDate = new DateTime(2024, 1, 15);

    public static void Main(string[] args)
    {
        Run(args.Length > 0 ? args[0] : "127.0.0.1");
    }

    /// <summary>Connects again whenever the PC drops the link.</summary>
    public static void Run(string Host)
    {
        for (int i = 0; i < Flash.Length; i++) Flash[i] = new byte[12];
        while (true)
        {
            try
            {
                using (var S = new Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp))
                {
                    S.Connect(Host, 3000);
                    Serve(S);
                }
            }
            catch (SocketException) { Thread.Sleep(200); }
        }
    }

    static void Serve(Socket S)
    {
        var Model = new Simulator();
        Model.Open("");
        Model.Write(new byte[] { 127, 128 }, 2);
        byte[] Frame = new byte[64], O = new byte[128], Rx = new byte[4096];
        int Odd = -1;
        while (true)
        {
            // One frame each 20 ms: the model replays up to 40 steps and fills the inputs.
            Model.Read(Frame, 64);
            Frame[5] = (byte)Driver.ControlStatus.TimeLock;
            S.Send(Frame);
            while (S.Available > 0)
            {
                int n = S.Receive(Rx);
                if (n == 0) return;
                byte[] Pairs = new byte[n + 1];
                int k = 0;
                if (Odd >= 0) Pairs[k++] = (byte)Odd;
                Array.Copy(Rx, 0, Pairs, k, n);
                k += n;
                Odd = (k & 1) != 0 ? Pairs[--k] : -1;
                for (int i = 0; i < k; i += 2)
                {
                    if ((Pairs[i] & 0x80) != 0) continue;
                    O[Pairs[i]] = Pairs[i + 1];
                    if (Pairs[i] == 127) Command(Pairs[i + 1], O, Frame);
                }
                Model.Write(Pairs, (uint)k);
            }
            if (S.Poll(0, SelectMode.SelectRead) && S.Available == 0) return;
        }
    }

    /// <summary>Board commands of the driver: data in registers 40..51, argument 53, memory type
    /// 54; the answer goes to input bytes 40..51 with the request's number (52) in byte 52.</summary>
    static void Command(byte Code, byte[] O, byte[] Frame)
    {
        byte[] A = new byte[12];
        DateTime Now = DateTime.Now + ClockOffset;
        switch (Code)
        {
            case 6: // clock
            case 7: // set clock: only with memory access, which this board never grants
                A = new byte[] { (byte)Now.Second, (byte)Now.Minute, (byte)Now.Hour, (byte)Now.Day, (byte)Now.Month, (byte)Now.Year, (byte)(Now.Year >> 8), 0, 0, 0, 0, 0 };
                break;
            case 10: // identity; argument 1 increases the tag first
                if (O[53] == 1) Tag++;
                A = new byte[] { (byte)Serial, (byte)(Serial >> 8), (byte)(Serial >> 16), (byte)(Serial >> 24),
                    (byte)ProductDate.Day, (byte)ProductDate.Month, (byte)ProductDate.Year, (byte)(ProductDate.Year >> 8),
                    (byte)Tag, (byte)(Tag >> 8), 0, 0 };
                break;
            case 60: // read flash slot
                if (O[54] == 0 && O[53] < Flash.Length) A = (byte[])Flash[O[53]].Clone();
                break;
            case 70: // write flash slot
                if (O[54] == 0 && O[53] < Flash.Length) Array.Copy(O, 40, Flash[O[53]], 0, 12);
                break;
            case 80: // registration: no code is known, A[0] = 0
                break;
            default:
                return;
        }
        Array.Copy(A, 0, Frame, 40, 12);
        Frame[52] = O[52];
    }
}
