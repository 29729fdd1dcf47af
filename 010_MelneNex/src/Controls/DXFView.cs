/*
 * Displays a set of polyline parts in a view that can zoom and pan, and lets the user choose which
 * parts are active and in what order. Assigning Part shifts every point so the drawing's
 * lower-left corner is the origin, records the drawing size in Border, computes the limit
 * rectangle and fits the view. Painting maps drawing units to pixels through the scale K and
 * offset O, flipping Y so it grows upward. MouseLocation applies the inverse mapping for hit tests
 * and panning. The edit mode decides how clicks enable and reorder parts, and where traverse lines
 * join one part's end to the next part's start.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using static MidaRo.Interpreter;

namespace MelneNex.Controls
{
    public class DXFView : UserControl
    {
        /// <summary>
        /// Pixel margin kept free on every side; it enters both the paint transform and
        /// MouseLocation, so the two must change together.
        /// </summary>
        private const int Space = 8;
        /// <summary>
        /// One step in multiplies the scale by 1.25 and one step out by 0.8, its reciprocal, so an
        /// in-and-out pair returns to the same scale.
        /// </summary>
        private const float ZoomIn = 1.25F;
        private const float ZoomOut = 0.8F;

        private System.ComponentModel.IContainer components;

        /// <summary>
        /// K is pixels per drawing unit and K1 is its reciprocal. Dis is 5 pixels expressed in
        /// drawing units, used both as the drag threshold and as the hit tolerance.
        /// </summary>
        private float K = 1, K1 = 1, Dis;
        /// <summary>
        /// MDown holds between a press and its release. Moving turns true once that press has
        /// dragged at least Dis, which makes the release end a pan instead of acting as a click.
        /// </summary>
        private bool Moving, MDown;
        /// <summary>
        /// Product of the zoom factors since the last fit; it stays 0 until the first fit and is 1
        /// right after one.
        /// </summary>
        private float myZoom;
        /// <summary>
        /// Offset in drawing units, added to drawing coordinates before scaling.
        /// </summary>
        private PointF O = new PointF(0, 0);

        /// <summary>
        /// Drawing-space point under the cursor at the last press or zoom; panning keeps this point
        /// under the cursor.
        /// </summary>
        public PointF MP;

        public DXFView()
        {
            TimerInterval = 3000;
            // Pens have width 0, which GDI+ draws one pixel wide whatever the scale transform.
            WorkPen = new Pen(Color.White, 0);
            SelectedPen = new Pen(Color.Blue, 0);
            DisabledPen = new Pen(Color.DimGray, 0);
            TraversePen = new Pen(Color.HotPink, 0);
            // Custom dash style so the dash pattern set during paint, scaled by K1, takes effect.
            BorderPen = new Pen(Color.Red, 0); BorderPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Custom;
            ReferencePen = new Pen(Color.Yellow, 0);
            InitializeComponent();
            MouseWheel += new MouseEventHandler(DXFView2_MouseWheel);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
                components.Dispose();
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            SuspendLayout();
            AutoScaleMode = AutoScaleMode.None;
            BackColor = Color.Black;
            DoubleBuffered = true;
            Name = "DXFView2";
            Size = new Size(129, 135);
            SizeChanged += new EventHandler(DXFView_SizeChanged);
            Paint += new PaintEventHandler(DXFView2_Paint);
            MouseDown += new MouseEventHandler(DXFView2_MouseDown);
            MouseMove += new MouseEventHandler(DXFView_MouseMove);
            MouseUp += new MouseEventHandler(DXFView2_MouseUp);
            ResumeLayout(false);
        }

        private void DXFView2_MouseWheel(object sender, MouseEventArgs e)
        {
            // A negative wheel delta zooms in by 1.25 about the cursor; any other delta zooms out
            // by 0.8.
            Transform(e.Delta < 0 ? ZoomIn : ZoomOut, e.Location);
            Invalidate();
        }

        public enum ButtonAlignments
        {
            BottomRight = 0,
            RightBotton = 1,
            LeftTop = 2,
            TopLeft = 3
        }

        public ButtonAlignments ButtonAlignment { get; set; }

        public int TimerInterval { get; set; }

        // ===================================================================
        // Kepernyő frissítés és transzformáció számítás.
        private void DXFView_SizeChanged(object sender, EventArgs e)
        {
            // Refits only while myZoom is exactly 1, so a zoomed view keeps its scale and offset
            // when the control is resized.
            if (myZoom == 1) Transform(1);
            Invalidate();
        }

        private Color myBackColor = Color.Black;

        private void DXFView_MouseMove(object sender, MouseEventArgs e)
        {
            // Cursor in drawing units, computed with the current offset.
            PointF P = MouseLocation(e.Location);

            if (MDown && e.Button == MouseButtons.Left)
            {
                // Panning starts only after the cursor has moved Dis (5 pixels) on either axis
                // from the press; once started, every move pans.
                if (Moving || Math.Abs(P.X - MP.X) >= Dis || Math.Abs(P.Y - MP.Y) >= Dis)
                {
                    // Shifting O by P − MP brings MP back under the cursor, so the grabbed point
                    // follows the mouse and MP stays valid for the next move.
                    O = new PointF(O.X + P.X - MP.X, O.Y + P.Y - MP.Y);
                    Moving = true;
                    Invalidate();
                }
            }
            else if (e.Button == MouseButtons.None && EditMode == EditModes.ManualArrange && myPart != null)
            {
                // With no button held in manual arrange, hovering previews the part a click would
                // add.
                int N = FindObject(MouseLocation(e.Location));
                if (N >= 0)
                {
                    Parts O = Part[N];
                    // Only a disabled part under the cursor changes the selection; hovering an
                    // enabled part leaves the selection as it is.
                    if (!O.Enabled)
                    {
                        for (int I = 0; I < Part.Length; I++)
                            Part[I].Selected = N == I;
                        // Reverses both arrays so the end nearer the cursor becomes the first
                        // point, where the traverse line attaches; e.g. with the cursor at (9,0)
                        // over a line from (0,0) to (10,0), the line becomes (10,0)→(0,0).
                        if (Length(P, O.DrawPoints[0]) > Length(P, O.DrawPoints[O.DrawPoints.Length - 1]))
                        {
                            Array.Reverse(O.DrawPoints);
                            Array.Reverse(O.BasePoints);
                        }
                    }
                }
                else
                {
                    // A cursor over no part clears every selection.
                    foreach (Parts K in Part)
                        K.Selected = false;
                }
                Invalidate();
            }
        }

        private StartPoints myStartPoint = StartPoints.FirstPoint;

        public enum StartPoints
        {
            LeftBottom = 0,
            LeftTop = 1,
            RightTop = 2,
            RightBottom = 3,
            FirstPoint = 4
        }

        /// <summary>
        /// Changing the start corner recomputes the limits and repaints; paint reads the value to
        /// place the marker.
        /// </summary>
        public StartPoints StartPoint
        {
            get { return myStartPoint; }
            set
            {
                if (myStartPoint != value)
                {
                    myStartPoint = value;
                    SetLimit();
                    Invalidate();
                }
            }
        }

        public Pen BorderPen { get; set; }

        public Pen WorkPen { get; set; }

        public Pen SelectedPen { get; set; }

        public Pen DisabledPen { get; set; }

        public Pen TraversePen { get; set; }

        public Pen ReferencePen { get; set; }

        /// <summary>
        /// Width and height of the drawing after it is shifted to the origin; the flips mirror
        /// within it and the fit uses it.
        /// </summary>
        public PointD Border { get; set; }

        // ===================================================================
        // A dolgok lerajzolása

        public RectangleF Limit0
        {
            get { return new RectangleF(Left, Bottom, Right - Left, Top - Bottom); }
        }

        /// <summary>
        /// Zoom 1 fits the whole Border inside the client area minus the margins and centres it.
        /// Any other factor multiplies the scale while the drawing point under Mouse stays fixed on
        /// screen. Both paths refresh K1 and Dis.
        /// </summary>
        private void Transform(float Zoom, Point Mouse = new Point())
        {
            Size S = ClientSize;

            float W = S.Width - 2 * Space;
            float H = ClientSize.Height - 2 * Space;

            // Teljes legyen lerajzolva:
            float U = Convert.ToSingle(Border.X);
            float V = Convert.ToSingle(Border.Y);
            if (Zoom == 1)
            {
                myZoom = 1;
                // W/H > U/V => H/V < W/U
                K = (W / H > U / V) ? H / V : W / U;
                O = new PointF(((W / K - U) / 2), ((H / K - V) / 2));
            }
            else
            {
                MP = MouseLocation(Mouse);
                // Solving Zoom·K·(MP + O') = K·(MP + O) for O' gives this expression, so the
                // screen position of MP does not change.
                O = new PointF((O.X + MP.X) / Zoom - MP.X, (O.Y + MP.Y) / Zoom - MP.Y);
                myZoom *= Zoom;
                K *= Zoom;
            }
            K1 = 1 / K;
            // 100·0.05 = 5 pixels, converted to drawing units.
            Dis = 100 * 0.05f * K1;
        }

        private void DXFView2_Paint(object sender, PaintEventArgs e)
        {
            // Nothing is drawn until parts are assigned.
            if (Part == null || K == 0) return;

            // Megkeressük a kezdőpontot
            Graphics G = e.Graphics;

            // The screen point is (Space + K·(x + O.X), Height − Space − K·(y + O.Y)); the
            // negative Y scale makes drawing Y grow upward, and MouseLocation is the exact
            // inverse.
            G.TranslateTransform(Space, Height - Space);
            G.ScaleTransform(K, -K);
            G.TranslateTransform(O.X, O.Y);
            PointF P;
            // The reference start point is a corner of the limit rectangle or, for FirstPoint, the
            // first point of the first enabled part, falling back to part 0 when no part is
            // enabled.
            switch (StartPoint)
            {
                case StartPoints.LeftBottom:
                    P = new PointF(L_Left, L_Bottom);
                    break;

                case StartPoints.LeftTop:
                    P = new PointF(L_Left, L_Top);
                    break;

                case StartPoints.RightBottom:
                    P = new PointF(L_Right, L_Bottom);
                    break;

                case StartPoints.RightTop:
                    P = new PointF(L_Right, L_Top);
                    break;

                default:
                    P = Part[0].BasePoints[0].ToPointF();
                    foreach (Parts k in myPart)
                        if (k.Enabled) { P = k.BasePoints[0].ToPointF(); break; }
                    break;
            }

            // Marker circle of 8-pixel radius with 16-pixel cross arms, converted to drawing units
            // so it keeps its screen size at any zoom.
            float X = 8 * K1,
                Y = 2 * X;
            G.DrawEllipse(ReferencePen, P.X - X, P.Y - X, Y, Y);
            G.DrawLine(ReferencePen, P.X - Y, P.Y, P.X + Y, P.Y);
            G.DrawLine(ReferencePen, P.X, P.Y - Y, P.X, P.Y + Y);

            // AutoArrange and Null draw only the marker and the limit rectangle.
            switch (myEditMode)
            {
                case EditModes.ManualArrange:
                    // First is true for the first part and afterwards records whether the previous
                    // part was enabled; an enabled part gets a traverse line from P only in that
                    // case. Clicks keep enabled parts at the front of the array, so they form one
                    // chain from the start point.
                    bool First = true;
                    foreach (Parts k in myPart)
                    {
                        // A selected disabled part is joined to the end of the chain so far,
                        // showing where it would be appended.
                        if (k.Enabled)
                        {
                            if (First) G.DrawLine(TraversePen, P, k.DrawPoints[0]);
                            P = k.DrawPoints[k.DrawPoints.Length - 1];
                        }
                        else if (k.Selected) G.DrawLine(TraversePen, P, k.DrawPoints[0]);
                        First = k.Enabled;
                        G.DrawLines(k.Enabled ? WorkPen : k.Selected ? SelectedPen : DisabledPen, k.DrawPoints);
                    }
                    break;

                case EditModes.None:
                case EditModes.Select:
                    // Every enabled part is chained in array order from the start point; disabled
                    // parts are drawn on their own with the disabled pen.
                    foreach (Parts k in myPart)
                    {
                        if (k.Enabled)
                        {
                            G.DrawLine(TraversePen, P, k.DrawPoints[0]);
                            G.DrawLines(WorkPen, k.DrawPoints);
                            P = k.DrawPoints[k.DrawPoints.Length - 1];
                        }
                        else G.DrawLines(DisabledPen, k.DrawPoints);
                    }
                    break;
            }

            // Dashes of 2 pixels with gaps of 4 pixels, rescaled on each paint because the pen
            // works in drawing units.
            BorderPen.DashPattern = new float[] { 2 * K1, 4 * K1 };
            G.DrawRectangle(BorderPen, L_Left, L_Bottom, L_Right - L_Left, L_Top - L_Bottom);
        }

        /// <summary>
        /// Returns the index of the first part with a segment near P, or −1 when there are no parts
        /// or none is near. A segment counts when P lies within Dis of its infinite line and within
        /// half the segment length plus Dis of its midpoint; the second test excludes the line
        /// beyond the segment's ends.
        /// </summary>
        public int FindObject(PointF P)
        {
            if (Part == null) return -1;
            for (int N = 0; N < Part.Length; N++)
            {
                PointF[] Q = Part[N].DrawPoints;
                PointF A = Q[0];
                for (int I = 1; I < Q.Length; I++)
                {
                    PointF B = Q[I];
                    if (Distance(B, A, P) < Dis)
                    {
                        PointF M = new PointF((A.X + B.X) * 0.5f, (A.Y + B.Y) * 0.5f);
                        if (Length(M, P) < Length(A, B) * 0.5f + Dis)
                            return N;
                    }
                    A = B;
                }
            }
            return -1;
        }

        /// <summary>
        /// Perpendicular distance from P to the line through A and B: the line equation Y·x + X·y +
        /// C = 0, divided by the segment length. For example, A(0,0), B(10,0) and P(5,3) give X =
        /// 10, Y = 0, C = 0, and |10·3|/10 = 3. When A and B coincide, the distance from A is
        /// returned.
        /// </summary>
        private float Distance(PointF A, PointF B, PointF P)
        {
            float L = Length(A, B);
            if (L == 0) return Length(A, P);
            float X = (B.X - A.X);
            float Y = (A.Y - B.Y);
            float C = -X * A.Y - Y * A.X;
            return Math.Abs((Y * P.X + X * P.Y + C) / L);
        }

        private float Length(PointF P1, PointF P2) => Convert.ToSingle(Math.Sqrt((P1.X - P2.X) * (P1.X - P2.X) + (P1.Y - P2.Y) * (P1.Y - P2.Y)));

        /// <summary>
        /// One polyline: BasePoints in double precision and DrawPoints as the float copy used for
        /// drawing and hit tests. The operations in this view that change points update both arrays
        /// index by index.
        /// </summary>
        public class Parts
        {
            /// <summary>
            /// Position of the part in the array when Part was assigned; the None edit mode sorts
            /// parts back into this order.
            /// </summary>
            public int DefaultIndex;
            public bool Selected;
            public PointD[] BasePoints;

            public PointF[] DrawPoints;

            public bool Enabled;

            public Parts(PointD[] BasePoints)
            {
                this.BasePoints = BasePoints;
                DrawPoints = new PointF[BasePoints.Length];
                for (int N = 0; N < BasePoints.Length; N++) DrawPoints[N] = BasePoints[N].ToPointF();
            }
        }

        private Parts[] myPart;
        private bool myOveralBorder = false;

        /// <summary>
        /// Assigning null is ignored.
        /// </summary>
        public Parts[] Part
        {
            get { return myPart; }
            set
            {
                if (value == null) return;
                myPart = value;
                // Bounding box over all points of all parts.
                double Left = double.MaxValue,
                     Right = double.MinValue,
                     Top = double.MinValue,
                     Bottom = double.MaxValue;
                int I = 0;
                foreach (Parts P in value)
                {
                    P.DefaultIndex = I++;
                    PointD[] Q = P.BasePoints;
                    for (int N = 0; N < Q.Length; N++)
                    {
                        double X = Q[N].X,
                            Y = Q[N].Y;
                        if (X < Left) Left = X;
                        if (X > Right) Right = X;
                        if (Y < Bottom) Bottom = Y;
                        if (Y > Top) Top = Y;
                    }
                }

                PointD XY = new PointD(Left, Bottom);
                foreach (Parts P in value)
                {
                    PointD[] Q = P.BasePoints;
                    // Rewrites each point in the caller's arrays relative to the lower-left
                    // corner. For example, x from 10 to 30 and y from 5 to 25 both become 0 to 20,
                    // and Border becomes (20, 20).
                    for (I = 0; I < Q.Length; I++) P.DrawPoints[I] = (Q[I] -= XY).ToPointF();
                }

                Border = new PointD(Right - Left, Top - Bottom);
                SetLimit();
                Transform(1);
            }
        }

        /// <summary>
        /// Limit rectangle in drawing units over the enabled parts, or over all parts when
        /// OveralBorder is set; it places the dashed border and the corner start points. The sides
        /// start inverted so the first point sets each one.
        /// </summary>
        private float L_Left = float.MaxValue,
                    L_Right = float.MinValue,
                    L_Top = float.MinValue,
                    L_Bottom = float.MaxValue;

        /// <summary>
        /// Setting it recomputes the limits but does not repaint.
        /// </summary>
        public bool OveralBorder
        {
            get { return myOveralBorder; }
            set
            {
                if (myOveralBorder != value)
                {
                    myOveralBorder = value;
                    SetLimit();
                }
            }
        }

        public void SetLimit()
        {
            if (myPart == null) return;
            L_Left = float.MaxValue;
            L_Right = float.MinValue;
            L_Top = float.MinValue;
            L_Bottom = float.MaxValue;

            foreach (Parts P in myPart)
                if (myOveralBorder || P.Enabled)
                    foreach (PointD LP in P.BasePoints)
                    {
                        if (LP.X < L_Left) L_Left = Convert.ToSingle(LP.X);
                        if (LP.X > L_Right) L_Right = Convert.ToSingle(LP.X);
                        if (LP.Y < L_Bottom) L_Bottom = Convert.ToSingle(LP.Y);
                        if (LP.Y > L_Top) L_Top = Convert.ToSingle(LP.Y);
                    }
            // When no point contributed, e.g. every part is disabled with OveralBorder off, the
            // rectangle collapses to zero.
            if (L_Left == float.MaxValue) L_Left = L_Right = L_Top = L_Bottom = 0;
        }

        private void DXFView2_MouseDown(object sender, MouseEventArgs e)
        {
            // Records the press point for panning. Clearing Moving makes the release count as a
            // click unless the mouse drags.
            MP = MouseLocation(e.Location);
            Moving = false;
            MDown = true;
        }

        private PointF MouseLocation(Point Location)
        {
            // Inverse of the paint transform: removes the margin, flips Y against the control
            // height, divides by the scale and subtracts the offset.
            return new PointF((Location.X - Space) * K1 - O.X, (Height - Location.Y - Space) * K1 - O.Y);
        }

        private void DXFView2_MouseUp(object sender, MouseEventArgs e)
        {
            if (!MDown) return;
            MDown = false;
            // A release after a drag only ends the pan.
            if (!Moving)
                switch (myEditMode)
                {
                    case EditModes.AutoArrange:
                        break;

                    case EditModes.ManualArrange:
                        int N = FindObject(MouseLocation(e.Location));
                        if (N >= 0)
                        {
                            if (Part[N].Enabled)
                            {
                                // An enabled part can be disabled only when it is the last of the
                                // enabled run, so the sequence is undone from its tail.
                                if (N == Part.Length - 1 || !Part[N + 1].Enabled)
                                    Part[N].Enabled = false;
                            }
                            else
                            {
                                // Moves a newly enabled part into the first disabled slot,
                                // appending it after the enabled run; e.g. [A on, B on, C off, D
                                // off] with D clicked becomes [A, B, D, C]. A slot is always found
                                // because N itself is disabled.
                                int I = 0;
                                for (; I < Part.Length; I++)
                                    if (!Part[I].Enabled)
                                        break;
                                Part[N].Enabled = true;
                                Parts E = Part[I];
                                Part[I] = Part[N];
                                Part[N] = E;
                            }

                            SetLimit();
                            Invalidate();
                        }
                        break;

                    case EditModes.Select:
                        N = FindObject(MouseLocation(e.Location));
                        if (N >= 0)
                        {
                            Parts J = Part[N];
                            // Select mode toggles a part in place without changing the order.
                            J.Enabled = !J.Enabled;
                            SetLimit();
                            Invalidate();
                        }
                        break;
                }
        }

        private EditModes myEditMode;

        public enum EditModes
        {
            Null = 0,
            None = 1,
            ManualArrange = 2,
            AutoArrange = 3,
            Select = 4
        }

        public EditModes EditMode
        {
            get { return myEditMode; }
            set
            {
                if (myEditMode != value)
                {
                    myEditMode = value;

                    // Null only records the mode, with no reset and no repaint.
                    if (value == EditModes.Null) return;
                    if (Part == null) return;

                    switch (value)
                    {
                        case EditModes.None:
                            // Swaps the part whose DefaultIndex is N into slot N for each N,
                            // restoring the order the parts had when assigned, then enables every
                            // part.
                            for (int N = 0; N < Part.Length; N++)
                                if (Part[N].DefaultIndex != N)
                                    for (int I = 0; I < Part.Length; I++)
                                        if (Part[I].DefaultIndex == N)
                                        {
                                            Parts E = Part[N];
                                            Part[N] = Part[I];
                                            Part[I] = E;
                                            break;
                                        }
                            foreach (Parts P in Part) P.Enabled = true;
                            break;

                        case EditModes.Select:
                            foreach (Parts P in Part) P.Enabled = true;
                            break;

                        case EditModes.ManualArrange:
                            // Both arrange modes start with every part disabled, so the order is
                            // built from an empty chain.
                            foreach (Parts P in Part) P.Enabled = false;
                            break;

                        case EditModes.AutoArrange:
                            foreach (Parts P in Part) P.Enabled = false;
                            break;
                    }
                    Invalidate();
                }
            }
        }

        // Nagyítás, eltolás
        public void Zoom(int Value)
        {
            // Width >> 1 and Height >> 1 give the centre, so button zoom keeps the middle of the
            // view fixed; a value of 0 refits.
            if (Value > 0) Transform(ZoomIn, new Point(Width >> 1, Height >> 1));
            else if (Value < 0) Transform(ZoomOut, new Point(Width >> 1, Height >> 1));
            else Transform(1);
            SetLimit();
            Invalidate();
        }

        /// <summary>
        /// Horizontal mirror
        /// </summary>
        public void FlipHorizontal()
        {
            // Mirror to the center
            double V = Border.Y;
            // Points start at the origin, so y → Border.Y − y mirrors within the same box, and
            // Border and the fit stay valid.
            foreach (var P in myPart)
                for (int N = 0; N < P.BasePoints.Length; N++)
                {
                    P.BasePoints[N].Y = V - P.BasePoints[N].Y;
                    P.DrawPoints[N].Y = Convert.ToSingle(P.BasePoints[N].Y);
                }

            SetLimit();
            Invalidate();
        }
        /// <summary>
        /// Vertical mirror
        /// </summary>
        public void FlipVertical()
        {
            // Mirror to the center
            double U = Border.X;
            // As in the horizontal flip, x → Border.X − x mirrors within the same box.
            foreach (var P in myPart)
                for (int N = 0; N < P.BasePoints.Length; N++)
                {
                    P.BasePoints[N].X = U - P.BasePoints[N].X;
                    P.DrawPoints[N].X = Convert.ToSingle(P.BasePoints[N].X);
                }

            SetLimit();
            Invalidate();
        }
        /// <summary>
        /// Rotacio +90
        /// </summary>
        public void RotateCW()
        {
            // Clockwise quarter turn with Y up: (x, y) → (y, U − x) keeps the points non-negative;
            // e.g. with Border (20, 10), the point (0, 0) goes to (0, 20). Width and height trade
            // places, so Border is swapped and the view refit.
            double U = Border.X;
            for (int M = 0; M < myPart.Length; M++)
            {
                for (int I = 0; I < myPart[M].BasePoints.Length; I++)
                {
                    var P = myPart[M].BasePoints[I];
                    myPart[M].BasePoints[I] = new PointD(P.Y, U - P.X);
                    myPart[M].DrawPoints[I] = myPart[M].BasePoints[I].ToPointF();
                }
            }
            Border = new PointD(Border.Y, Border.X);
            Transform(1);
            SetLimit();

            Invalidate();
        }
        public void RotateCCW()
        {
            // Counter-clockwise quarter turn: (x, y) → (V − y, x), which again keeps the drawing
            // at the origin.
            double V = Border.Y;
            for (int M = 0; M < myPart.Length; M++)
            {
                for (int I = 0; I < myPart[M].BasePoints.Length; I++)
                {
                    var P = myPart[M].BasePoints[I];
                    myPart[M].BasePoints[I] = new PointD(V - P.Y, P.X);
                    myPart[M].DrawPoints[I] = myPart[M].BasePoints[I].ToPointF();
                }
            }
            Border = new PointD(Border.Y, Border.X);
            Transform(1);
            SetLimit();

            Invalidate();
        }
    }
}
