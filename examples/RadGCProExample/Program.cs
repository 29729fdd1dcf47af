using System;

namespace RadGCProExample
{
    /// <summary>
    /// Example: reads the G-code file named on the command line and prints the words and locations
    /// of each block.
    /// </summary>
    static class Program
    {
        static void Main(string[] Args)
        {
            var GC = new RadGCPro.Interpreter();
            GC.SetMasks("X,Y,Z", "X,Y,Z", "IJKR", "EFGMPQST");
            GC.AddAppend("M6", " T1");
            GC.GChanged += V => Console.Write(" G" + V);
            GC.MChanged += V => Console.Write(" M" + V);
            GC.SChanged += V => Console.Write(" S" + V);
            GC.TChanged += V => Console.Write(" T" + V);
            GC.FChanged += V => Console.Write(" F" + V);
            GC.LocationChanged += M => Console.Write(" at " + string.Join(",", GC.Location) + ((M & GC.ArcMask) != 0 ? " arc I" + GC.I + " J" + GC.J + " R" + GC.R : ""));
            GC.BlockEnd += Empty => Console.WriteLine((Empty ? " (nothing)" : "") + "   <- " + GC.Text);
            Console.WriteLine(GC.Open(Args[0]) ? "Done." : "Not read.");
        }
    }
}
