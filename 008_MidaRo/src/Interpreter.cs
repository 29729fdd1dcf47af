/*
 * Parses the ENTITIES section of a DXF text file into a list of polylines and then reshapes that
 * list. Open reads group-code/value pairs through one shared StreamReader and hands each SECTION
 * to a handler. The ENTITIES handler dispatches each entity to a reader that flattens lines, arcs,
 * circles, ellipses, splines and polyline segments through one reused GraphicsPath and appends an
 * Object to Objects. Open then reverses either the object order or each object's direction, shifts
 * all points by the chosen start point and, when a bound is set, clips to it. Weld, SimpleWeld,
 * Grind and Offset later rewrite Objects in place. Color, polyline-only and bound settings are
 * read while Open runs, so they must be set before it.
 */
using System;
using System.IO;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using System.Collections.Generic;
using System.Globalization;

namespace MidaRo
    {
    /// <summary>
    /// Keeps the reader, the reused path and the pending POLYLINE vertex state in fields, so one
    /// instance parses one file at a time and each Open replaces Objects.
    /// </summary>
    public class Interpreter
        {
        /// <summary>
        /// Factor from radians to degrees: π radians times CR gives 180. Degrees are what
        /// GraphicsPath.AddArc takes.
        /// </summary>
        private const Double CR = 180 / Math.PI;
        /// <summary>
        /// The single reader that every section and entity handler pulls pairs from; a handler that
        /// reads one pair too many or too few shifts all later parsing out of step.
        /// </summary>
        private  StreamReader R=null;
        /// <summary>
        /// Reads one group: a line holding the integer group code, then the next line holding its
        /// value. At end of file ReadLine yields null and int.Parse throws, which Open catches and
        /// reports as a failed load.
        /// </summary>
        private Data GetData()
            {
            return new Data(int.Parse(R.ReadLine()), R.ReadLine());
            }
        /// <summary>
        /// Accepts either a comma or a period as the decimal separator by turning commas into
        /// periods and parsing with the fixed Culture, so "1,5" and "1.5" both give 1.5 whatever
        /// the machine's locale.
        /// </summary>
        private Double GetDbl(String Value)
            {
            return Double.Parse(Value.Replace(',', '.'), Culture);
            }
        /// <summary>
        /// Scratch path shared by every curve handler; each one calls Reset before adding figures,
        /// flattens it and copies PathPoints out before the next entity reuses it.
        /// </summary>
        private  GraphicsPath G = new GraphicsPath();
        /// <summary>
        /// Identity transform handed to Flatten, so flattening only turns curves into line segments
        /// and moves no coordinates.
        /// </summary>
        private  Matrix Matrix = new Matrix(1, 0, 0, 1, 0, 0);
        /// <summary>
        /// Polylines produced by parsing; Open, Weld and the bound clipping assign a new list here,
        /// so callers should reread this field after each of those calls.
        /// </summary>
        public  List<Object> Objects = new List<Object>();
        /// <summary>
        /// Maps a color number (0 to 255) to the ColorIndex stored on each Object. It is filled
        /// only by the CompactColor setter, which the constructor calls.
        /// </summary>
        private  int[] ColorDelgate = new int[256];
        /// <summary>
        /// Sets the default tolerances. Assigning CompactColor here is what first fills
        /// ColorDelgate, so the entity handlers never read an unfilled map.
        /// </summary>
        public Interpreter()
            {
            WeldPrecision = 0.1;
            MergePrecision = 0.1;
            FlattenPrecision = 0.005;
            CompactColor = true;
            }
        /// <summary>
        /// Path of the last file Open found. It is set before parsing starts, so it holds the name
        /// even when parsing then fails.
        /// </summary>
        public String FileName { get; private set; }
        /// <summary>
        /// Returns false when the file is missing, when any read or parse step throws (after
        /// showing the message in a dialog), or when no entity produced an Object; otherwise true.
        /// Each call starts a fresh Objects list.
        /// </summary>
        public Boolean Open(String FileName)
            {
            if (!File.Exists(FileName)) return false;
            this.FileName = FileName;
            Objects = new List<Object>();
            try
                {
                R = new StreamReader(FileName);
                // Only pairs with code 0 and value SECTION matter at this level; the following
                // code-2 pair names the section, and the chosen handler consumes pairs up to and
                // including its ENDSEC before this loop reads again.
                while (!R.EndOfStream)
                    {
                    Data D = GetData();
                    if (D.D == 0 && D.V == "SECTION")
                        {
                        D = GetData();
                        if (D.D == 2)
                            switch (D.V)
                                {
                                case "HEADER": HEADER (); break;
                                case "CLASSES": CLASSES (); break;
                                case "TABLES": TABLES (); break;
                                case "BLOCKS": BLOCKS (); break;
                                case "ENTITIES": ENTITIES (); break;
                                case "OBJECTS": OBJECTS (); break;
                                }
                        }
                    }
                // Reached only after the whole stream has been read without an exception.
                R.Close();
                }
            catch (Exception E)
                {
                // Any exception from reading or parsing, such as a malformed number or an index
                // outside an array sized from the file, ends the load here with false.
                MessageBox.Show(E.Message, "Brineto DXF-Reader", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
                }
            if (Objects.Count == 0) return false;
            // Exactly one reversal happens: either the order of the objects or the direction of
            // every object's points, never both.
            if (Reverse)
                Objects.Reverse();
            else
                for (Int32 I = 0; I < Objects.Count; I++)
                    Array.Reverse(Objects[I].Points);
            // Shifting happens before clipping, so the bound given to SetBound is compared with
            // coordinates already relative to the chosen start point.
            SetStartPoint();
            // Clips every object against the rectangle BL..BR by BB..BT. B marks the index where
            // the current inside run begins, and each segment P1→P2 is classed by whether its ends
            // are inside. Inside to outside: the outside point is moved onto the edge and the run
            // from B to J is cut off and added. Outside to inside: the run restarts one point
            // back, with that point moved onto the edge. Both outside: the segment is added as its
            // own two-point object if it passes through the box.
            if (Bounded)
                {
                List<Object> OO = new List<Object>();
                for (Int32 I = 0; I < Objects.Count; I++)
                    {
                    Object O = Objects[I];
                    PointD P1 = O.Points[0];
                    Boolean B1 = In (P1);
                    // An object wholly inside never moves B from 0, so the tail step below adds it
                    // whole; one wholly outside whose segments all miss the box ends with B equal
                    // to its length and adds nothing.
                    Int32 B = 0;
                    for (Int32 J = 1; J < O.Points.Length; J++)
                        {
                        PointD P2 = O.Points[J];
                        Boolean B2 = In (P2);
                        if (B1 && !B2)
                            {
                            O.Points[J] = JPoint (P1, P2);
                            // GetPartOfArray shortens O.Points to indices B..J and returns O
                            // itself, not a copy.
                            OO.Add(GetPartOfArray(O, B, J));
                            B = J + 1;
                            }
                        else
                            if (!B1 && B2)
                                {
                                // Steps the run start back to the outside point so the run begins
                                // on the box edge rather than at the first inside point.
                                B = J - 1;
                                O.Points[B] = JPoint (P2, P1);
                                }
                            else
                                if (!B1 && !B2)
                                    {
                                    // Both ends lie outside, yet the segment may still pass
                                    // through the box. S1 starts at point J and S2 at J−1; JPoints
                                    // overwrites them with the two crossings, the one nearer point
                                    // J going into S1, and returns false when it does not find
                                    // two.
                                    PointD S1 = P2;
                                    PointD S2 = O.Points[J - 1];
                                    if (JPoints (ref S1, ref S2))
                                        OO.Add(new Object(O.ColorIndex, new PointD[] { S1, S2 }));
                                    B = J + 1;
                                    }
                        B1 = B2;
                        P1 = P2;
                        }
                    // Adds the last open run, from B to the final point.
                    if (B < O.Points.Length)
                        OO.Add(GetPartOfArray(O, B, O.Points.Length - 1));
                    }
                Objects = null;
                Objects = OO;
                }
            return true;
            }
        /// <summary>
        /// Chooses what Open reverses: true reverses the order of Objects, false reverses the
        /// points inside each object.
        /// </summary>
        public Boolean Reverse { get; set; }
        /// <summary>
        /// Cuts A.Points to the inclusive index range S..E and returns A itself. E is turned into a
        /// count first: S = 2, E = 5 copies 4 points, indices 2 to 5.
        /// </summary>
        private Object GetPartOfArray (Object A, Int32 S, Int32 E)
            {
            E += 1 - S;
            PointD[] PP = new PointD[E];
            Array.Copy(A.Points, S, PP, 0, E);
            A.Points = PP;
            return A;
            }
        /// <summary>
        /// Finds where segment P1–P2 crosses the bound rectangle when both ends lie outside it,
        /// writing the two crossings back through the ref arguments and returning true; on false
        /// the arguments keep their values. Vertical and horizontal segments are handled separately
        /// because the slope would be infinite or zero.
        /// </summary>
        private Boolean JPoints (ref PointD P1, ref PointD P2)
            {
            Double D = P2.X - P1.X;
            // Vertical segment: it crosses only if its X lies within BL..BR and its ends sit on
            // opposite sides of the box's middle height; with both ends outside that means one is
            // above the top and one below the bottom, so the crossings are the top and bottom
            // edges, kept in the segment's direction.
            if (D == 0)
                {
                Double SB = (BT + BB) / 2;
                if (P2.X >= BL && P2.X <= BR && (P1.Y - SB) * (P2.Y - SB) < 0)
                    {
                    if (P1.Y > P2.Y)
                        {
                        P1.Y = BT;
                        P2.Y = BB;
                        }
                    else
                        {
                        P2.Y = BT;
                        P1.Y = BB;
                        }
                    return true;
                    }
                }
            else
                {
                // D becomes the slope; a zero slope is the horizontal counterpart of the vertical
                // case, using the middle width LS.
                D = (P2.Y - P1.Y) / D;
                if (D == 0)
                    {
                    Double LS = (BL + BR) / 2;
                    if (P2.Y >= BB && P2.Y <= BT && (P1.X - LS) * (P2.X - LS) < 0)
                        {
                        if (P1.X > P2.X)
                            {
                            P1.X = BR;
                            P2.X = BL;
                            }
                        else
                            {
                            P2.X = BR;
                            P1.X = BL;
                            }
                        return true;
                        }
                    }
                else
                    {
                    // Narrows the box to the overlap of the bound and the segment's own extent,
                    // then tries the line at the narrowed left and right X; only if that gives
                    // fewer than two hits does it try the bottom and top Y. Example, box 0..10 on
                    // both axes, P1 = (−5,0), P2 = (15,10): slope 0.5, narrowed box 0..10; X = 0
                    // gives Y = 2.5 and X = 10 gives Y = 7.5, both in range, so the hits are
                    // (0,2.5) and (10,7.5).
                    Double _BB = Math.Max(BB, Math.Min(P1.Y, P2.Y));
                    Double _BT = Math.Min(BT, Math.Max(P1.Y, P2.Y));
                    Double _BL = Math.Max(BL, Math.Min(P1.X, P2.X));
                    Double _BR = Math.Min(BR, Math.Max(P1.X, P2.X));
                    List<PointD> PP = new List<PointD>();
                    Double LX = _BL;
                    Double LY = D * (LX - P1.X) + P1.Y;
                    if (LY >= _BB & LY <= _BT)
                        PP.Add(new PointD(LX, LY));
                    LX = _BR;
                    LY = D * (LX - P1.X) + P1.Y;
                    if (LY >= _BB & LY <= _BT)
                        PP.Add(new PointD(LX, LY));
                    if (PP.Count < 2)
                        {
                        LY = _BB;
                        LX = (LY - P1.Y) / D + P1.X;
                        if (LX >= _BL & LX <= _BR)
                            PP.Add(new PointD(LX, LY));
                        if (PP.Count < 2)
                            {
                            LY = _BT;
                            LX = (LY - P1.Y) / D + P1.X;
                            if (LX >= _BL & LX <= _BR)
                                PP.Add(new PointD(LX, LY));
                            }
                        }
                    // Orders the two hits by squared distance from the first hit: if P1 is nearer
                    // PP[0] than P2 is, P1 takes PP[0], so in the example P1 = (0,2.5) and P2 =
                    // (10,7.5). Fewer than two hits returns false.
                    if (PP.Count == 2)
                        {
                        PointD PX = PP[0];
                        if ((P1.X - PX.X) * (P1.X - PX.X) + (P1.Y - PX.Y) * (P1.Y - PX.Y) < (P2.X - PX.X) * (P2.X - PX.X) + (P2.Y - PX.Y) * (P2.Y - PX.Y))
                            {
                            P1 = PP[0];
                            P2 = PP[1];
                            }
                        else
                            {
                            P1 = PP[1];
                            P2 = PP[0];
                            }
                        return true;
                        }
                    }
                }
            return false;
            }
        /// <summary>
        /// Moves OutPoint onto the bound edge along the line from InPoint and returns the moved
        /// point. Vertical and horizontal lines snap to the nearer top/bottom or left/right edge.
        /// Otherwise it first takes the narrowed X edge nearer OutPoint and keeps the Y there if in
        /// range, else uses the nearer narrowed Y edge. Example, box 0..10, InPoint (5,5), OutPoint
        /// (15,10): slope 0.5, narrowed box X 5..10 and Y 5..10, X = 10 gives Y = 7.5, so the
        /// result is (10,7.5).
        /// </summary>
        private PointD JPoint (PointD InPoint, PointD OutPoint)
            {
            Double D = OutPoint.X - InPoint.X;
            if (D == 0)
                OutPoint.Y = Math.Abs(OutPoint.Y - BT) < Math.Abs(OutPoint.Y - BB) ? BT : BB;
            else
                {
                D = (OutPoint.Y - InPoint.Y) / D;
                if (D == 0)
                    OutPoint.X = Math.Abs(OutPoint.X - BL) < Math.Abs(OutPoint.X - BR) ? BL : BR;
                else
                    {
                    Double _BB = Math.Max(BB, Math.Min(InPoint.Y, OutPoint.Y));
                    Double _BT = Math.Min(BT, Math.Max(InPoint.Y, OutPoint.Y));
                    Double _BL = Math.Max(BL, Math.Min(InPoint.X, OutPoint.X));
                    Double _BR = Math.Min(BR, Math.Max(InPoint.X, OutPoint.X));
                    Double X = Math.Abs(OutPoint.X - _BL) < Math.Abs(OutPoint.X - _BR) ? _BL : _BR;
                    Double Y = D * (X - InPoint.X) + InPoint.Y;
                    if (Y <= _BT & Y >= _BB)
                        return new PointD(X, Y);
                    Y = Math.Abs(OutPoint.Y - _BT) < Math.Abs(OutPoint.Y - _BB) ? _BT : _BB;
                    X = (Y - InPoint.Y) / D + InPoint.X;
                    return new PointD(X, Y);
                    }
                }
            return OutPoint;
            }
        /// <summary>
        /// Inclusive test: a point exactly on an edge counts as inside, so a segment ending on the
        /// edge is not treated as crossing it.
        /// </summary>
        private Boolean In (PointD P)
            {
            if (P.X < BL) return false;
            if (P.X > BR) return false;
            if (P.Y < BB) return false;
            if (P.Y > BT) return false;
            return true;
            }
        /// <summary>
        /// Turns clipping off for later Open calls; objects already clipped stay as they are.
        /// </summary>
        public void ClearBound()
            {
            BL = BR = BT = BB = 0;
            Bounded = false;
            }
        /// <summary>
        /// Sets the clip rectangle for later Open calls. Clipping turns on when the width or the
        /// height is nonzero, so a rectangle collapsed in only one direction still clips. Left is
        /// expected not to exceed Right and Bottom not to exceed Top, since In tests X against
        /// BL..BR and Y against BB..BT.
        /// </summary>
        public void SetBound(Double Left, Double Bottom, Double Right, Double Top)
            {
            BL = Left;
            BT = Top;
            BR = Right;
            BB = Bottom;
            Bounded = (Left != Right) | (Top != Bottom);
            }
        /// <summary>
        /// Set only through SetBound and ClearBound and read by Open.
        /// </summary>
        private Boolean Bounded;
        private Double BL, BR, BT, BB;
        /// <summary>
        /// POLYLINE state carried across entity handlers: PolyLine is set when a POLYLINE header is
        /// seen, Vertex0 once its first vertex has been read, and VertexS holds the point the next
        /// vertex segment starts from.
        /// </summary>
        private Boolean PolyLine;
        /// <summary>
        /// Included angle taken from the first vertex's bulge, written by VERTEX0.
        /// </summary>
        private Double VertexA;
        private Boolean Vertex0;
        private PointD VertexS;
        /// <summary>
        /// Chooses which point of the overall extent becomes the origin after Open.
        /// </summary>
        public StartPoints StartPoint { get; set; }
        /// <summary>
        /// Width and height of the extent measured by the last SetStartPoint call, exposed through
        /// Size.
        /// </summary>
        private PointD mySize = new PointD(0);
        /// <summary>
        /// Measures the bounding box of all points, picks the shift S from StartPoint and subtracts
        /// it from every point in place. Example with BottomLeft and points (2,3) and (6,7): S =
        /// (2,3), the points become (0,0) and (4,4) and Size is (4,4). None matches no case, so S
        /// stays (0,0). FirstPoint reads the first point of the first object, which must exist.
        /// </summary>
        private void SetStartPoint()
            {
            PointD Max = new PointD(Double.NegativeInfinity);
            PointD Min = new PointD(Double.PositiveInfinity);
            for (Int32 I = 0; I < Objects.Count; I++)
                foreach (PointD P in Objects[I].Points)
                    {
                    if (P.X > Max.X) Max.X = P.X;
                    if (P.X < Min.X) Min.X = P.X;
                    if (P.Y > Max.Y) Max.Y = P.Y;
                    if (P.Y < Min.Y) Min.Y = P.Y;
                    }
            PointD S = new PointD();
            switch (StartPoint)
                {
                case StartPoints.BottomLeft: S = Min; break;
                case StartPoints.TopLeft: S = new PointD(Min.X, Max.Y); break;
                case StartPoints.TopRight: S = Max; break;
                case StartPoints.BottomRight: S = new PointD(Max.X, Min.Y); break;
                case StartPoints.FirstPoint: PointD[] PP = Objects[0].Points;S = new PointD(PP[0].X, PP[0].Y); break;
                case StartPoints.Middle: S = new PointD((Min.X + Max.X) / 2, (Max.Y + Min.Y) / 2); break;
                }
            // PointD is a struct, so each shifted value is written back through its array index.
            for (Int32 I = 0; I < Objects.Count; I++)
                {
                PointD[] PP = Objects[I].Points;
                for (Int32 J = 0; J < PP.Length; J++)
                    PP[J] -= S;
                }
            // Size comes from the extent measured before the shift, which a shift does not change.
            mySize = Max - Min;
            }
        /// <summary>
        /// Replaces each closed object (first point equal to last, more than three points) that has
        /// a nonzero Offset with a parallel outline at that distance; open or unmarked objects stay
        /// unchanged. Afterwards SetStartPoint runs again, since the new outlines change the extent
        /// that the shift and Size depend on.
        /// </summary>
        public void Offset()
            {
            foreach (Object O in Objects)
                {
                PointD[] PP = O.Points;
                if (O.Offset != 0 && PP.Length > 3 && PP[0] == PP[PP.Length - 1])
                    {
                    // Walks the ring with LP, CP and the next point as a sliding triple. Starting
                    // LP at the second-to-last point makes the first corner use the closing edge,
                    // since the last point repeats the first.
                    PointD LP = PP[PP.Length - 2];
                    PointD CP = PP[0];
                    PointD[] NP = new PointD[PP.Length];
                    Double OF = O.Offset;
                    // Settles the side: the first corner is offset as a trial and tested against
                    // the original ring, and the sign is flipped unless being inside agrees with a
                    // negative Offset. A negative value thus puts the trial corner inside and a
                    // positive one outside, whichever way the ring winds.
                    if (IsPointInPolygon(PP, SetOffset(LP, CP, PP[1], OF)) != (OF < 0))
                        OF = -OF;
                    for (Int32 I = 0; I < PP.Length - 1; I++)
                        {
                        PointD NN = PP[I + 1];
                        NP[I] = SetOffset(LP, CP, NN, OF);
                        LP = CP;
                        CP = NN;
                        }
                    // The last point is set equal to the new first point so the outline stays
                    // closed and passes the same closed-ring check.
                    NP[NP.Length - 1] = NP[0];
                    O.Points = NP;
                    }
                }
            SetStartPoint();
            }
        /// <summary>
        /// Moves corner PP away from both edges PPP→PP and PP→P by Offset. It steps along the
        /// average of the two edge directions turned by 90°, dividing Offset by the cosine of half
        /// the turn so each edge ends up Offset away. Straight run (both angles 0): a step of
        /// Offset straight up. Right-angle turn from 0° to 90°: half turn 45°, a step of Offset·√2
        /// at 135°, landing at (−Offset, +Offset) from the corner, which is Offset from each edge.
        /// </summary>
        private PointD SetOffset(PointD PPP, PointD PP, PointD P, Double Offset)
            {
            Double ANG1 = Math.Atan2(PP.Y - PPP.Y, PP.X - PPP.X);
            Double ANG2 = Math.Atan2(P.Y - PP.Y, P.X - PP.X);
            Double OF = Offset / Math.Cos(0.5 * (ANG2 - ANG1));
            Double ANGN = 0.5 * (ANG1 + ANG2) + 0.5 * Math.PI;
            return new PointD(PP.X + OF * Math.Cos(ANGN), PP.Y + OF * Math.Sin(ANGN));
            }
        /// <summary>
        /// Names for the first ten entries of DXFColor, in the same order.
        /// </summary>
        public static String[] DXFColorName = new String[]
            {
            "Black",
            "Red",
            "Yellow",
            "Green",
            "Cyan",
            "Blue",
            "Magenta",
            "White",
            "Gray",
            "Silver"
            };
        /// <summary>
        /// When set and MultiColor is off, Weld first splits every object into two-point segments
        /// and merges overlapping collinear ones.
        /// </summary>
        public Boolean MergeLines { get; set; }
        private Boolean Merge(List<PointD[]> OO, Int32 I, Int32 J)
            {
            PointD A11 = OO[I][0];
            PointD A12 = OO[I][1];
            PointD A21 = OO[J][0];
            PointD A22 = OO[J][1];
            Double A = A21.Y - A22.Y;
            Double B = A22.X - A21.X;
            Double C = A21.X * A22.Y - A21.Y * A22.X;
            Double P = (A * A + B * B) * MergePrecision * MergePrecision;
            Double T = A * A11.X + B * A11.Y + C;
            if (T * T <= P)
                {
                T = A * A12.X + B * A12.Y + C;
                if (T * T <= P)
                    {
                    Double L1 = PointD.Length(A11, A12);
                    Double L2 = PointD.Length(A21, A22);
                    PointD M1 = PointD.Middle(A11, A12);
                    PointD M2 = PointD.Middle(A21, A22);
                    Double L = PointD.Length(M1, M2);
                    // Collinear but apart: midpoints farther apart than the average length plus
                    // the tolerance means the segments leave a gap, so nothing is merged.
                    if (L > (L1 + L2) / 2 + MergePrecision) return false;
                    // Containment: when the midpoints are no farther apart than half the length
                    // difference, the shorter segment lies within the longer one, which is kept
                    // unchanged.
                    if (L1 > L2)
                        {
                        if (L <= (L1 - L2) / 2)
                            {
                            OO[I] = new PointD[] { A11, A12 };
                            OO[J] = null;
                            return true;
                            }
                        }
                    else
                        if (L <= (L2 - L1) / 2)
                        {
                        OO[I] = new PointD[] { A21, A22 };
                        OO[J] = null;
                        return true;
                        }
                    // Partial overlap: from each segment the end farther from the point halfway
                    // between the two midpoints is kept, giving the outer ends of the union.
                    PointD SP = PointD.Middle(M1, M2);
                    if (PointD.Length(SP, A12) > PointD.Length(SP, A11)) A11 = A12;
                    if (PointD.Length(SP, A22) > PointD.Length(SP, A21)) A21 = A22;
                    OO[I] = new PointD[] { A11, A21 };
                    OO[J] = null;
                    return true;
                    }
                }
            return false;
            }
        /// <summary>
        /// Joins objects end to end where exactly one later object in the list touches a given end
        /// within WeldPrecision; an end touched by two or more is left alone. Flag1 records the
        /// neighbour at A's end and Flag2 the one at A's start, as +index when the neighbour's
        /// start touches and −index when its end does, with Int32.MaxValue marking an ambiguous
        /// end. IB is at least 1, so 0 can mean no neighbour. Joined objects are set to null and
        /// removed at the end.
        /// </summary>
        public void SimpleWeld()
            {
            for (Int32 IA = 0; IA < Objects.Count; )
                {
                Object A = Objects[IA];
                if (A == null)
                    IA++;
                else
                    {
                    Int32 Flag1 = 0;
                    Int32 Flag2 = 0;
                    for (Int32 IB = IA + 1; IB < Objects.Count; IB++)
                        {
                        Object B = Objects[IB];
                        if (B != null)
                            {
                            PointD AS = A.Points[0];
                            PointD AE = A.Points[A.Points.Length - 1];
                            PointD BS = B.Points[0];
                            PointD BE = B.Points[B.Points.Length - 1];
                            if (PointD.Length(AS, BS) < WeldPrecision)
                                if (Flag2 == 0) Flag2 = IB; else Flag2 = Int32.MaxValue;
                            if (PointD.Length(AS, BE) < WeldPrecision)
                                if (Flag2 == 0) Flag2 = -IB; else Flag2 = Int32.MaxValue;
                            if (PointD.Length(AE, BS) < WeldPrecision)
                                if (Flag1 == 0) Flag1 = IB; else Flag1 = Int32.MaxValue;
                            if (PointD.Length(AE, BE) < WeldPrecision)
                                if (Flag1 == 0) Flag1 = -IB; else Flag1 = Int32.MaxValue;
                            }
                        }
                    Boolean F = false;
                    // A positive Flag1 (A's end meets B's start) combines in mode 2; a negative
                    // one (A's end meets B's end) combines in mode −2, which reverses B first.
                    switch (Flag1)
                        {
                        case 0:
                        case Int32.MaxValue:
                            break;
                        default:
                            F = true;
                            Int32 X1 = 2 * Math.Sign(Flag1);
                            Flag1 = Math.Abs(Flag1);
                            A.Points = Combine(A.Points, Objects[Flag1].Points, X1);
                            Objects[Flag1] = null;
                            break;
                        }
                    // Flag2 gives mode 1 (both starts meet, so A is reversed) or mode −1 (B's end
                    // meets A's start, so B goes first). It is skipped when it names the object
                    // Flag1 has just joined, which is already null.
                    if (Flag1 != Math.Abs(Flag2) && Flag2 != 0 && Flag2 != Int32.MaxValue)
                        {
                        F = true;
                        Int32 X2 = Math.Sign(Flag2);
                        Flag2 = Math.Abs(Flag2);
                        A.Points = Combine(A.Points, Objects[Flag2].Points, X2);
                        Objects[Flag2] = null;
                        }
                    // Without a join the scan moves to the next object; after one it reruns for
                    // the same A so its new ends are checked.
                    if (!F) IA++;
                    }
                }
            // Removal runs backwards so RemoveAt does not shift the indices still to be visited.
            for (Int32 I = Objects.Count - 1; I >= 0; I--)
                if (Objects[I] == null)
                    Objects.RemoveAt(I);
            }
        /// <summary>
        /// Turns Objects into a sequence of joined paths in several passes: optional merging of
        /// collinear segments, dropping objects with fewer than two points, joining touching ends,
        /// recording which ends still touch, chaining objects greedily by nearest free end starting
        /// from the origin, and collapsing points closer than WeldPrecision. Colors must match for
        /// a join only when MultiColor is on.
        /// </summary>
        public void Weld()
            {
            if (MergeLines && !MultiColor)
                {
                // Each consecutive pair of points becomes its own segment, stored from the later
                // point back to the earlier one; all colors collapse to 0 when the list is
                // rebuilt.
                List<PointD[]> OO = new List<PointD[]>();
                foreach (Object O in Objects)
                    {
                    PointD PP = O.Points[0];
                    for (Int32 J = 1; J < O.Points.Length; J++)
                        {
                        PointD P = O.Points[J];
                        OO.Add(new PointD[] { P, PP });
                        PP = P;
                        }
                    }
                for (Int32 I = 0; I < OO.Count; I++)
                    if (OO[I] != null)
                        {
                        Boolean F;
                        do
                            {
                            F = true;
                            for (Int32 J = I + 1; J < OO.Count; J++)
                                if (OO[J] != null)
                                    if (Merge(OO, I, J)) F = false;
                            } while (!F);
                        }
                Objects = new List<Object>();
                foreach (PointD[] PP in OO)
                    if (PP != null)
                        Objects.Add(new Object(0, PP));
                }
            Double SQR = WeldPrecision * WeldPrecision;
            foreach (Object O in Objects)
                {
                List<PointD> L = new List<PointD>();
                PointD[] PP = O.Points;
                PointD P1 = PP[0];
                L.Add(P1);
                for (Int32 J = 1; J < PP.Length; J++)
                    {
                    PointD P2 = PP[J];
                    if (PointD.Length(P2, P1) <= SQR)
                        {
                        P1 = PointD.Middle(P2, P1);
                        L[L.Count - 1] = P1;
                        }
                    else
                        {
                        P1 = P2;
                        L.Add(P2);
                        }
                    }
                }
            // Objects with fewer than two points are dropped before joining, which reads each
            // object's first and last points.
            for (Int32 I = Objects.Count - 1; I >= 0; I--)
                if (Objects[I].Points.Length < 2)
                    Objects.RemoveAt(I);
            // Joins A with any other object whose end touches one of A's ends, trying A's end to
            // B's start, B's end to A's start, start to start (A reversed) and end to end (B
            // reversed), in that order; B's points are added to A and B is set to null.
            // Array.Reverse works on the arrays in place.
            for (Int32 I = 0; I < Objects.Count; I++)
                {
                Object A = Objects[I];
                if (A != null)
                    for (Int32 J = 0; J < Objects.Count; J++)
                        if (I != J)
                            {
                            Object B = Objects[J];
                            if (B != null)
                                if (!MultiColor || A.ColorIndex == B.ColorIndex)
                                    {
                                    if (PointD.Length(A.Points[A.Points.Length - 1], B.Points[0]) < WeldPrecision)
                                        {
                                        Objects[I].Points = A.Points = Combine(A.Points, B.Points);
                                        Objects[J] = null;
                                        }
                                    else
                                        if (PointD.Length(B.Points[B.Points.Length - 1], A.Points[0]) < WeldPrecision)
                                        {
                                        Objects[I].Points = A.Points = Combine(B.Points, A.Points);
                                        Objects[J] = null;
                                        }
                                    else
                                        if (PointD.Length(B.Points[0], A.Points[0]) < WeldPrecision)
                                        {
                                        Array.Reverse(A.Points);
                                        Objects[I].Points = A.Points = Combine(A.Points, B.Points);
                                        Objects[J] = null;
                                        }
                                    else
                                        if (PointD.Length(B.Points[B.Points.Length - 1], A.Points[A.Points.Length - 1]) < WeldPrecision)
                                        {
                                        Array.Reverse(B.Points);
                                        Objects[I].Points = A.Points = Combine(A.Points, B.Points);
                                        Objects[J] = null;
                                        }
                                    }
                            }
                }
            for (Int32 I = Objects.Count - 1; I >= 0; I--)
                if (Objects[I] == null)
                    Objects.RemoveAt(I);
            // Records for every object which neighbour touches each end, in S for its start and E
            // for its end. The code is ±(index+1): negative means the neighbour's start touches,
            // positive means its end does, and 0 means the end is free. Adding 1 keeps index 0
            // distinct from the free value.
            for (Int32 I = 0; I < Objects.Count; I++)
                {
                Object A = Objects[I];
                if (A.S == 0)
                    {
                    PointD PPS = A.Points[0];
                    for (Int32 J = I + 1; J < Objects.Count; J++)
                        {
                        Object B = Objects[J];
                        if (B.S == 0)
                            {
                            PointD PS = B.Points[0];
                            if (PointD.Length(PPS, PS) < WeldPrecision)
                                {
                                A.S = -J - 1;
                                B.S = -I - 1;
                                }
                            }
                        if (B.E == 0)
                            {
                            PointD PE = B.Points[B.Points.Length - 1];
                            if (PointD.Length(PPS, PE) < WeldPrecision)
                                {
                                A.S = J + 1;
                                B.E = -I - 1;
                                }
                            }
                        }
                    }
                if (A.E == 0)
                    {
                    PointD PPE = A.Points[A.Points.Length - 1];
                    for (Int32 J = I + 1; J < Objects.Count; J++)
                        {
                        Object B = Objects[J];
                        if (B.S == 0)
                            {
                            PointD PS = B.Points[0];
                            if (PointD.Length(PPE, PS) < WeldPrecision)
                                {
                                A.E = -J - 1;
                                B.S = I + 1;
                                }
                            }
                        if (B.E == 0)
                            {
                            PointD PE = B.Points[B.Points.Length - 1];
                            if (PointD.Length(PPE, PE) < WeldPrecision)
                                {
                                A.E = J + 1;
                                B.E = I + 1;
                                }
                            }
                        }
                    }
                }
            // Greedy chaining: from the last exit point LP, starting at the origin, it picks the
            // nearest free end of any unfinished object, then follows the links from object to
            // object until an end with no link, adding each to Chain. Entering at a free start (F
            // < 0) walks the object forward; entering at a free end (F > 0) reverses its points.
            // The loop stops when no unfinished object has a free end left.
            List<Object> Chain = new List<Object>();
            PointD LP = new PointD(0);
            PointD EP;
            while (true)
                {
                Double LL = Double.MaxValue;
                Int32 F = 0;
                for (Int32 I = 0; I < Objects.Count; I++)
                    {
                    Object O = Objects[I];
                    if (!O.Done)
                        {
                        if (O.S == 0)
                            {
                            EP = O.Points[0];
                            Double L = Math.Pow(EP.X - LP.X, 2) + Math.Pow(EP.Y - LP.Y, 2);
                            if (L < LL)
                                {
                                LL = L;
                                F = -I - 1;
                                }
                            }
                        if (O.E == 0)
                            {
                            EP = O.Points[O.Points.Length - 1];
                            Double L = Math.Pow(EP.X - LP.X, 2) + Math.Pow(EP.Y - LP.Y, 2);
                            if (L < LL)
                                {
                                LL = L;
                                F = I + 1;
                                }
                            }
                        }
                    }
                if (F == 0) break;
                // An object entered at its start hands on the link at its end; one entered at its
                // end hands on the link at its start, and the sign of that link again says whether
                // the neighbour is entered at its start or its end.
                do
                    {
                    Object O;
                    if (F < 0)
                        {
                        O = Objects[-F - 1];
                        F = O.E;
                        LP = O.Points[O.Points.Length - 1];
                        }
                    else
                        {
                        O = Objects[F - 1];
                        F = O.S;
                        LP = O.Points[0];
                        Array.Reverse(O.Points);
                        }
                    O.Done = true;
                    Chain.Add(O);
                    } while (F != 0);
                }
            // Within each chained object, a point within WeldPrecision of PM replaces the last
            // kept point by their midpoint. PM starts at Double.MaxValue so the first point is
            // never merged, and PM is not moved by a merge, so each point in a run is compared
            // with the run's first point.
            foreach (Object O in Chain)
                {
                List<PointD> PS = new List<PointD>();
                PointD[] OP = O.Points;
                PointD PM = new PointD(Double.MaxValue, Double.MaxValue);
                foreach (PointD P2 in OP)
                    {
                    if (PointD.Length(P2, PM) < WeldPrecision)
                        {
                        if (PS.Count > 0)
                            PS[PS.Count - 1] = PointD.Middle(P2, PM);
                        }
                    else
                        {
                        PM = P2;
                        PS.Add(P2);
                        }
                    }
                O.Points = PS.ToArray();
                }
            // Objects that were never added to Chain are dropped here.
            Objects = Chain;
            for (Int32 I = Objects.Count - 1; I >= 0; I--)
                if (Objects[I].Points.Length < 2)
                    Objects.RemoveAt(I);
            }
        /// <summary>
        /// Inserts evenly spaced points so no segment is longer than Value, keeping the existing
        /// points. A segment of length L over Value is split into N = ⌈L/Value⌉ equal parts.
        /// Example L = 10, Value = 3: N = 4, D = 2.5, and points at 2.5, 5 and 7.5 are added before
        /// the end point. Value is expected to be positive.
        /// </summary>
        public void Grind (Double Value)
            {
            foreach (Object O in Objects)
                {
                List<PointD> PP = new List<PointD>();
                // The first point is compared with itself, giving length 0, so it is copied
                // unchanged.
                PointD CP = O.Points[0];
                foreach (PointD P in O.Points)
                    {
                    PointD DP = P - CP;
                    Double L = Math.Sqrt(DP.X * DP.X + DP.Y * DP.Y);
                    if (L > Value)
                        {
                        Int32 N = (Int32)Math.Ceiling(L / Value);
                        Double D = L / N;
                        Double XL = DP.X / L;
                        Double YL = DP.Y / L;
                        // Stopping half a step short of L keeps rounding from adding an extra
                        // point on top of the segment's end.
                        L -= 0.5 * D;
                        for (Double U = D; U < L; U += D)
                            PP.Add(CP + new PointD(U * XL, U * YL));
                        }
                    PP.Add(P);
                    CP = P;
                    }
                O.Points = PP.ToArray();
                }
            }
        /// <summary>
        /// Joins two paths where O1's last point meets O2's first: O1 is copied whole and O2
        /// without its first point, so the result has O1.Length + O2.Length − 1 points.
        /// </summary>
        private PointD[] Combine(PointD[] O1, PointD[] O2)
            {
            PointD[] PP = new PointD[O1.Length + O2.Length - 1];
            Array.Copy(O1, PP, O1.Length);
            Array.Copy(O2, 1, PP, O1.Length, O2.Length - 1);
            return PP;
            }
        /// <summary>
        /// Joins two paths and replaces their two touching end points by their midpoint. Mode 2: O1
        /// then O2. Mode −2: O2 reversed, then as mode 2. Mode 1: O1 reversed, then as mode 2. Mode
        /// −1: O2 then O1, where O2's end meets O1's start. Example in mode 2 with O1 = [a,b] and
        /// O2 = [c,d]: the result is [a, middle of b and c, d]. The reversals change the caller's
        /// arrays in place.
        /// </summary>
        private PointD[] Combine(PointD[] O1, PointD[] O2, Int32 Flag)
            {
            PointD[] PP = new PointD[O1.Length + O2.Length - 1];
            switch (Flag)
                {
                case 1:
                    Array.Reverse(O1);
                    Array.Copy(O1, PP, O1.Length - 1);
                    Array.Copy(O2, 1, PP, O1.Length, O2.Length - 1);
                    PP[O1.Length - 1] = PointD.Middle(O1[O1.Length - 1], O2[0]);
                    break;
                case 2:
                    Array.Copy(O1, PP, O1.Length - 1);
                    Array.Copy(O2, 1, PP, O1.Length, O2.Length - 1);
                    PP[O1.Length - 1] = PointD.Middle(O1[O1.Length - 1], O2[0]);
                    break;
                case -1:
                    Array.Copy(O2, PP, O2.Length - 1);
                    Array.Copy(O1, 1, PP, O2.Length, O1.Length - 1);
                    PP[O2.Length - 1] = PointD.Middle(O1[0], O2[O2.Length - 1]);
                    break;
                case -2:
                    Array.Reverse(O2);
                    Array.Copy(O1, PP, O1.Length - 1);
                    Array.Copy(O2, 1, PP, O1.Length, O2.Length - 1);
                    PP[O1.Length - 1] = PointD.Middle(O1[O1.Length - 1], O2[0]);
                    break;
                }
            return PP;
            }
        /// <summary>
        /// Greatest distance of a segment's end points from another segment's line for Merge to
        /// fuse them; it also widens Merge's gap test.
        /// </summary>
        public Double MergePrecision { get; set; }
        /// <summary>
        /// Distance below which two end points count as touching in SimpleWeld and Weld.
        /// </summary>
        public Double WeldPrecision { get; set; }
        /// <summary>
        /// Flatness passed to GraphicsPath.Flatten; smaller values give more points on arcs,
        /// circles, ellipses and splines.
        /// </summary>
        public Double FlattenPrecision { get; set; }
        /// <summary>
        /// Extent of the points as measured by the last SetStartPoint, updated by Open and Offset.
        /// </summary>
        public PointD Size
            {
            get
                {
                return mySize;
                }
            }
        /// <summary>
        /// Skips pairs up to and including ENDSEC so the reader ends just after this section;
        /// nothing in it is used.
        /// </summary>
        private void HEADER()
            {
            Data D = GetData();
            while (!(D.D == 0 && D.V == "ENDSEC"))
                {
                D = GetData();
                }
            }
        /// <summary>
        /// Consumed the same way as HEADER so the reader stays aligned for the next SECTION.
        /// </summary>
        private void CLASSES()
            {
            Data D = GetData();
            while (!(D.D == 0 && D.V == "ENDSEC"))
                {
                D = GetData();
                }
            }
        private void TABLES()
            {
            Data D = GetData();
            while (!(D.D == 0 && D.V == "ENDSEC"))
                {
                D = GetData();
                }
            }
        private void BLOCKS()
            {
            Data D = GetData();
            while (!(D.D == 0 && D.V == "ENDSEC"))
                {
                D = GetData();
                }
            }
        private void OBJECTS()
            {
            Data D = GetData();
            while (!(D.D == 0 && D.V == "ENDSEC"))
                {
                D = GetData();
                }
            }
        /// <summary>
        /// When set, the LINE, ARC, CIRCLE, ELLIPSE and SPLINE handlers still read their entity but
        /// do not add it; LWPOLYLINE and POLYLINE vertices are still added.
        /// </summary>
        public Boolean PolylineOnly { get; set; }
        /// <summary>
        /// Each entity handler reads its own pairs until the next code-0 pair and returns it, so
        /// this loop sees the next entity name without reading again. A POLYLINE header only sets
        /// PolyLine; the first VERTEX after it goes to VERTEX0, which stores the start point, and
        /// every later VERTEX makes a segment from the previous one. Unknown entities are skipped
        /// one pair at a time.
        /// </summary>
        private void ENTITIES()
            {
            Data D = GetData();
            while (!(D.D == 0 && D.V == "ENDSEC"))
                {
                if (D.D == 0)
                    switch (D.V)
                        {
                        case "SPLINE": D = SPLINE(); break;
                        case "LWPOLYLINE": D = LWPOLYLINE(); break;
                        case "ELLIPSE": D = ELLIPSE(); break;
                        case "CIRCLE": D = CIRCLE(); break;
                        case "ARC": D = ARC(); break;
                        case "VERTEX": D = !PolyLine || Vertex0 ? VERTEX() : VERTEX0(); break;
                        case "LINE": D = LINE(); break;
                        case "POLYLINE": D = GetData(); PolyLine = true; break;
                        default: D = GetData(); break;
                        }
                else
                    D = GetData();
                }
            }
        /// <summary>
        /// Reads a spline's control points: code 73 gives the count and must come before the
        /// coordinates, and each code 20 completes one point. Codes 70 and 71 are parsed and
        /// discarded. When the count is a multiple of four the points are read as consecutive cubic
        /// Bézier groups of four, a group whose handles coincide with its ends becoming a straight
        /// line; otherwise a cardinal curve is drawn through all the points.
        /// </summary>
        private Data SPLINE()
            {
            PointD[] PX = null;
            Int32 CI = 0;
            Int32 CVI = 0;
            Data D = GetData();
            while (D.D != 0)
                {
                switch (D.D)
                    {
                        case 10: PX[CVI].X = GetDbl(D.V); break;
                        case 20: PX[CVI].Y = GetDbl(D.V); CVI++; break;
                        case 73: PX = new PointD[int.Parse(D.V)]; break;
                        case 70: int.Parse(D.V); break;
                        case 71: float.Parse(D.V); break;
                        case 62: if (MultiColor) CI = int.Parse(D.V); break;
                    }
                D = GetData();
                }
            G.Reset();
            if (PX.Length == 0) return D;
            // Points are made relative to the first one before going to the single-precision
            // GraphicsPath, and that first point is added back afterwards, so large drawing
            // coordinates keep their precision.
            PointD PP = PX[0];
            for (Int32 I = 0; I < CVI; I++)
                PX[I] -= PP;
            if (CVI % 4 == 0)
                for (Int32 I = 0; I < CVI; I += 4)
                    if (PX[I] == PX[I + 1] && PX[I + 2] == PX[I + 3])
                        G.AddLine(PX[I].ToPointF(), PX[I + 3].ToPointF());
                    else
                        G.AddBezier(
                            PX[I].ToPointF(),
                            PX[I + 1].ToPointF(),
                            PX[I + 2].ToPointF(),
                            PX[I + 3].ToPointF());
            else
                {
                PointF[] CPP = new PointF[CVI];
                for (Int32 I = 0; I < CVI; I++)
                    CPP[I] = PX[I].ToPointF();
                G.AddCurve(CPP);
                }
            G.Flatten(Matrix, Convert.ToSingle(FlattenPrecision));
            PointD[] OP = new PointD[G.PointCount];
            PointF[] GP = G.PathPoints;
            for (Int32 I = 0; I < G.PointCount; I++)
                OP[I] = PP + GP[I];
            // The color number is 0 unless MultiColor let code 62 set it, and is mapped through
            // ColorDelgate as in every handler.
            Object O = new Object(ColorDelgate[CI], OP);
            if (!PolylineOnly) Objects.Add(O);
            return D;
            }
        /// <summary>
        /// Reads a lightweight polyline: code 90 gives the vertex count and sizes both arrays one
        /// larger to leave room for the closing point, each code 20 completes a vertex, and a code
        /// 42 after it stores the bulge of the segment starting at that vertex. Bit 1 of code 70
        /// closes the outline by repeating the first point.
        /// </summary>
        private Data LWPOLYLINE()
            {
            Int32 CI = 0;
            PointD[] PP = null;
            Double[] BB = null;
            Int32 I = 0;
            Boolean Closed = false;
            Data D = GetData();
            while (D.D != 0)
                {
                switch (D.D)
                    {
                    case 10: PP[I].X = GetDbl(D.V); break;
                    case 20: PP[I].Y = GetDbl(D.V); I++; break;
                    case 42: BB[I - 1] = GetDbl(D.V); break;
                    case 90: Int32 IX = Int32.Parse(D.V) + 1; PP = new PointD[IX]; BB = new Double[IX]; break;
                    case 70: Closed = (Int32.Parse(D.V) & 1) == 1; break;
                    case 62: if (MultiColor) CI = int.Parse(D.V); break;
                    }
                D = GetData();
                }
            if (Closed)
                PP[I++] = PP[0];
            G.Reset();
            PointD FP = PP[0];
            for (Int32 J = 0; J < I; J++)
                PP[J] -= FP;
            // A segment with zero bulge becomes a line, any other an arc. With bulge B the center
            // lies on the chord's perpendicular bisector, offset by BU/2 times the chord turned a
            // quarter, where BU works out to (B² − 1)/(2B). Example B = 1 from (0,0) to (2,0): BU
            // = 0, center (1,0), F1 = 180°, F2 = 0° raised to 360°, a 180° sweep through (1,−1). A
            // positive bulge sweeps with increasing angle, a negative one with decreasing angle.
            for (Int32 J = 0; J < I - 1; J++)
                {
                PointD AP = PP[J];
                PointD BP = PP[J + 1];
                Double B = BB[J];
                if (B != 0)
                    {
                    Double BU = B - Math.Sign(B) * Math.Sqrt(1d + B * B) / 2 / Math.Cos(Math.Atan(1 / B));
                    PointD R = new PointD((AP.X + BP.X + BU * (BP.Y - AP.Y)) / 2, (AP.Y + BP.Y - BU * (BP.X - AP.X)) / 2);
                    Double F1 = Math.Atan2(AP.Y - R.Y, AP.X - R.X) * CR;
                    Double F2 = Math.Atan2(BP.Y - R.Y, BP.X - R.X) * CR;
                    if (B > 0)
                        {
                        if (F2 < F1) F2 += 360;
                        }
                    else
                        {
                        if (F1 < F2) F1 += 360;
                        }
                    Double RD = Math.Sqrt((AP.X - R.X) * (AP.X - R.X) + (AP.Y - R.Y) * (AP.Y - R.Y));
                    // Equal start and end angles would give no sweep, so no arc is added.
                    if (F2 != F1) G.AddArc(Convert.ToSingle(R.X - RD), Convert.ToSingle(R.Y - RD), Convert.ToSingle(2 * RD), Convert.ToSingle(2 * RD), Convert.ToSingle(F1), Convert.ToSingle(F2 - F1));
                    }
                else G.AddLine(AP.ToPointF(), BP.ToPointF());
                }
            G.Flatten(Matrix, Convert.ToSingle(FlattenPrecision));
            PointD[] PX = new PointD[G.PointCount];
            PointF[] GP = G.PathPoints;
            for (Int32 J = 0; J < G.PointCount; J++)
                PX[J] = FP + GP[J];

            Object O = new Object(ColorDelgate[CI], PX);
            Objects.Add(O);
            return D;
            }
        /// <summary>
        /// Reads an ellipse: center (10/20), major-axis end relative to the center (11/21), axis
        /// ratio (40) and start and end parameters (41/42, radians, turned into degrees). Only an
        /// axis-parallel major axis is drawn: the zero component of the axis vector is filled in
        /// from the other one times the ratio, giving the two half axes. For any other direction F2
        /// is set to F1 and nothing is added.
        /// </summary>
        private Data ELLIPSE()
            {
            Int32 CI = 0;
            PointD P1 = new PointD(0);
            PointD P2 = new PointD(0);
            Double F1 = 0;
            Double F2 = 0;
            Double R2 = 0;
            Data D = GetData();
            while (D.D != 0)
                {
                switch (D.D)
                    {
                    case 10: P1.X = GetDbl(D.V); break;
                    case 20: P1.Y = GetDbl(D.V); break;
                    case 11: P2.X = GetDbl(D.V); break;
                    case 21: P2.Y = GetDbl(D.V); break;
                    case 40: R2 = Math.Abs(GetDbl(D.V)); break;
                    case 41: F1 = GetDbl(D.V) * CR; break;
                    case 42: F2 = GetDbl(D.V) * CR; break;
                    case 62: if (MultiColor) CI = int.Parse(D.V); break;
                    }
                D = GetData();
                }
            Double AA = Math.Atan2(P2.Y, P2.X);
            Double CCA = Math.Cos(AA);
            Double SSA = Math.Sin(AA);
            G.Reset();
            G.Transform(new Matrix(Convert.ToSingle(CCA), -Convert.ToSingle(SSA), Convert.ToSingle(SSA), Convert.ToSingle(CCA), 0, 0));
            if (P2.X == 0)
                P2.X = R2 * P2.Y;
            else
                if (P2.Y == 0)
                    P2.Y = P2.X * R2;
                else
                    F2 = F1;
            if (F1 != F2)
                {
                // The parameters are angles on the circle before it is squeezed into the ellipse;
                // AddArc takes the angles of the points themselves.
                F1 = EllipseAngle(F1, P2); F2 = EllipseAngle(F2, P2);
                // The sweep is F2 − F1, or that plus 360 when F2 is smaller. Example from 300° to
                // 60°: sweep 120°.
                G.AddArc(Convert.ToSingle(-P2.X), Convert.ToSingle(-P2.Y), Convert.ToSingle(2 * P2.X), Convert.ToSingle(2 * P2.Y), Convert.ToSingle(F1), Convert.ToSingle(F2 < F1 ? F2 + 360 - F1 : F2 - F1));
                G.Flatten(Matrix, Convert.ToSingle(FlattenPrecision));
                PointD[] PP = new PointD[G.PointCount];
                PointF[] GP = G.PathPoints;
                for (Int32 I = 0; I < G.PointCount; I++)
                    PP[I] = P1 + GP[I];

                Object O = new Object(ColorDelgate[CI], PP);
                if (!PolylineOnly) Objects.Add(O);
                }
            return D;
            }
        /// <summary>
        /// Converts an ellipse parameter in degrees to the angle in degrees of its point on an ellipse
        /// with half axes R.X and R.Y, keeping the same number of whole turns.
        /// </summary>
        private static Double EllipseAngle(Double T, PointD R)
            {
            // Example with R = (2,1): T = 45° gives atan2(0.707, 1.414) ≈ 26.57°; T = 360° gives
            // 0° plus one whole turn, so 360°, which keeps a full ellipse from collapsing into a
            // zero sweep.
            Double A = Math.Atan2(R.Y * Math.Sin(T / CR), R.X * Math.Cos(T / CR)) * CR;
            return A + Math.Round((T - A) / 360) * 360;
            }
        /// <summary>
        /// Reads a circle's center (10/20) and radius (40). The circle is built around the origin
        /// and shifted by the center afterwards, like the other curves.
        /// </summary>
        private Data CIRCLE()
            {
            Int32 CI = 0;
            PointD P1 = new PointD(0);
            Double R = 0;
            Data D = GetData();
            while (D.D != 0)
                {
                switch (D.D)
                    {
                    case 10: P1.X = GetDbl(D.V); break;
                    case 20: P1.Y = GetDbl(D.V); break;
                    case 40: R = GetDbl(D.V); break;
                    case 62: if (MultiColor) CI = int.Parse(D.V); break;
                    }
                D = GetData();
                }
            G.Reset();
            G.AddEllipse(Convert.ToSingle(-R), Convert.ToSingle(-R), Convert.ToSingle(2 * R), Convert.ToSingle(2 * R));
            G.Flatten(Matrix, Convert.ToSingle(FlattenPrecision));
            PointD[] PP = new PointD[G.PointCount];
            PointF[] GP = G.PathPoints;
            for (Int32 I = 0; I < G.PointCount; I++)
                PP[I] = P1 + GP[I];

            Object O = new Object(ColorDelgate[CI], PP);
            if (!PolylineOnly) Objects.Add(O);
            return D;
            }
        /// <summary>
        /// Reads an arc: center, radius and start and end angles in degrees (50/51). The arc runs
        /// from the start to the end angle with increasing angle, and 360 is added when the end is
        /// smaller. Example from 350° to 10°: sweep 20°.
        /// </summary>
        private Data ARC()
            {
            Int32 CI = 0;
            PointD P1 = new PointD(0);
            Double R = 0;
            Double F1 = 0;
            Double F2 = 0;
            Data D = GetData();
            while (D.D != 0)
                {
                switch (D.D)
                    {
                    case 10: P1.X = GetDbl(D.V); break;
                    case 20: P1.Y = GetDbl(D.V); break;
                    case 40: R = GetDbl(D.V); break;
                    case 50: F1 = GetDbl(D.V); break;
                    case 51: F2 = GetDbl(D.V); break;
                    case 62: if (MultiColor) CI = int.Parse(D.V); break;
                    }
                D = GetData();
                }
            G.Reset();
            G.AddArc(Convert.ToSingle(-R), Convert.ToSingle(-R), Convert.ToSingle(2 * R), Convert.ToSingle(2 * R), Convert.ToSingle(F1), Convert.ToSingle(F2 < F1 ? F2 + 360 - F1 : Convert.ToSingle(F2 - F1)));
            G.Flatten(Matrix, Convert.ToSingle(FlattenPrecision));
            PointD[] PP = new PointD[G.PointCount];
            PointF[] GP = G.PathPoints;
            for (Int32 I = 0; I < G.PointCount; I++)
                PP[I] = P1 + GP[I];
            Object O = new Object(ColorDelgate[CI], PP);
            if (!PolylineOnly) Objects.Add(O);
            return D;
            }
        /// <summary>
        /// Handles the first VERTEX after a POLYLINE and adds no object: it records the start point
        /// in VertexS and the bulge as an included angle (4·atan, since a bulge is the tangent of a
        /// quarter of that angle), and sets Vertex0 so later vertices go to VERTEX.
        /// </summary>
        private Data VERTEX0()
            {
            Data D = GetData();
            while (D.D != 0)
                {
                switch (D.D)
                    {
                    case 10: VertexS.X = GetDbl(D.V); break;
                    case 20: VertexS.Y = GetDbl(D.V); break;
                    case 42: VertexA = 4 * Math.Atan(GetDbl(D.V)); break;
                    }
                D = GetData();
                }
            Vertex0 = true;
            return D;
            }
        /// <summary>
        /// Adds the segment from VertexS to this vertex. A bulge angle of zero or less gives a
        /// straight two-point segment. A positive angle A gives an arc on a circle of radius RA =
        /// half the chord / sin(A/2), the cosine of 90° − A/2 being that sine; the center RP is
        /// placed relative to VertexS, and two arcs of sweep A are added on that circle, the second
        /// starting 180° before the first.
        /// </summary>
        private Data VERTEX()
            {
            Int32 CI = 0;
            PointD P = new PointD(0);
            Double A = 0;
            Data D = GetData();
            while (D.D != 0)
                {
                switch (D.D)
                    {
                    case 10: P.X = GetDbl(D.V); break;
                    case 20: P.Y = GetDbl(D.V); break;
                    case 42: A = 4 * Math.Atan(GetDbl(D.V)); break;
                    case 62: if (MultiColor) CI = int.Parse(D.V); break;
                    }
                D = GetData();
                }
            PointD[] PP;
            if (A > 0)
                {
                PointD DP = P - VertexS;
                Double AN = Math.Atan2(DP.Y, DP.X) - (0.5 * Math.PI - A / 2);
                Double AL = Math.Sqrt(DP.X * DP.X + DP.Y * DP.Y);
                Double RA = Math.Abs(0.5 * AL / Math.Cos(0.5 * Math.PI - 0.5 * A));
                PointD RP = new PointD(-RA * Math.Cos(AN), -RA * Math.Sin(AN));
                G.Reset();
                G.AddArc(Convert.ToSingle(RP.X - RA), Convert.ToSingle(RP.Y - RA), Convert.ToSingle(2 * RA), Convert.ToSingle(2 * RA), Convert.ToSingle(180 + (180 + AN * 180 / Math.PI)), Convert.ToSingle(A * 180 / Math.PI));
                G.AddArc(Convert.ToSingle(RP.X - RA), Convert.ToSingle(RP.Y - RA), Convert.ToSingle(2 * RA), Convert.ToSingle(2 * RA), Convert.ToSingle(180 + AN * 180 / Math.PI), Convert.ToSingle(A * 180 / Math.PI));
                G.Flatten(Matrix, Convert.ToSingle(FlattenPrecision));
                PP = new PointD[G.PointCount];
                PointF[] GP = G.PathPoints;
                for (Int32 I = 0; I < G.PointCount; I++)
                    PP[I] = VertexS + GP[I];
                }
            else
                PP = new PointD[] { VertexS, P };

            Object O = new Object(ColorDelgate[CI], PP);
            Objects.Add(O);
            // Clearing both flags sends every later VERTEX here, and storing P as VertexS makes
            // the next segment start where this one ends.
            Vertex0 = false;
            PolyLine = false;
            VertexS = P;
            return D;
            }
        /// <summary>
        /// Reads a line's start (10/20) and end (11/21) into a two-point object.
        /// </summary>
        private Data LINE()
            {
            Int32 CI = 0;
            PointD P1 = new PointD(0);
            PointD P2 = new PointD(0);
            Data D = GetData();
            while (D.D != 0)
                {
                switch (D.D)
                    {
                    case 10: P1.X = GetDbl(D.V); break;
                    case 20: P1.Y = GetDbl(D.V); break;
                    case 11: P2.X = GetDbl(D.V); break;
                    case 21: P2.Y = GetDbl(D.V); break;
                    case 62: if (MultiColor) CI = int.Parse(D.V); break;
                    }
                D = GetData();
                }
            PointD[] PP = new PointD[] { P1, P2 };
            Object O = new Object(ColorDelgate[CI], PP);
            if (!PolylineOnly) Objects.Add(O);
            return D;
            }
        /// <summary>
        /// Reads a solid's four corners (10/20 to 13/23) and repeats the first as a fifth point so
        /// the outline is closed; codes 14 to 19 are matched but ignored.
        /// </summary>
        private Data SOLID()
            {
            Int32 CI = 0;
            PointD[] PP = new PointD[5];
            Data D = GetData();
            while (D.D != 0)
                {
                switch (D.D)
                    {
                    case 14: break;
                    case 15: break;
                    case 16: break;
                    case 17: break;
                    case 18: break;
                    case 19: break;
                    case 10: PP[0].X = GetDbl(D.V); break;
                    case 20: PP[0].Y = GetDbl(D.V); break;
                    case 11: PP[1].X = GetDbl(D.V); break;
                    case 21: PP[1].Y = GetDbl(D.V); break;
                    case 12: PP[2].X = GetDbl(D.V); break;
                    case 22: PP[2].Y = GetDbl(D.V); break;
                    case 13: PP[3].X = GetDbl(D.V); break;
                    case 23: PP[3].Y = GetDbl(D.V); break;
                    case 62: if (MultiColor) CI = int.Parse(D.V); break;
                    }
                D = GetData();
                }
            PP[4] = PP[0];
            Object O = new Object(ColorDelgate[CI], PP);
            if (!PolylineOnly) Objects.Add(O);
            return D;
            }
        /// <summary>
        /// Rebuilds the whole ColorDelgate map on each set: when true each color number goes
        /// through the ColorRelation table, when false it maps to itself. Only entities parsed
        /// after the change use the new map.
        /// </summary>
        public Boolean CompactColor
            {
            get
                {
                return myCompactColor;
                }
            set
                {
                myCompactColor = value;
                for (Int32 I = 0; I < ColorDelgate.Length; I++)
                    ColorDelgate[I] = value ? ColorRelation[I] : I;
                }
            }
        private Boolean myCompactColor;
        /// <summary>
        /// Even-odd test: counts the edges that straddle P's X strictly and pass above P, and an
        /// odd count means inside. FP starts at the last point so the closing edge is included.
        /// Edges with an end exactly at P's X are not counted, and vertical edges never are, which
        /// also keeps the division from seeing a zero width.
        /// </summary>
        private Boolean IsPointInPolygon(PointD[] Points, PointD P)
            {
            Boolean F = false;
            PointD FP = Points[Points.Length - 1];
            foreach (PointD SP in Points)
                {
                if (((SP.X < P.X && P.X < FP.X) || (FP.X < P.X && P.X < SP.X)) && (P.Y < (FP.Y - SP.Y) * (P.X - SP.X) / (FP.X - SP.X) + SP.Y))
                    F = !F;
                FP = SP;
                }
            return (F);
            }
        /// <summary>
        /// When off, every entity is read with color 0 and Weld ignores colors; when on, code 62
        /// sets the color and Weld joins only equal colors. MergeLines takes effect only while this
        /// is off.
        /// </summary>
        public Boolean MultiColor { get; set; }
        /// <summary>
        /// Static table of colors indexed by color number; DXFColorName names its first ten
        /// entries.
        /// </summary>
        public static Color[] DXFColor = new Color[]
            {
            Color.FromArgb(0,0,0),
            Color.FromArgb(255,0,0),
            Color.FromArgb(255,255,0),
            Color.FromArgb(0,255,0),
            Color.FromArgb(0,255,255),
            Color.FromArgb(0,0,255),
            Color.FromArgb(255,0,255),
            Color.FromArgb(255,255,255),
            Color.FromArgb(128,128,128),
            Color.FromArgb(192,192,192),
            Color.FromArgb(255,0,0),
            Color.FromArgb(255,127,127),
            Color.FromArgb(204,0,0),
            Color.FromArgb(204,102,102),
            Color.FromArgb(153,0,0),
            Color.FromArgb(153,76,76),
            Color.FromArgb(127,0,0),
            Color.FromArgb(127,63,63),
            Color.FromArgb(76,0,0),
            Color.FromArgb(76,38,38),
            Color.FromArgb(255,63,0),
            Color.FromArgb(255,159,127),
            Color.FromArgb(204,51,0),
            Color.FromArgb(204,127,102),
            Color.FromArgb(153,38,0),
            Color.FromArgb(153,95,76),
            Color.FromArgb(127,31,0),
            Color.FromArgb(127,79,63),
            Color.FromArgb(76,19,0),
            Color.FromArgb(76,47,38),
            Color.FromArgb(255,127,0),
            Color.FromArgb(255,191,127),
            Color.FromArgb(204,102,0),
            Color.FromArgb(204,153,102),
            Color.FromArgb(153,76,0),
            Color.FromArgb(153,114,76),
            Color.FromArgb(127,63,0),
            Color.FromArgb(127,95,63),
            Color.FromArgb(76,38,0),
            Color.FromArgb(76,57,38),
            Color.FromArgb(255,191,0),
            Color.FromArgb(255,223,127),
            Color.FromArgb(204,153,0),
            Color.FromArgb(204,178,102),
            Color.FromArgb(153,114,0),
            Color.FromArgb(153,133,76),
            Color.FromArgb(127,95,0),
            Color.FromArgb(127,111,63),
            Color.FromArgb(76,57,0),
            Color.FromArgb(76,66,38),
            Color.FromArgb(255,255,0),
            Color.FromArgb(255,255,127),
            Color.FromArgb(204,204,0),
            Color.FromArgb(204,204,102),
            Color.FromArgb(153,153,0),
            Color.FromArgb(153,153,76),
            Color.FromArgb(127,127,0),
            Color.FromArgb(127,127,63),
            Color.FromArgb(76,76,0),
            Color.FromArgb(76,76,38),
            Color.FromArgb(191,255,0),
            Color.FromArgb(223,255,127),
            Color.FromArgb(153,204,0),
            Color.FromArgb(178,204,102),
            Color.FromArgb(114,153,0),
            Color.FromArgb(133,153,76),
            Color.FromArgb(95,127,0),
            Color.FromArgb(111,127,63),
            Color.FromArgb(57,76,0),
            Color.FromArgb(66,76,38),
            Color.FromArgb(127,255,0),
            Color.FromArgb(191,255,127),
            Color.FromArgb(102,204,0),
            Color.FromArgb(153,204,102),
            Color.FromArgb(76,153,0),
            Color.FromArgb(114,153,76),
            Color.FromArgb(63,127,0),
            Color.FromArgb(95,127,63),
            Color.FromArgb(38,76,0),
            Color.FromArgb(57,76,38),
            Color.FromArgb(63,255,0),
            Color.FromArgb(159,255,127),
            Color.FromArgb(51,204,0),
            Color.FromArgb(127,204,102),
            Color.FromArgb(38,153,0),
            Color.FromArgb(95,153,76),
            Color.FromArgb(31,127,0),
            Color.FromArgb(79,127,63),
            Color.FromArgb(19,76,0),
            Color.FromArgb(47,76,38),
            Color.FromArgb(0,255,0),
            Color.FromArgb(127,255,127),
            Color.FromArgb(0,204,0),
            Color.FromArgb(102,204,102),
            Color.FromArgb(0,153,0),
            Color.FromArgb(76,153,76),
            Color.FromArgb(0,127,0),
            Color.FromArgb(63,127,63),
            Color.FromArgb(0,76,0),
            Color.FromArgb(38,76,38),
            Color.FromArgb(0,255,63),
            Color.FromArgb(127,255,159),
            Color.FromArgb(0,204,51),
            Color.FromArgb(102,204,127),
            Color.FromArgb(0,153,38),
            Color.FromArgb(76,153,95),
            Color.FromArgb(0,127,31),
            Color.FromArgb(63,127,79),
            Color.FromArgb(0,76,19),
            Color.FromArgb(38,76,47),
            Color.FromArgb(0,255,127),
            Color.FromArgb(127,255,191),
            Color.FromArgb(0,204,102),
            Color.FromArgb(102,204,153),
            Color.FromArgb(0,153,76),
            Color.FromArgb(76,153,114),
            Color.FromArgb(0,127,63),
            Color.FromArgb(63,127,95),
            Color.FromArgb(0,76,38),
            Color.FromArgb(38,76,57),
            Color.FromArgb(0,255,191),
            Color.FromArgb(127,255,223),
            Color.FromArgb(0,204,153),
            Color.FromArgb(102,204,178),
            Color.FromArgb(0,153,114),
            Color.FromArgb(76,153,133),
            Color.FromArgb(0,127,95),
            Color.FromArgb(63,127,111),
            Color.FromArgb(0,76,57),
            Color.FromArgb(38,76,66),
            Color.FromArgb(0,255,255),
            Color.FromArgb(127,255,255),
            Color.FromArgb(0,204,204),
            Color.FromArgb(102,204,204),
            Color.FromArgb(0,153,153),
            Color.FromArgb(76,153,153),
            Color.FromArgb(0,127,127),
            Color.FromArgb(63,127,127),
            Color.FromArgb(0,76,76),
            Color.FromArgb(38,76,76),
            Color.FromArgb(0,191,255),
            Color.FromArgb(127,223,255),
            Color.FromArgb(0,153,204),
            Color.FromArgb(102,178,204),
            Color.FromArgb(0,114,153),
            Color.FromArgb(76,133,153),
            Color.FromArgb(0,95,127),
            Color.FromArgb(63,111,127),
            Color.FromArgb(0,57,76),
            Color.FromArgb(38,66,76),
            Color.FromArgb(0,127,255),
            Color.FromArgb(127,191,255),
            Color.FromArgb(0,102,204),
            Color.FromArgb(102,153,204),
            Color.FromArgb(0,76,153),
            Color.FromArgb(76,114,153),
            Color.FromArgb(0,63,127),
            Color.FromArgb(63,95,127),
            Color.FromArgb(0,38,76),
            Color.FromArgb(38,57,76),
            Color.FromArgb(0,63,255),
            Color.FromArgb(127,159,255),
            Color.FromArgb(0,51,204),
            Color.FromArgb(102,127,204),
            Color.FromArgb(0,38,153),
            Color.FromArgb(76,95,153),
            Color.FromArgb(0,31,127),
            Color.FromArgb(63,79,127),
            Color.FromArgb(0,19,76),
            Color.FromArgb(38,47,76),
            Color.FromArgb(0,0,255),
            Color.FromArgb(127,127,255),
            Color.FromArgb(0,0,204),
            Color.FromArgb(102,102,204),
            Color.FromArgb(0,0,153),
            Color.FromArgb(76,76,153),
            Color.FromArgb(0,0,127),
            Color.FromArgb(63,63,127),
            Color.FromArgb(0,0,76),
            Color.FromArgb(38,38,76),
            Color.FromArgb(63,0,255),
            Color.FromArgb(159,127,255),
            Color.FromArgb(51,0,204),
            Color.FromArgb(127,102,204),
            Color.FromArgb(38,0,153),
            Color.FromArgb(95,76,153),
            Color.FromArgb(31,0,127),
            Color.FromArgb(79,63,127),
            Color.FromArgb(19,0,76),
            Color.FromArgb(47,38,76),
            Color.FromArgb(127,0,255),
            Color.FromArgb(191,127,255),
            Color.FromArgb(102,0,204),
            Color.FromArgb(153,102,204),
            Color.FromArgb(76,0,153),
            Color.FromArgb(114,76,153),
            Color.FromArgb(63,0,127),
            Color.FromArgb(95,63,127),
            Color.FromArgb(38,0,76),
            Color.FromArgb(57,38,76),
            Color.FromArgb(191,0,255),
            Color.FromArgb(223,127,255),
            Color.FromArgb(153,0,204),
            Color.FromArgb(178,102,204),
            Color.FromArgb(114,0,153),
            Color.FromArgb(133,76,153),
            Color.FromArgb(95,0,127),
            Color.FromArgb(111,63,127),
            Color.FromArgb(57,0,76),
            Color.FromArgb(66,38,76),
            Color.FromArgb(255,0,255),
            Color.FromArgb(255,127,255),
            Color.FromArgb(204,0,204),
            Color.FromArgb(204,102,204),
            Color.FromArgb(153,0,153),
            Color.FromArgb(153,76,153),
            Color.FromArgb(127,0,127),
            Color.FromArgb(127,63,127),
            Color.FromArgb(76,0,76),
            Color.FromArgb(76,38,76),
            Color.FromArgb(255,0,191),
            Color.FromArgb(255,127,223),
            Color.FromArgb(204,0,153),
            Color.FromArgb(204,102,178),
            Color.FromArgb(153,0,114),
            Color.FromArgb(153,76,133),
            Color.FromArgb(127,0,95),
            Color.FromArgb(127,63,111),
            Color.FromArgb(76,0,57),
            Color.FromArgb(76,38,66),
            Color.FromArgb(255,0,127),
            Color.FromArgb(255,127,191),
            Color.FromArgb(204,0,102),
            Color.FromArgb(204,102,153),
            Color.FromArgb(153,0,76),
            Color.FromArgb(153,76,114),
            Color.FromArgb(127,0,63),
            Color.FromArgb(127,63,95),
            Color.FromArgb(76,0,38),
            Color.FromArgb(76,38,57),
            Color.FromArgb(255,0,63),
            Color.FromArgb(255,127,159),
            Color.FromArgb(204,0,51),
            Color.FromArgb(204,102,127),
            Color.FromArgb(153,0,38),
            Color.FromArgb(153,76,95),
            Color.FromArgb(127,0,31),
            Color.FromArgb(127,63,79),
            Color.FromArgb(76,0,19),
            Color.FromArgb(76,38,47),
            Color.FromArgb(51,51,51),
            Color.FromArgb(91,91,91),
            Color.FromArgb(132,132,132),
            Color.FromArgb(173,173,173),
            Color.FromArgb(214,214,214),
            Color.FromArgb(255,255,255)
            };
        /// <summary>
        /// One group read from the file: D is the integer group code and V the raw value line.
        /// </summary>
        public struct Data
            {
            public Int32 D;
            public String V;
            public Data(Int32 D, String V)
                {
                this.D = D;
                this.V = V;
                }
            }
        /// <summary>
        /// Double-precision point used throughout. It is a struct, so assigning copies it, and
        /// changes made through a copy do not reach the original array element.
        /// </summary>
        public struct PointD
            {
            public Double X;
            public Double Y;

            public PointD(Double X, Double Y)
                {
                this.X = X;
                this.Y = Y;
                }
            public PointD(Double XY)
                {
                this.X = XY;
                this.Y = XY;
                }
            /// <summary>
            /// Exact comparison of both coordinates with no tolerance; Offset uses it to detect a
            /// closed ring.
            /// </summary>
            public static Boolean operator ==(PointD P1, PointD P2)
                {
                return P1.X == P2.X & P1.Y == P2.Y;
                }
            public static Boolean operator !=(PointD P1, PointD P2)
                {
                return P1.X != P2.X | P1.Y != P2.Y;
                }
            public static PointD operator -(PointD P1, PointD P2)
                {
                return new PointD(P1.X - P2.X, P1.Y - P2.Y);
                }
            public static PointD operator +(PointD P1, PointD P2)
                {
                return new PointD(P1.X + P2.X, P1.Y + P2.Y);
                }
            public static PointD operator +(PointD P1, PointF P2)
                {
                return new PointD(P1.X + P2.X, P1.Y + P2.Y);
                }
            /// <summary>
            /// Multiplies componentwise, X by X and Y by Y.
            /// </summary>
            public static PointD operator *(PointD P1, PointF P2)
                {
                return new PointD(P1.X * P2.X, P1.Y * P2.Y);
                }
            /// <summary>
            /// The | operator serves as scalar multiplication: k | p scales both coordinates by k.
            /// </summary>
            public static PointD operator |(Double K, PointD P)
                {
                return new PointD(K * P.X, K * P.Y);
                }
            /// <summary>
            /// Casts the argument to PointD, so comparing with anything that is not a PointD
            /// throws.
            /// </summary>
            public override bool Equals(object P)
                {
                return this.X == ((PointD)P).X & this.Y == ((PointD)P).Y;
                }
            public override int GetHashCode()
                {
                return base.GetHashCode();
                }
            /// <summary>
            /// Euclidean distance between the two points, never negative.
            /// </summary>
            public static Double Length(PointD P1, PointD P2)
                {
                Double X = P1.X - P2.X;
                Double Y = P1.Y - P2.Y;
                return Math.Sqrt(X * X + Y * Y);
                }
            public static PointD Middle(PointD P1, PointD P2)
                {
                return new PointD(0.5 * (P1.X + P2.X), 0.5 * (P1.Y + P2.Y));
                }
            /// <summary>
            /// Narrows to single precision for GraphicsPath, which is why the curve handlers work
            /// relative to a nearby origin.
            /// </summary>
            public PointF ToPointF()
                {
                return new PointF(Convert.ToSingle(X), Convert.ToSingle(Y));
                }
            public SizeF ToSizeF()
                {
                return new SizeF(Convert.ToSingle(X), Convert.ToSingle(Y));
                }
            }
        /// <summary>
        /// One polyline with its color index. S, E and Done are working fields for Weld's end
        /// linking and chaining; Offset is the distance the Offset method applies to a closed ring.
        /// </summary>
        public class Object
            {
            public Double Offset;
            public Int32 ColorIndex;
            public PointD[] Points;
            internal Int32 S;
            internal Int32 E;
            internal Boolean Done;
            public Object(Int32 ColorIndex, PointD[] Points)
                {
                this.ColorIndex = ColorIndex;
                this.Points = Points;
                }
            }
        /// <summary>
        /// None leaves coordinates unshifted, FirstPoint uses the first point of the first object,
        /// and the others pick a corner or the center of the extent.
        /// </summary>
        public enum StartPoints
            {
            None,
            BottomLeft,
            TopLeft,
            BottomRight,
            TopRight,
            FirstPoint,
            Middle
            }

        /// <summary>
        /// Second color map applied when CompactColor is on, one entry per color number.
        /// </summary>
        private static Int32[] ColorRelation = new Int32[]
            {
            0,1,2,3,4,5,6,7,8,9,
            1,1,1,1,1,1,1,1,1,1,
            1,2,1,1,1,1,1,1,1,1,
            1,2,1,2,1,1,1,1,1,1,
            2,2,2,2,1,2,1,1,1,1,
            2,2,2,2,2,2,1,1,1,1,
            2,2,2,2,3,2,3,3,3,3,
            3,2,3,2,3,3,3,3,3,3,
            3,2,3,3,3,3,3,3,3,3,
            3,3,3,3,3,3,3,3,3,3,
            3,4,3,3,3,3,3,3,3,3,
            3,4,3,4,3,3,3,3,3,3,
            4,4,4,4,3,4,3,3,3,3,
            4,4,4,4,4,4,3,3,3,3,
            4,4,4,4,5,4,5,5,5,5,
            5,4,5,4,5,5,5,5,5,5,
            5,4,5,5,5,5,5,5,5,5,
            5,5,5,5,5,5,5,5,5,5,
            5,6,5,5,5,5,5,5,5,5,
            5,6,5,6,5,5,5,5,5,5,
            6,6,6,6,5,6,5,5,5,5,
            6,6,6,6,6,6,1,1,1,1,
            6,6,6,6,1,6,1,1,1,1,
            1,6,1,6,1,1,1,1,1,1,
            1,6,1,1,1,1,1,1,1,1,
            8,8,9,9,7,7
            };
        /// <summary>
        /// Culture with LCID 1033 (English, United States), whose decimal separator is a period;
        /// GetDbl parses every coordinate with it.
        /// </summary>
        public static CultureInfo Culture = CultureInfo.GetCultureInfo(1033);
        }
    }
