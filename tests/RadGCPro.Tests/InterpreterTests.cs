/*
 * Tests of RadGCPro.Interpreter reading G-code. GCode writes the given lines to a temporary file,
 * each ending in CRLF. New subscribes a handler to every event, so Log records the exact order in
 * which Open raises them. A run starts with Begin and ends with End. In between, each block logs
 * its word changes, then the new location as "x,y,z", then "." for a good block or "-" for a
 * voided one. Every test compares the whole log, which pins down both which events fire and in
 * what order.
 */
using System.Collections.Generic;
using System.IO;
using RadGCPro;
using Xunit;

public class InterpreterTests
{
    static string GCode(params string[] Lines)
    {
        string F = Path.GetTempFileName();
        File.WriteAllText(F, string.Join("\r\n", Lines) + "\r\n");
        return F;
    }

    /// <summary>An interpreter masked as RadTPro sets it up, logging each event it raises.</summary>
    static Interpreter New(List<string> Log)
    {
        var I = new Interpreter();
        I.SetMasks("X,Y,Z", "X,Y,Z", "IJKR", "EFGMPQST");
        I.Begin += () => Log.Add("Begin");
        I.End += () => Log.Add("End");
        I.BlockEnd += Error => Log.Add(Error ? "-" : ".");
        // The handler logs the interpreter's current Location, not the mask it is given.
        I.LocationChanged += Mask => Log.Add(string.Join(",", I.Location));
        I.GChanged += V => Log.Add("G" + V);
        I.MChanged += V => Log.Add("M" + V);
        I.SChanged += V => Log.Add("S" + V);
        I.TChanged += V => Log.Add("T" + V);
        I.FChanged += V => Log.Add("F" + V);
        I.PChanged += V => Log.Add("P" + V);
        I.EChanged += V => Log.Add("E" + V);
        return I;
    }

    [Fact]
    public void Open_TracksLocationsInAbsoluteAndIncrementalMode()
    {
        var Log = new List<string>();
        var I = New(Log);
        // Trace: X1 Y2 gives 1,2,0 and Z-3 gives 1,2,-3. After G91, X1 Y1 are added, giving
        // 2,3,-3. In "X5 G90" the X5 is still incremental, giving 7,3,-3. X2 is then absolute
        // again, giving 2,3,-3.
        Assert.True(I.Open(GCode("X1 Y2", "Z-3", "G91 X1 Y1", "X5 G90", "X2", "X2")));
        // G90/G91 act on the words after them; a coordinate that does not change is not reported.
        Assert.Equal(new[] { "Begin", "1,2,0", ".", "1,2,-3", ".", "G91", "2,3,-3", ".", "G90", "7,3,-3", ".", "2,3,-3", ".", "-", "End" }, Log);
        Assert.True(I.Absolute);
    }

    [Fact]
    public void Open_ReportsGMSTFPEWordsAndArcWords()
    {
        var Log = new List<string>();
        var I = New(Log);
        Assert.True(I.Open(GCode("G2 X1 I0.5 J0 F120 S1000 M3 T4 P7 E2.5")));
        // Within a block, G, F, S, M, T, P and E are reported before the single location line,
        // whatever their order in the text.
        Assert.Equal(new[] { "Begin", "G2", "F120", "S1000", "M3", "T4", "P7", "E2.5", "1,0,0", ".", "End" }, Log);
        Assert.Equal(new object[] { 2, 120f, 0.5, 0d }, new object[] { I.G, I.F, I.I, I.J });
    }

    [Fact]
    public void Open_AppliesChangeAndAppendRulesInOrder()
    {
        var Log = new List<string>();
        var I = New(Log);
        // The change rule runs first and turns M06 into M6, and only then does the append rule
        // keyed on M6 add " T9".
        I.AddChange("M06", "M6");
        I.AddAppend("M6", " T9");
        Assert.True(I.Open(GCode("M06")));
        Assert.Equal(new[] { "Begin", "M6", "T9", ".", "End" }, Log);
        Assert.Equal("M6 T9", I.Text);
    }

    [Fact]
    public void Open_SkipsRemarksAndVoidsLinesWithTwoLettersInARow()
    {
        var Log = new List<string>();
        var I = New(Log);
        Assert.True(I.Open(GCode("; X9", "%", "GX1", "X3 YY4", "Y5 Z", "T X6")));
        // A voided line reports nothing but keeps the words before the fault; a trailing letter
        // is ignored; a letter with only blanks after it is set to 0 without an event.
        Assert.Equal(new[] { "Begin", "-", "-", "-", "-", "3,5,0", ".", "6,5,0", ".", "End" }, Log);
        Assert.True(I.Contain("T"));
        Assert.False(I.Contain("Z"));
    }

    [Fact]
    public void Open_ScalesOffsetsAndLimitsAxisWords()
    {
        var Log = new List<string>();
        var I = New(Log);
        // The coefficient is set with a lower-case letter. Trace: X starts at offset 5, so "Y1"
        // logs 5,1,0. X3 becomes 3·2+5 = 11, and Z-4 is held at the limit -1. After G91, X1 adds
        // 1·2 to reach 13, and Z -1-1 is held at -1 again.
        I.SetCoefficient("x", 2);
        I.SetOffset("X", 5);
        I.ZLimit = -1;
        Assert.True(I.Open(GCode("Y1", "X3 Z-4", "G91 X1 Z-1")));
        // Every letter starts at its offset; incremental words get the factor but no offset.
        Assert.Equal(new[] { "Begin", "5,1,0", ".", "11,1,-1", ".", "G91", "13,1,-1", ".", "End" }, Log);
    }

    [Fact]
    public void Open_ReadsTheGivenLinesAndRefusesMissingOrEmptyFiles()
    {
        var Log = new List<string>();
        var I = New(Log);
        // The arguments 2 and 1 make the interpreter read only the file's second line, X2.
        Assert.True(I.Open(GCode("X1", "X2", "X3"), 2, 1));
        Assert.Equal(new[] { "Begin", "2,0,0", ".", "End" }, Log);
        Log.Clear();
        Assert.False(I.Open(Path.Combine(Path.GetTempPath(), "no-such-file.nc")));
        // GetTempFileName creates an empty file, and an empty file is refused just like a missing
        // one.
        Assert.False(I.Open(Path.GetTempFileName()));
        Assert.False(I.Open(new StreamReader(new MemoryStream()), 0, 10));
        // A refused open raises no events at all, not even Begin or End.
        Assert.Empty(Log);
    }

    [Fact]
    public void ReplaceG2G3_SwapsOnlyTheReportedCode()
    {
        var Log = new List<string>();
        var I = New(Log);
        I.ReplaceG2G3 = true;
        Assert.True(I.Open(GCode("G2", "G3")));
        Assert.Equal(new[] { "Begin", "G3", ".", "G2", ".", "End" }, Log);
        // The swap affects only the reported event; G keeps the value 3 from the last line.
        Assert.Equal(3, I.G);
    }
}
