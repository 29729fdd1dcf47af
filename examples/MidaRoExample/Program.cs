using System;
using System.Linq;

namespace MidaRoExample
{
    /// <summary>
    /// Example: reads the DXF file named on the command line, welds it and prints each contour.
    /// </summary>
    static class Program
    {
        static void Main(string[] Args)
        {
            var DXF = new MidaRo.Interpreter();
            DXF.StartPoint = MidaRo.Interpreter.StartPoints.Middle;
            if (!DXF.Open(Args[0])) { Console.WriteLine("Nothing read."); return; }
            DXF.Weld();
            Console.WriteLine("Size " + DXF.Size.X + " x " + DXF.Size.Y + ", " + DXF.Objects.Count + " contours");
            foreach (var O in DXF.Objects)
                Console.WriteLine(MidaRo.Interpreter.DXFColorName[O.ColorIndex] + ": " + string.Join(" ", O.Points.Select(P => Math.Round(P.X, 3) + "," + Math.Round(P.Y, 3))));
        }
    }
}
