/*
 * Tests that MidaRo.Interpreter turns DXF entities into point contours and then reworks them. Each
 * test writes a small ENTITIES section to a temporary file with Dxf and reads it through Open.
 * Options go in through the Set callback, so they are in place before the file is read. The tests
 * then check the resulting Objects, comparing whole contours with Text at three decimals or single
 * points with Near at ±0.01. Later tests call Weld, Grind or Offset on the contours they just
 * opened and check the result.
 */
using System;
using System.IO;
using System.Linq;
using MidaRo;
using Xunit;
using PointD = MidaRo.Interpreter.PointD;

public class InterpreterTests
{
    /// <summary>Writes an ENTITIES section; group codes and values are given blank-separated.</summary>
    static string Dxf(string Entities)
    {
        string F = Path.GetTempFileName();
        File.WriteAllText(F, string.Join("\n", ("0 SECTION 2 ENTITIES " + Entities + " 0 ENDSEC 0 EOF").Split(' ')) + "\n");
        return F;
    }

    static Interpreter Open(string Entities, Action<Interpreter> Set = null)
    {
        var I = new Interpreter();
        // Options such as MultiColor, StartPoint, SetBound and MergeLines are applied here, before
        // Open reads the entities.
        if (Set != null) Set(I);
        // Every caller expects at least one contour, because Open returns false when it finds
        // none.
        Assert.True(I.Open(Dxf(Entities)));
        return I;
    }

    static string Text(PointD[] P)
    {
        // Rounding to three decimals keeps the expected strings short and hides tiny
        // floating-point errors from the arc flattening.
        return string.Join(" ", P.Select(Q => Math.Round(Q.X, 3) + "," + Math.Round(Q.Y, 3)));
    }

    static void Near(double X, double Y, PointD P)
    {
        Assert.InRange(P.X, X - 0.01, X + 0.01);
        Assert.InRange(P.Y, Y - 0.01, Y + 0.01);
    }

    [Fact]
    public void Open_FlattensLineCircleArcAndPolylines()
    {
        // Five entities give six contours: the three-vertex POLYLINE produces one contour per
        // segment, which become objects 4 and 5.
        var I = Open("0 LINE 8 0 10 0 20 0 11 10 21 0" +
            " 0 CIRCLE 10 5 20 5 40 2" +
            " 0 ARC 10 0 20 0 40 1 50 0 51 90" +
            " 0 LWPOLYLINE 90 2 10 0 20 0 42 1 10 2 20 0" +
            " 0 POLYLINE 66 1 0 VERTEX 10 0 20 0 0 VERTEX 10 10 20 0 0 VERTEX 10 10 20 10 0 SEQEND");
        Assert.Equal(6, I.Objects.Count);
        // Each contour comes back with its point order reversed.
        Assert.Equal("10,0 0,0", Text(I.Objects[0].Points));
        // Every flattened circle point must lie at radius 2 from the centre (5,5).
        Assert.All(I.Objects[1].Points, P => Assert.InRange(PointD.Length(P, new PointD(5, 5)), 1.99, 2.01));
        // The ARC of radius 1 runs from 0° to 90°, that is from (1,0) to (0,1). After reversal it
        // starts at (0,1) and ends at (1,0).
        Near(0, 1, I.Objects[2].Points[0]);
        Near(1, 0, I.Objects[2].Points.Last());
        // Bulge 1 is a counter-clockwise half circle from (0,0) to (2,0), passing (1,-1).
        var Bulge = I.Objects[3].Points;
        // The vertex list (0,0),(2,0) comes back reversed, so the contour starts at (2,0).
        Near(2, 0, Bulge[0]);
        Near(0, 0, Bulge.Last());
        // Bulge 1 means a 180° sweep, so the lowest point of the arc sits at y = -1.
        Assert.InRange(Bulge.Min(P => P.Y), -1.01, -0.99);
        // POLYLINE vertices are chained: each segment starts where the last one ended.
        Assert.Equal("10,0 0,0", Text(I.Objects[4].Points));
        Assert.Equal("10,10 10,0", Text(I.Objects[5].Points));
    }

    [Fact]
    public void Open_ReadsEllipseArcsAtTheirPointsAndFlaggedPolylinesClosed()
    {
        // Parameter 45° lies at (7.07, 3.54) on an ellipse of half axes 10 and 5. Flag 129 is
        // closed with linetype generation.
        var I = Open("0 ELLIPSE 10 0 20 0 11 10 21 0 40 0.5 41 0 42 0.785398" +
            " 0 LWPOLYLINE 90 3 70 129 10 20 20 0 10 30 20 0 10 30 20 10");
        // The major axis ends at (10,0) and the ratio is 0.5, so the half axes are 10 and 5. At
        // the end parameter π/4 the point is (10·cos45°, 5·sin45°) ≈ (7.07, 3.54). Reversal puts
        // this point first and the start parameter 0, at (10,0), last.
        Near(7.07, 3.54, I.Objects[0].Points[0]);
        Near(10, 0, I.Objects[0].Points.Last());
        // The vertices (20,0),(30,0),(30,10) are closed back to (20,0) and then reversed.
        Assert.Equal("20,0 30,10 30,0 20,0", Text(I.Objects[1].Points));
    }

    [Fact]
    public void Open_ReturnsFalseForAMissingFileOrNoEntities()
    {
        var I = new Interpreter();
        Assert.False(I.Open(Path.Combine(Path.GetTempPath(), "no-such-file.dxf")));
        // POINT is the only entity in this file and it produces no contour, so Open returns false
        // here just as it does for a missing file.
        Assert.False(I.Open(Dxf("0 POINT 10 1 20 1")));
        Assert.Empty(I.Objects);
    }

    [Fact]
    public void Open_MultiColorKeepsCompactedColourIndex()
    {
        // Colour 12 comes back as index 1, while colour 3 stays 3.
        var I = Open("0 LINE 62 12 10 0 20 0 11 1 21 0 0 LINE 62 3 10 1 20 0 11 2 21 0", O => O.MultiColor = true);
        Assert.Equal(new[] { 1, 3 }, I.Objects.Select(O => O.ColorIndex));
        // Weld joins only contours of one colour.
        I.Weld();
        // The two lines meet at (1,0), yet they are not joined because their colours differ.
        Assert.Equal(2, I.Objects.Count);
    }

    [Fact]
    public void StartPoint_ShiftsToTheChosenOriginAndSizeIsTheExtent()
    {
        // The lines span x 2..6 and y 3..8, so Size is 4×5 and the middle is (4,5.5). The first
        // line, reversed to (6,3),(2,3), shifts by (-4,-5.5) to (2,-2.5),(-2,-2.5).
        string Lines = "0 LINE 10 2 20 3 11 6 21 3 0 LINE 10 6 20 3 11 6 21 8";
        var I = Open(Lines, O => O.StartPoint = Interpreter.StartPoints.Middle);
        Near(4, 5, I.Size);
        Near(2, -2.5, I.Objects[0].Points[0]);
        Near(-2, -2.5, I.Objects[0].Points[1]);
        // FirstPoint takes the first point after reversal: the LINE's end (6,3).
        I = Open(Lines, O => O.StartPoint = Interpreter.StartPoints.FirstPoint);
        Near(0, 0, I.Objects[0].Points[0]);
        Near(-4, 0, I.Objects[0].Points[1]);
    }

    [Fact]
    public void SetBound_ClipsContoursToTheBox()
    {
        // The box is 0..5 on both axes. The first line is cut at y=5. The second line is cut at
        // x=0 and x=5 and comes back as "0,2 5,2". The third line lies wholly above the box and is
        // dropped. The fourth line lies inside the box and is kept.
        var I = Open("0 LINE 10 1 20 1 11 1 21 10 0 LINE 10 -5 20 2 11 10 21 2 0 LINE 10 1 20 6 11 2 21 9 0 LINE 10 1 20 1 11 2 21 2",
            O => O.SetBound(0, 0, 5, 5));
        Assert.Equal(new[] { "1,5 1,1", "0,2 5,2", "2,2 1,1" }, I.Objects.Select(O => Text(O.Points)));
    }

    [Fact]
    public void Weld_JoinsEndsWithinPrecisionAndOrdersFromTheOrigin()
    {
        // The gap between (1,0) and (1.05,0) is 0.05, which is close enough to join, and the joint
        // becomes 1,0. The contour nearest the origin comes first, and each contour starts at its
        // end nearer the origin.
        var I = Open("0 LINE 10 6 20 0 11 5 21 0 0 LINE 10 1 20 0 11 0 21 0 0 LINE 10 1.05 20 0 11 2 21 0");
        I.Weld();
        Assert.Equal(new[] { "0,0 1,0 2,0", "5,0 6,0" }, I.Objects.Select(O => Text(O.Points)));
    }

    [Fact]
    public void Weld_MergeLinesJoinsOverlappingCollinearSegments()
    {
        // The spans 0..6 and 4..10 overlap, and 7..8 lies inside them, so all three merge into a
        // single contour from 0 to 10.
        var I = Open("0 LINE 10 0 20 0 11 6 21 0 0 LINE 10 4 20 0 11 10 21 0 0 LINE 10 7 20 0 11 8 21 0", O => O.MergeLines = true);
        I.Weld();
        var P = Assert.Single(I.Objects).Points;
        Assert.Equal("0,0", Text(new[] { P[0] }));
        Assert.Equal("10,0", Text(new[] { P.Last() }));
    }

    [Fact]
    public void Grind_SplitsLongSegmentsEvenly()
    {
        // The line is 10 long and the limit is 3, so it is split into 4 equal pieces of 2.5.
        var I = Open("0 LINE 10 10 20 0 11 0 21 0");
        I.Grind(3);
        Assert.Equal("0,0 2.5,0 5,0 7.5,0 10,0", Text(I.Objects[0].Points));
    }

    [Fact]
    public void Offset_PositiveGoesOutsideNegativeInsideWhateverTheWinding()
    {
        // The first square is wound counter-clockwise and the second clockwise. With offset +1 the
        // first grows to x ≥ -1, y ≤ 11; with offset -1 the second shrinks to x ≥ 21, y ≤ 9.
        var I = Open("0 LWPOLYLINE 90 4 70 1 10 0 20 0 10 10 20 0 10 10 20 10 10 0 20 10" +
            " 0 LWPOLYLINE 90 4 70 1 10 20 20 0 10 20 20 10 10 30 20 10 10 30 20 0" +
            " 0 LINE 10 0 20 20 11 5 21 20");
        I.Objects[0].Offset = 1;
        I.Objects[1].Offset = -1;
        I.Objects[2].Offset = 1;
        I.Offset();
        var A = I.Objects[0].Points;
        // Rounding to six places removes floating-point noise from the offset corners before the
        // exact comparison.
        Assert.Equal(new[] { -1d, 11d }, new[] { A.Min(P => Math.Round(P.X, 6)), A.Max(P => Math.Round(P.Y, 6)) });
        var B = I.Objects[1].Points;
        Assert.Equal(new[] { 21d, 9d }, new[] { B.Min(P => Math.Round(P.X, 6)), B.Max(P => Math.Round(P.Y, 6)) });
        // An offset closed contour stays closed: its first and last points are equal.
        Assert.Equal(A[0], A.Last());
        // An open contour is left as it was.
        Assert.Equal("5,20 0,20", Text(I.Objects[2].Points));
    }
}
