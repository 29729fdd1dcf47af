using System;
using System.Windows.Forms;
using Microsoft.Xna.Framework;
using Microsoft.Xna.Framework.Graphics;
using Drawing = System.Drawing;
using System.Collections.Generic;

namespace RadTPro
{
    public class ToolPathBox : GraphicsDeviceControl
    {
        /// <summary>
        /// Above this many blocks, SetToolPath starts dropping very short moves; see MaxL there.
        /// </summary>
        public const int MaxBlock = 1000000;
        #region ---  Variables  ---
        /// <summary>
        /// Tilt used for the top view: just below π, so sin(Horizon) in SetView is tiny but not
        /// zero, and the camera offset never lines up exactly with the +Z up vector given to
        /// CreateLookAt.
        /// </summary>
        private const float ViewTop = (float)Math.PI - 0.00001f;
        /// <summary>
        /// Tilt of π/2 gives a zero cos term, putting the camera level with myAt; right-drag clamps
        /// Horizon between this and ViewTop, so the camera never drops below the height of the
        /// look-at point.
        /// </summary>
        private const float ViewFront = (float)Math.PI / 2;
        /// <summary>
        /// π/8 is the vertical field of view of the projection in Draw, and also the unit for the
        /// oblique preset in SelectView.
        /// </summary>
        private const float P8 = (float)Math.PI / 8;
        /// <summary>
        /// Scales the swept angle of an arc block into a segment count in SetToolPath, so larger
        /// sweeps get more segments.
        /// </summary>
        private const double StepLF = 11.459155902616464;
        /// <summary>
        /// Grid spacing read by MakeSpace; see SetGrid for why it must be non-zero.
        /// </summary>
        private float myXGrid, myYGrid;
        /// <summary>
        /// These System.Drawing colours are copied into XNA colours only when SetView, MakeSpace,
        /// SetFrame or SetToolPath run, so a change shows only after the next such call.
        /// </summary>
        public Drawing.Color FrameColor { get; set; }
        public Drawing.Color BorderColor { get; set; }
        public Drawing.Color TableColor { get; set; }
        public Drawing.Color HighlightColor { get; set; }
        public Drawing.Color DoneColor { get; set; }
        public Drawing.Color WorkColor { get; set; }
        public Drawing.Color TraverseColor { get; set; }
        public Drawing.Color PointerColor { get; set; }
        public Drawing.Color GridColor { get; set; }
        public Drawing.Color ReferenceColor { get; set; }
        public Drawing.Color MarkerColor { get; set; }
        /// <summary>
        /// Camera tilt; SetView combines it with Vertical into a unit direction from myAt to the
        /// camera.
        /// </summary>
        public Single Horizon = ViewTop;
        /// <summary>
        /// Camera heading around Z; a value just under π puts the camera on the −Y side once
        /// Horizon leaves the top view.
        /// </summary>
        public Single Vertical = (float)Math.PI - 0.0000001f;
        /// <summary>
        /// Table limits (the floor extent), stored by SetLimit and usually supplied by TableLimit.
        /// </summary>
        private float myMinX, myMaxX, myMinY, myMaxY, myMinZ, myMaxZ;//---Limit
        /// <summary>
        /// XNA copy of BackColor, refreshed by SetView and used to clear each frame.
        /// </summary>
        private Color myBackColor = Color.Black;
        /// <summary>
        /// Design extent: the path's Min and Max offset by its reference point, stored through
        /// SetDesign.
        /// </summary>
        private float myDMinX, myDMaxX, myDMinY, myDMaxY, myDMinZ, myDMaxZ;//---Design
        private Color DColor = Color.LimeGreen, WColor = Color.White, TColor = Color.Magenta;
        /// <summary>
        /// Camera look-at point, set by DoFocus to the centre of the design box or the table box.
        /// </summary>
        private Vector3 myAt;
        /// <summary>
        /// Current machine position in view coordinates; Draw shifts the Pointer here.
        /// </summary>
        private Vector3 myPosition;
        /// <summary>
        /// Rotation angle for an A or B axis used by Draw; NaN means the view has no rotary axis
        /// and Draw skips the rotation.
        /// </summary>
        private float myPositionAB;
        /// <summary>
        /// One continuous line strip for the whole path; each block's Index in BlockArray points at
        /// the vertex where its drawing starts.
        /// </summary>
        private VertexPositionColor[] Design;
        /// <summary>
        /// Vertex pairs for a line list holding the grid, the table box and the design box, built
        /// by MakeSpace.
        /// </summary>
        private VertexPositionColor[] Floor;
        /// <summary>
        /// Optional outline, drawn as a line strip at Z = 0.
        /// </summary>
        private VertexPositionColor[] Frame;
        /// <summary>
        /// Three line segments (six vertices) forming the position cross; FillPosition and
        /// SetLocation size them from Zoom, and SetView colours them.
        /// </summary>
        private VertexPositionColor[] Pointer = new VertexPositionColor[6];
        /// <summary>
        /// Three-segment cross marking the end of the selected block, repositioned on every Draw.
        /// </summary>
        private VertexPositionColor[] Selection = new VertexPositionColor[6];
        /// <summary>
        /// Camera distance from myAt along the view direction, so a larger value zooms out.
        /// </summary>
        public Single Zoom = 0;
        /// <summary>
        /// Far clip distance of the projection and, halved, the upper bound on Zoom; computed in
        /// SetLimit.
        /// </summary>
        public Single MaxHV = 0;
        /// <summary>
        /// Pan offset added to the view matrix translation, so it moves the image in view space
        /// without moving myAt.
        /// </summary>
        private float myTX, myTY;
        /// <summary>
        /// Created in Initialize; SetView returns early while it is null.
        /// </summary>
        BasicEffect Effect = null;
        /// <summary>
        /// The first four vertices are the reference cross at O; AddMarker appends marker points
        /// after them.
        /// </summary>
        private VertexPositionColor[] myReferences = new VertexPositionColor[4];
        /// <summary>
        /// Current view mode: Axis decides how blocks become vertices, and C holds the path index
        /// of a C axis shown as pointer rotation, or -1 when there is none.
        /// </summary>
        struct Cordinates
        {
            /// <summary>
            /// Numeric order matters: SetView enables depth testing when Axis &gt;= XYZ, which
            /// holds for every member except XY.
            /// </summary>
            public enum Axes: short{XY = 1, XYZ = 2, XYZA = 10, XYZB = 11, XYP = 20, XYQ = 21};
            public Axes Axis;
            public short C;
            public Cordinates(Axes Axis, short C) { this.Axis = Axis; this.C = C; }
        };
        /// <summary>
        /// Starts as a plain two-axis view with no C axis until ViewType is set.
        /// </summary>
        Cordinates Cordinate = new Cordinates(Cordinates.Axes.XY, -1);


        /// <summary>
        /// Last mouse position, used to turn mouse moves into drag deltas.
        /// </summary>
        int MouseY, MouseX;
        private string myViewType = "XY";
        /// <summary>
        /// Indices into the Location, Reference, Min, Max and Axes arrays for screen X, Y, Z and
        /// the rotary axis; -1 marks an axis the mode does not use.
        /// </summary>
        private int myViewAxis1 = 1, myViewAxis2 = -1, myViewAxis3 = -1;
        /// <summary>
        /// A negative myViewAxis0 makes TableLimit and SetToolPath return without doing anything.
        /// </summary>
        private int myViewAxis0 = 0;
        /// <summary>
        /// Framing target for DoFocus: 0 frames the design box and any other value the table box;
        /// -1 also records that the user moved the view, so the next Button1 press starts again at
        /// 0.
        /// </summary>
        private int myFocus = 0;
        /// <summary>
        /// Preset index for SelectView, 0 to 3; -1 after free rotation, pan or zoom, so the next
        /// Button0 press goes to preset 0.
        /// </summary>
        private int myView = 0;
        /// <summary>
        /// Repaint throttle: SetView enables it and its tick invalidates once, so SetView calls
        /// that arrive before the tick share one repaint.
        /// </summary>
        Timer RTimer = new Timer();
        /// <summary>
        /// Set by TableLimit when real axis travel limits are known; tells MakeSpace to draw the
        /// table box.
        /// </summary>
        bool BorderEnabled = false;
        /// <summary>
        /// Set by SetReference in the XY, XYZ, XYP and XYQ modes; tells MakeSpace to draw the
        /// design box.
        /// </summary>
        bool DesignBorderEnabled = false;
        /// <summary>
        /// DoneColor and HighlightColor as vectors for Effect.DiffuseColor, which multiplies the
        /// vertex colours of the done part and the selected part.
        /// </summary>
        private Vector3 myDoneVector;
        private Vector3 myHighlightVector;
        /// <summary>
        /// Block that Draw highlights; starts at 1 because the block loops start at 1 and use
        /// Blocks[0] only as the predecessor.
        /// </summary>
        private int mySelectedBlock = 1;
        /// <summary>
        /// Multiplies rotary axis readings to get the angles passed to the trigonometric and
        /// rotation calls; AngleCoefficient keeps myIAC as its reciprocal.
        /// </summary>
        public double myAC = 0.0174532925199433;
        public double myIAC = 1 / 0.0174532925199433;
        private double myOY, myOZ, myOR;
        /// <summary>
        /// Path reference point in view coordinates; Draw shifts the design by it and FillReference
        /// centres its cross on it.
        /// </summary>
        private Vector3 O;
        /// <summary>
        /// C axis angle from the last SetLocation, used to turn the pointer arms.
        /// </summary>
        private float myCPosition;
        /// <summary>
        /// A and B readings of the path reference, subtracted in SetLocation so the rotation is
        /// measured from the reference.
        /// </summary>
        private double OA;
        private double OB;
        #endregion
        #region --- Public method ---
        /// <summary>
        /// Four overlay buttons: 0 cycles the view presets, 1 cycles the framing, 2 moves the
        /// camera in and 3 moves it out.
        /// </summary>
        private Button[] Buttons = new Button[4];

        /// <summary>
        /// Setting keeps myIAC as the reciprocal; a value of 0 makes myIAC infinite instead of
        /// throwing, because the division is done in double.
        /// </summary>
        public Double AngleCoefficient 
        {
            get { return myAC; }
            set { myAC = value; myIAC = 1 / value;}
        }
        public void SetOrigin(double OY, double OZ, double OR)
        {
            myOY = OY;
            myOZ = OZ;
            myOR = OR;
        }
        /// <summary>
        /// Three title labels shown and hidden together with the buttons; SetTitle writes them by
        /// index.
        /// </summary>
        Label[] Labels = new Label[3];
        /// <summary>
        /// Hides the buttons and labels ShowTime milliseconds after the last activity.
        /// </summary>
        Timer BTimer = new Timer();
        /// <summary>
        /// Sets default colours and layout, wires the mouse and button handlers, and creates the
        /// overlays before SetButtons so every label and button exists when it is positioned. If
        /// Width is still 0 here, SetLimit only stores the limits; Initialize repeats it once the
        /// device exists.
        /// </summary>
        public ToolPathBox()
        {
            SetStyle(ControlStyles.UserMouse, true);
            SetStyle(ControlStyles.Selectable, true);
            SetStyle(ControlStyles.ResizeRedraw, true);
            BackColor = Drawing.Color.Black;
            ForeColor = Drawing.Color.White;
            BorderColor = Drawing.Color.DarkRed;
            TableColor = Drawing.Color.Red;
            HighlightColor = Drawing.Color.Blue;
            DoneColor = Drawing.Color.LimeGreen;
            WorkColor = Drawing.Color.White;
            TraverseColor = Drawing.Color.HotPink;
            PointerColor = Drawing.Color.Yellow;
            FrameColor = Drawing.Color.Orange;
            // Grid colour with alpha 0x20, so the grid is faint compared with the opaque colours.
            GridColor = Drawing.Color.FromArgb(0x20, 0xff, 0xff, 0xff);
            ReferenceColor = Drawing.Color.Orange;
            MarkerColor = Drawing.Color.MidnightBlue;
            ShowTime = 4000;
            PrimaryAlign = TabAlignment.Right;
            SecondaryAlign = TabAlignment.Top;
            MouseWheel += ToolPathBox_MouseWheel;
            MouseMove += ToolPathBox_MouseMove;
            MouseDown += ToolPathBox_MouseDown;
            MouseUp += ToolPathBox_MouseUp;
            MouseDoubleClick += ToolPathBox_MouseDoubleClick;
            SizeChanged += ToolPathBox_SizeChanged;
            for (int j = 0; j < Labels.Length; j++)
            {
                Labels[j] = new Label();
            }
            foreach (Label Label in Labels)
            {
                Label.Text = "";
                Label.Visible = false;
                Label.AutoSize = true;
                Label.AutoEllipsis = true;
                Controls.Add(Label);
            }
            Button B;
            for (int j = 0; j < Buttons.Length; j++)
            {
                B = new Button();
                B.Visible = false;
                B.FlatStyle = FlatStyle.Flat;
                B.FlatAppearance.BorderSize = 0;
                Controls.Add(B);
                B.Enter += Buttons_Enter;
                B.Click += Buttons_Enter;
                Buttons[j] = B;
            }
            Buttons[0].Click += Button0_Click;
            Buttons[1].Click += Button1_Click;
            Buttons[2].Click += Button2_Click;
            Buttons[3].Click += Button3_Click;
            SetButtons();
            this.Enter += Buttons_Enter;
            // Shared 256-entry grey ramp in which entry Z has all three channels equal to Z; each
            // new instance rebuilds it.
            Colors = new Color[256];
            for (int Z = 0; Z < 256; Z++)
            {
                Colors[Z] = new Color(Z, Z, Z);
            }
            // Default table of 6000 by 4000 units with a 100-unit grid, used until TableLimit
            // supplies real limits.
            SetLimit(-3000, 3000, -2000, 2000, -100, 0);
            SetGrid(100, 100);
            BTimer.Tick += BTimer_Tick;
            RTimer.Tick += RTimer_Tick;
            RTimer.Interval = 10;
            PointCode = "POINT";
            PointRadius = 5;
            FlatBorder = false;
            FlatDesignBorder = false;
            FocusOnToolPath = true;
        }

        /// <summary>
        /// A double-click acts like Button1 and steps the framing.
        /// </summary>
        private void ToolPathBox_MouseDoubleClick(Object sender, MouseEventArgs e)
        {
            Button1_Click(null, null);
        }

        public Double[] Origin { get; set; }

        /// <summary>
        /// Detaches mouse navigation, stops both timers and leaves the buttons shown but disabled,
        /// with the Enter handlers removed so the handlers in this class no longer show or hide
        /// them.
        /// </summary>
        public void EditMode()
        {
            MouseWheel -= ToolPathBox_MouseWheel;
            MouseMove -= ToolPathBox_MouseMove;
            MouseDown -= ToolPathBox_MouseDown;
            MouseUp -= ToolPathBox_MouseUp;
            BTimer.Enabled = false;
            RTimer.Enabled = false;
            for (int j = 0; j < 4; j++)
            {
                Buttons[j].Click -= this.Button0_Click;
                Buttons[j].Enter -= Buttons_Enter;
                Buttons[j].Click -= Buttons_Enter;
                Buttons[j].Visible = true;
                Buttons[j].Enabled = false;
            }
            Enter -= Buttons_Enter;
        }

        private void ToolPathBox_MouseUp(Object sender, MouseEventArgs e)
        {
            MouseDowned = false;
        }

        /// <summary>
        /// Runs once after SetView enabled it: it disables itself and requests a repaint, so a
        /// burst of view changes produces one Invalidate.
        /// </summary>
        private void RTimer_Tick(Object sender, EventArgs e)
        {
            RTimer.Enabled = false;
            Invalidate();
        }

        #endregion
        #region --- Event method ---

        /// <summary>
        /// Runs once the graphics device exists. It creates the effect SetView needs and recomputes
        /// MaxHV now that the size is known. It then builds reference, cross and floor, frames with
        /// DoFocus and applies the camera with SetView last, because SetView reads the Zoom and
        /// myAt that DoFocus sets. Reference reads Interface.SolteZa.MainPath, so that object must
        /// exist by then.
        /// </summary>
        protected override void Initialize()
        {
            Effect = new BasicEffect(this.GraphicsDevice);
            Effect.VertexColorEnabled = true;
            SetLimit(myMinX, myMaxX, myMinY, myMaxY, myMinZ, myMaxZ);

            Reference();
            DoFocus();
            SetView();
        }

        /// <summary>
        /// Shows the overlays when the control or a button gains focus or a button is clicked,
        /// except while BTimer_Tick is hiding them.
        /// </summary>
        private void Buttons_Enter(Object sender, EventArgs e)
        {
            if (!Inside)
            {
                ShowButtons(true);
            }
        }

        /// <summary>
        /// Steps to the next of four camera presets, wrapping from 3 to 0; from -1 the first press
        /// gives 0. Framing is marked as moved, so Button1 restarts at the design box.
        /// </summary>
        private void Button0_Click(Object sender, EventArgs e)
        {
            myFocus = -1;
            myView += 1;
            if (myView > 3)
                myView = 0;
            SelectView();
            SetView();
        }
        /// <summary>
        /// Sets the camera angles for preset myView: 0 is the top view, 1 an oblique view from the
        /// −X, −Y side above myAt, 2 a front view from −Y and 3 a side view from +X; any other
        /// value leaves the angles unchanged.
        /// </summary>
        private void SelectView()
        {
            switch (myView)
            {
                case 0:
                    Horizon = ViewTop;
                    Vertical = (float)Math.PI - 0.0000001f;
                    break;
                case 1:
                    Horizon = (float)Math.PI * 5 / 8;
                    Vertical = 10 * P8;
                    break;
                case 2:
                    Horizon = ViewFront;
                    Vertical = (float)Math.PI - 0.0000001f;
                    break;
                case 3:
                    Horizon = ViewFront;
                    Vertical = ViewFront;
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// Cycles the framing between the design box (0) and the table box (1); from -1 it starts
        /// at 0. The pan is cleared, and DoFocus recomputes Zoom and myAt for the chosen box.
        /// </summary>
        private void Button1_Click(Object sender, EventArgs e)
        {
            myView = -1;
            myFocus += 1;
            if (myFocus > 1)
                myFocus = 0;
            myTX = 0;
            myTY = 0;
            DoFocus();
            SetView();
        }

        /// <summary>
        /// Zoomming(-2) divides Zoom by 2.2, down to 0.001 × MaxHV at least, bringing the camera
        /// closer; the view counts as moved, so the presets and the framing restart on their next
        /// press.
        /// </summary>
        private void Button2_Click(Object sender, EventArgs e)
        {
            myFocus = -1;
            myView = -1;
            Zoomming(-2);
            SetView();
        }

        /// <summary>
        /// Zoomming(2) multiplies Zoom by 2.2, capped at half of MaxHV, moving the camera away.
        /// </summary>
        private void Button3_Click(Object sender, EventArgs e)
        {
            myFocus = -1;
            myView = -1;
            Zoomming(2);
            SetView();
        }

        /// <summary>
        /// MakeImage reads the button size that SetButtons has just set, so the layout must come
        /// first.
        /// </summary>
        private void ToolPathBox_SizeChanged(Object sender, EventArgs e)
        {
            SetButtons();
            MakeImage();
        }
        /// <summary>
        /// Lays out the overlays from Interface spacing and block size. PrimaryAlign picks the edge
        /// the buttons sit on and SecondaryAlign the end they start from. Labels stack from the
        /// top-left corner, or upward from the bottom-left when the buttons are at the top. Each
        /// button is its cell size minus the spacing and 2 pixels.
        /// </summary>
        private void SetButtons()
        {
            foreach (Label Label in Labels)
            {
                Label.BackColor = BackColor;
                Label.ForeColor = ForeColor;
                Label.Font = Font;
            }

            int X = Interface.Space;
            float XS = Interface.ScaleFactor * Interface.BlockWidth;
            float YS = Interface.ScaleFactor * Interface.BlockHeight;
            // Example: XS = 40 with a spacing of 4 gives BW = 34.
            int BW = Convert.ToInt32(XS - X) - 2;
            int BH = Convert.ToInt32(YS - X) - 2;
            int LH = Labels[0].PreferredHeight;
            switch (PrimaryAlign)
            {
                case TabAlignment.Bottom:
                    if (SecondaryAlign == TabAlignment.Right)
                    {
                        for (int j = 0; j < Buttons.Length; j++)
                        {
                            // Button j ends at Width − XS·j − 1, so button 0 is rightmost and ends
                            // one pixel from the right edge.
                            Buttons[j].SetBounds(ClientRectangle.Width - Convert.ToInt32(j * XS + XS) + X + 1,
                                ClientRectangle.Height - BH - 1, BW, BH);
                        }
                    }
                    else
                    {
                        for (int j = 0; j < Buttons.Length; j++)
                        {
                            Buttons[j].SetBounds(Convert.ToInt32(j * XS), ClientRectangle.Height - BH - 1, BW, BH);
                        }
                    }
                    for (int j = 0; j < Labels.Length; j++)
                    {
                        Label Label = Labels[j];
                        // Each label sits one label height plus one spacing below the one before
                        // it.
                        Label.Location = new Drawing.Point(X, j * (X + LH) + X);
                    }
                    break;
                case TabAlignment.Top:
                    if (SecondaryAlign == TabAlignment.Right)
                    {
                        for (int j = 0; j < Buttons.Length; j++)
                        {
                            Buttons[j].SetBounds(ClientRectangle.Width - Convert.ToInt32(j * XS + XS) + X + 1,
                                0, BW, BH);
                        }
                    }
                    else
                    {
                        for (int j = 0; j < Buttons.Length; j++)
                        {
                            Buttons[j].SetBounds(Convert.ToInt32(j * XS), 0, BW, BH);
                        }
                    }
                    for (int j = 0; j < Labels.Length; j++)
                    {
                        Label Label = Labels[j];
                        // The buttons occupy the top, so the labels stack upward from the bottom
                        // edge with label 0 lowest.
                        Label.Location = new Drawing.Point(X, ClientRectangle.Height - (j + 1) * (X + LH) - 1);
                    }
                    break;
                case TabAlignment.Left:
                    if (SecondaryAlign == TabAlignment.Bottom)
                    {
                        for (int j = 0; j < Buttons.Length; j++)
                        {
                            // Mirrors the right-aligned row vertically: button 0 sits lowest,
                            // ending one pixel above the bottom edge.
                            Buttons[j].SetBounds(0,
                                ClientRectangle.Height - Convert.ToInt32(j * YS + YS) + X + 1, BW, BH);
                        }
                    }
                    else
                    {
                        for (int j = 0; j < Buttons.Length; j++)
                        {
                            Buttons[j].SetBounds(0, Convert.ToInt32(j * YS), BW, BH);
                        }
                    }
                    for (int j = 0; j < Labels.Length; j++)
                    {
                        Label Label = Labels[j];
                        Label.Location = new Drawing.Point(X, (j) * (X + LH) + X);
                    }
                    break;
                case TabAlignment.Right:
                    if (SecondaryAlign == TabAlignment.Bottom)
                    {
                        for (int j = 0; j < Buttons.Length; j++)
                        {
                            Buttons[j].SetBounds(ClientRectangle.Width - BW - 1,
                                ClientRectangle.Height - Convert.ToInt32(j * YS + YS) + X + 1, BW, BH);
                        }
                    }
                    else
                    {
                        for (int j = 0; j < Buttons.Length; j++)
                        {
                            Buttons[j].SetBounds(ClientRectangle.Width - BW - 1, Convert.ToInt32(j * YS), BW, BH);
                        }
                    }
                    for (int j = 0; j < Labels.Length; j++)
                    {
                        Label Label = Labels[j];
                        Label.Location = new Drawing.Point(X, (j) * (X + LH) + X);
                    }
                    break;
                default:
                    break;
            }
        }


        /// <summary>
        /// Inside is raised only while hiding, so any Buttons_Enter or MouseMove that runs while
        /// the buttons vanish cannot call ShowButtons(true) again.
        /// </summary>
        private void BTimer_Tick(Object sender, EventArgs e)
        {
            Inside = true;
            ShowButtons(false);
            Inside = false;
        }
        /// <summary>
        /// Guard that BTimer_Tick raises around hiding.
        /// </summary>
        bool Inside = false;
        /// <summary>
        /// True between MouseDown and MouseUp; MouseMove rotates or pans only while it is set.
        /// </summary>
        bool MouseDowned = false;

        /// <summary>
        /// Records the press point so the first drag delta is measured from it, and shows the
        /// overlays.
        /// </summary>
        private void ToolPathBox_MouseDown(Object sender, MouseEventArgs e)
        {
            MouseDowned = true;
            ShowButtons(true);
            MouseX = e.X;
            MouseY = e.Y;
        }

        /// <summary>
        /// Index must be 0 to 2; other values throw from the array access.
        /// </summary>
        public void SetTitle(int Index, string Text)
        {
            Labels[Index].Text = Text;
        }
        /// <summary>
        /// Right-drag tilts and turns the camera by 0.005 rad per pixel and left-drag pans; both
        /// release the presets. The position is stored afterwards even with no button down, so drag
        /// deltas are always measured from the last event.
        /// </summary>
        private void ToolPathBox_MouseMove(Object sender, MouseEventArgs e)
        {
            if (MouseX != e.X || MouseY != e.Y)
            {
                if (!Inside)
                {
                    ShowButtons(true);
                }
                if (MouseDowned)
                {
                    if (e.Button == MouseButtons.Right)
                    {
                        // Example: dragging 100 pixels down adds 0.5 to Horizon, and the clamp
                        // then keeps it between the front and top tilts.
                        Horizon += 0.005f * (e.Y - MouseY);
                        if (Horizon < ViewFront)
                            Horizon = ViewFront;
                        if (Horizon > ViewTop)
                            Horizon = ViewTop;
                        Vertical += 0.005f * (e.X - MouseX);
                        myView = -1;
                        SetView();
                        Focus();
                    }
                    else if (e.Button == MouseButtons.Left)
                    {
                        // Pan per pixel grows with Zoom so the scene moves at a similar screen
                        // speed at any distance; Zoom 1000 on an 800 by 600 control gives 0.875
                        // units per pixel.
                        float PanScale = 0.7f * Zoom / Math.Max(Width, Height);
                        myTX += PanScale * (e.X - MouseX);
                        // Screen Y grows downward, so the sign is reversed for view-space Y.
                        myTY -= PanScale * (e.Y - MouseY);
                        myFocus = -1;
                        myView = -1;
                        SetView();
                    }
                }
            }
            MouseX = e.X;
            MouseY = e.Y;
        }

        /// <summary>
        /// Milliseconds the overlays stay up after the last activity; ShowButtons assigns it to
        /// BTimer.Interval every time, and Windows Forms rejects an interval of zero or less, so it
        /// must be positive.
        /// </summary>
        public int ShowTime { get; set; }

        /// <summary>
        /// Disabling and then re-enabling BTimer restarts its countdown, so each activity gives a
        /// full ShowTime again; hiding leaves the timer off.
        /// </summary>
        private void ShowButtons(bool Value)
        {
            BTimer.Enabled = false;
            BTimer.Interval = this.ShowTime;
            BTimer.Enabled = Value;
            foreach (Button B in Buttons)
            {
                B.Visible = Value;
            }
            foreach (Label Label in Labels)
            {
                Label.Visible = Value;
            }
        }

        public TabAlignment PrimaryAlign { get; set; }
        public TabAlignment SecondaryAlign { get; set; }
        /// <summary>
        /// A positive wheel delta increases Zoom, so rolling forward moves the camera away.
        /// </summary>
        private void ToolPathBox_MouseWheel(Object sender, MouseEventArgs e)
        {
            myFocus = -1;
            myView = -1;
            // One wheel notch reports 120, so Value is 1 per notch; the step is |Value| * 1.1 for a
            // notch or more, and 1 + |Value| * 0.1 below that, so a single notch is a 10% change.
            Zoomming(e.Delta / 120.0f);
        }
        /// <summary>
        /// Multiplies Zoom for a positive Value and divides it for a negative one, clamped between
        /// 0.001 and 0.5 times MaxHV; the upper bound keeps myAt inside the far clip distance. A
        /// Value of 0 only applies the lower clamp. The crosses are rebuilt because their size is a
        /// fraction of Zoom.
        /// </summary>
        private void Zoomming(float Value)
        {
            if (Value > 0)
            {
                Zoom = Math.Min(Zoom * ZoomFactor(Value), 0.5f * MaxHV);
            }
            else
            {
                Zoom = Math.Max(Zoom / ZoomFactor(Value), 0.001f * MaxHV);
            }
            SetView();
            FillPosition();
            FillReference();
        }

        #endregion
        #region --- Public method ---
        /// <summary>
        /// Value 2 gives a factor of 2.2 and Value 0.5 gives 1.05; both branches give 1.1 at Value
        /// 1, so the step has no jump there.
        /// </summary>
        private static float ZoomFactor(float Value)
        {
            float A = Math.Abs(Value);
            return A >= 1 ? A * 1.1f : 1 + A * 0.1f;
        }
        static public Color[] Colors { get; set; }
        /// <summary>
        /// The setter clamps only from above, to the path's BlockCount, or to 0 when no SolteZa
        /// exists. That bound matches the sentinel entry SetToolPath writes at BlockCount + 1,
        /// which Draw reads as the end of the selected block.
        /// </summary>
        public int SelectedBlock
        {
            get { return mySelectedBlock; }
            set 
            {
                mySelectedBlock = Math.Min(Interface.SolteZa == null ? 0 :
                    Interface.SolteZa.MainPath.BlockCount, value);
            }
        }
        /// <summary>
        /// Takes effect at the next MakeSpace. Both values must be non-zero: MakeSpace divides the
        /// limits by them, and Convert.ToInt32 throws on the infinite or NaN quotient that a zero
        /// spacing produces.
        /// </summary>
        public void SetGrid(float X, float Y)
        {
            myXGrid = X;
            myYGrid = Y;
        }
        public void ClearFrame()
        {
            Frame = null;
        }
        /// <summary>
        /// Copies the outline points to vertices at Z = 0 in FrameColor; null removes the outline.
        /// FromNonPremultiplied stores the colour with RGB already multiplied by alpha. Draw
        /// renders Length − 1 strip segments, so a closed outline needs its first point repeated at
        /// the end.
        /// </summary>
        public void SetFrame(Drawing.PointF[] Frame)
        {
            if (Frame == null)
            {
                this.Frame = null;
                return;
            }
            this.Frame = new VertexPositionColor[Frame.Length];
            int W = 0;
            Color CF = Color.FromNonPremultiplied(FrameColor.R, FrameColor.G, FrameColor.B, FrameColor.A);
            for (int j = 0; j < Frame.Length; j++)
            {
                this.Frame[W++] = new VertexPositionColor(
                    new Vector3(Frame[j].X, Frame[j].Y, 0), CF);
            }
        }
        /// <summary>
        /// Stores the table limits and, when the control has a width, derives MaxHV as twice the
        /// camera distance that fits the table in view. The X span is scaled by Height/Width so it
        /// can be compared with the Y span in terms of view height.
        /// </summary>
        public void SetLimit(float MinX, float MaxX, float MinY, float MaxY, float MinZ, float MaxZ)
        {
            myMinX = MinX;
            myMinY = MinY;
            myMinZ = MinZ;
            myMaxX = MaxX;
            myMaxY = MaxY;
            myMaxZ = MaxZ;
            if (Width == 0)
            {
                return;
            }
            // At distance d the π/8 field of view covers a height of 2·d·tan(π/16); dividing by
            // 1.9·tan instead leaves about 5% margin. Example: ±3000 by ±2000 on a 600 by 400
            // control gives max(4000, 4000) = 4000, a fit distance of about 10584 and MaxHV of
            // about 21168.
            MaxHV = Convert.ToSingle(2 * Math.Max((MaxX - MinX) * Height / Width, MaxY - MinY) / (1.9 * Math.Tan(Math.PI / 16)));
        }
        /// <summary>
        /// Stores the design box. With Focus set, it also switches the framing to the design box
        /// and runs DoFocus at once; the camera itself changes only at the next SetView.
        /// </summary>
        public void SetDesign(float MinX, float MaxX, float MinY, float MaxY, float MinZ, float MaxZ, bool Focus)
        {
            myDMinX = MinX;
            myDMinY = MinY;
            myDMinZ = MinZ;
            myDMaxX = MaxX;
            myDMaxY = MaxY;
            myDMaxZ = MaxZ;
            if (Focus)
            {
                myFocus = 0;
                DoFocus();
            }
        }
        /// <summary>
        /// Maps the live machine Location through the view axes into myPosition and computes the A
        /// or B rotation relative to the path reference. When a C axis is shown, it also turns the
        /// pointer's X and Y arms to the C angle. Location must have an entry at every view axis
        /// index in use.
        /// </summary>
        public void SetLocation()
        {
            Double[] Location = Interface.SolteZa.Location;
            switch (Cordinate.Axis)
            {
                case Cordinates.Axes.XYZA:
                    myPositionAB = (float)(myAC * (Location[this.myViewAxis3] - OA));
                    myPosition = new Vector3((float)Location[this.myViewAxis0],
                        (float)Location[this.myViewAxis1], (float)Location[this.myViewAxis2]);
                    break;
                case Cordinates.Axes.XYZB:
                    myPositionAB = (float)(myAC * (Location[this.myViewAxis3] - OB));
                    myPosition = new Vector3((float)Location[this.myViewAxis0],
                        (float)Location[this.myViewAxis1], (float)Location[this.myViewAxis2]);
                    break;
                case Cordinates.Axes.XYZ:
                    myPositionAB = Single.NaN;
                    myPosition = new Vector3((float)Location[this.myViewAxis0],
                        (float)Location[this.myViewAxis1], (float)Location[this.myViewAxis2]);
                    break;
                case Cordinates.Axes.XY:
                case Cordinates.Axes.XYP:
                case Cordinates.Axes.XYQ:
                    myPositionAB = Single.NaN;
                    myPosition = new Vector3((float)Location[this.myViewAxis0],
                        (float)Location[this.myViewAxis1], 0);
                    break;
            }
            // Arm 0–1 runs along the C direction and is 4·S long; arm 2–3 is perpendicular and 2·S
            // long, so the pointer shows which way C faces. With S = Zoom·0.01, Zoom 1000 gives
            // arms of 40 and 20 units.
            if (Cordinate.C != -1)
            {
                myCPosition = (float)(myAC * Location[(int)Cordinate.C]);
                float S = Zoom * 0.01f;
                float SX = S * (float)Math.Cos(this.myCPosition);
                float SY = S * (float)Math.Sin(this.myCPosition);
                Pointer[0].Position = new Vector3(-2 * SX, -2 * SY, 0);
                Pointer[1].Position = new Vector3(2 * SX, 2 * SY, 0);
                Pointer[2].Position = new Vector3(SY, -SX, 0);
                Pointer[3].Position = new Vector3(-SY, SX, 0);
            }
        }
        /// <summary>
        /// Sets Zoom to the fitting distance, the SetLimit formula without its factor of 2, and
        /// aims myAt at the box centre. It then rescales the crosses and clears the pan. SetView
        /// must follow for the camera to move.
        /// </summary>
        private void DoFocus()
        {
            // After Clear the design extent is all zeros, so the framing falls back to the table
            // even when myFocus is 0.
            if (myFocus == 0 && (myDMinX != myDMaxX || myDMinY != myDMaxY))
            {
                Zoom = Convert.ToSingle(Math.Max((myDMaxX - myDMinX) * Height / Width, myDMaxY - myDMinY) / (1.9 * Math.Tan(Math.PI / 16)));
                myAt = new Vector3((myDMaxX + myDMinX) * 0.5f, (myDMaxY + myDMinY) * 0.5f, (myDMaxZ + myDMinZ) * 0.5f);
            }
            else
            {
                Zoom = Convert.ToSingle(Math.Max((myMaxX - myMinX) * Height / Width, myMaxY - myMinY) / (1.9 * Math.Tan(Math.PI / 16)));
                myAt = new Vector3((myMaxX + myMinX) * 0.5f, (myMaxY + myMinY) * 0.5f, (myMaxZ + myMinZ) * 0.5f);
            }
            FillPosition();
            FillReference();
            myTX = 0;
            myTY = 0;
        }
        /// <summary>
        /// Rebuilds Floor from the current table limits, grid spacing, design box and border flags,
        /// and sets the buttons' hover and pressed colours. Call it after any of these change; Draw
        /// reads Floor on every frame, so it must have run before the first draw.
        /// </summary>
        public void MakeSpace()
        {
            Drawing.Color SC = BackColor;
            // Each channel is the mean of BackColor and the target colour; black with Blue gives
            // (0, 0, 127).
            Drawing.Color H = Drawing.Color.FromArgb((SC.R + HighlightColor.R) >> 1, 
                (BackColor.G + HighlightColor.G) >> 1, (BackColor.B + HighlightColor.B) >> 1);
            Drawing.Color D = Drawing.Color.FromArgb((SC.R + DoneColor.R) >> 1,
                (BackColor.G + DoneColor.G) >> 1, (BackColor.B + DoneColor.B) >> 1);
            for (int j = 0; j < Buttons.Length; j++)
            {
                Button B = Buttons[j];
                B.BackColor = BackColor;
                B.FlatAppearance.MouseOverBackColor = H;
                B.FlatAppearance.MouseDownBackColor = D;
            }
            // Grid indices come from rounding the limits, and Convert.ToInt32 rounds halves to
            // even. With a 100-unit grid, a limit of 350 gives index 4 and a grid line at 400,
            // outside the table, while 250 gives index 2.
            int minX = Convert.ToInt32(myMinX / myXGrid);
            int maxX = Convert.ToInt32(myMaxX / myXGrid);
            int minY = Convert.ToInt32(myMinY / myYGrid);
            int maxY = Convert.ToInt32(myMaxY / myYGrid);
            List<VertexPositionColor> Temp = new List<VertexPositionColor>();
            Color CT = Color.FromNonPremultiplied(GridColor.R, GridColor.G, GridColor.B, GridColor.A);
            // Every defined Axis value shares this branch, and the grid always lies in the plane Z
            // = myMinZ.
            switch (Cordinate.Axis)
            {
                case Cordinates.Axes.XY:
                case Cordinates.Axes.XYZ:
                case Cordinates.Axes.XYZA:
                case Cordinates.Axes.XYZB:
                case Cordinates.Axes.XYP:
                case Cordinates.Axes.XYQ:
                    // Lines of constant X across the full Y range; with the defaults, indices −30
                    // to 30 give 61 of them.
                    for (int j = minX; j <= maxX; j++)
                    {
                        Temp.Add(new VertexPositionColor(new Vector3(myXGrid * j, myMinY, myMinZ),  CT));
                        Temp.Add(new VertexPositionColor(new Vector3(myXGrid * j, myMaxY, myMinZ), CT));
                    }
                    for (int j = minY; j <= maxY; j++)
                    {
                        Temp.Add(new VertexPositionColor(new Vector3(myMinX, myYGrid * j, myMinZ),  CT));
                        Temp.Add(new VertexPositionColor(new Vector3(myMaxX, myYGrid * j, myMinZ), CT));
                    }
                    // The first eight vertices are the four bottom edges; unless FlatBorder is
                    // set, four top edges and four vertical edges follow, completing the 12 edges
                    // of the box.
                    if (BorderEnabled)
                    {
                        CT = Color.FromNonPremultiplied(TableColor.R, TableColor.G, TableColor.B, TableColor.A);
                        Temp.Add(new VertexPositionColor(new Vector3(myMinX, myMinY, myMinZ), CT));
                        Temp.Add(new VertexPositionColor(new Vector3(myMaxX, myMinY, myMinZ), CT));
                        Temp.Add(new VertexPositionColor(new Vector3(myMinX, myMaxY, myMinZ), CT));
                        Temp.Add(new VertexPositionColor(new Vector3(myMaxX, myMaxY, myMinZ), CT));
                        Temp.Add(new VertexPositionColor(new Vector3(myMinX, myMinY, myMinZ), CT));
                        Temp.Add(new VertexPositionColor(new Vector3(myMinX, myMaxY, myMinZ), CT));
                        Temp.Add(new VertexPositionColor(new Vector3(myMaxX, myMinY, myMinZ), CT));
                        Temp.Add(new VertexPositionColor(new Vector3(myMaxX, myMaxY, myMinZ), CT));
                        if (!FlatBorder)
                        {
                            Temp.Add(new VertexPositionColor(new Vector3(myMinX, myMinY, myMaxZ), CT));
                            Temp.Add(new VertexPositionColor(new Vector3(myMaxX, myMinY, myMaxZ), CT));
                            Temp.Add(new VertexPositionColor(new Vector3(myMinX, myMaxY, myMaxZ), CT));
                            Temp.Add(new VertexPositionColor(new Vector3(myMaxX, myMaxY, myMaxZ), CT));

                            Temp.Add(new VertexPositionColor(new Vector3(myMinX, myMinY, myMaxZ), CT));
                            Temp.Add(new VertexPositionColor(new Vector3(myMinX, myMaxY, myMaxZ), CT));
                            Temp.Add(new VertexPositionColor(new Vector3(myMaxX, myMinY, myMaxZ), CT));
                            Temp.Add(new VertexPositionColor(new Vector3(myMaxX, myMaxY, myMaxZ), CT));
                            Temp.Add(new VertexPositionColor(new Vector3(myMaxX, myMaxY, myMinZ), CT));
                            Temp.Add(new VertexPositionColor(new Vector3(myMaxX, myMaxY, myMaxZ), CT));
                            Temp.Add(new VertexPositionColor(new Vector3(myMinX, myMaxY, myMinZ), CT));
                            Temp.Add(new VertexPositionColor(new Vector3(myMinX, myMaxY, myMaxZ), CT));
                            Temp.Add(new VertexPositionColor(new Vector3(myMaxX, myMinY, myMinZ), CT));
                            Temp.Add(new VertexPositionColor(new Vector3(myMaxX, myMinY, myMaxZ), CT));
                            Temp.Add(new VertexPositionColor(new Vector3(myMinX, myMinY, myMinZ), CT));
                            Temp.Add(new VertexPositionColor(new Vector3(myMinX, myMinY, myMaxZ), CT));
                        }
                    }
                    // Same box pattern for the design extent, in BorderColor.
                    if (DesignBorderEnabled)
                    {
                        CT = Color.FromNonPremultiplied(BorderColor.R, BorderColor.G, BorderColor.B, BorderColor.A);
                        Temp.Add(new VertexPositionColor(new Vector3(myDMinX, myDMinY, myDMinZ), CT));
                        Temp.Add(new VertexPositionColor(new Vector3(myDMaxX, myDMinY, myDMinZ), CT));
                        Temp.Add(new VertexPositionColor(new Vector3(myDMinX, myDMaxY, myDMinZ), CT));
                        Temp.Add(new VertexPositionColor(new Vector3(myDMaxX, myDMaxY, myDMinZ), CT));
                        Temp.Add(new VertexPositionColor(new Vector3(myDMinX, myDMinY, myDMinZ), CT));
                        Temp.Add(new VertexPositionColor(new Vector3(myDMinX, myDMaxY, myDMinZ), CT));
                        Temp.Add(new VertexPositionColor(new Vector3(myDMaxX, myDMinY, myDMinZ), CT));
                        Temp.Add(new VertexPositionColor(new Vector3(myDMaxX, myDMaxY, myDMinZ), CT));
                        if (!FlatDesignBorder)
                        {
                            Temp.Add(new VertexPositionColor(new Vector3(myDMinX, myDMinY, myDMaxZ), CT));
                            Temp.Add(new VertexPositionColor(new Vector3(myDMaxX, myDMinY, myDMaxZ), CT));
                            Temp.Add(new VertexPositionColor(new Vector3(myDMinX, myDMaxY, myDMaxZ), CT));
                            Temp.Add(new VertexPositionColor(new Vector3(myDMaxX, myDMaxY, myDMaxZ), CT));

                            Temp.Add(new VertexPositionColor(new Vector3(myDMinX, myDMinY, myDMaxZ), CT));
                            Temp.Add(new VertexPositionColor(new Vector3(myDMinX, myDMaxY, myDMaxZ), CT));
                            Temp.Add(new VertexPositionColor(new Vector3(myDMaxX, myDMinY, myDMaxZ), CT));
                            Temp.Add(new VertexPositionColor(new Vector3(myDMaxX, myDMaxY, myDMaxZ), CT));
                            Temp.Add(new VertexPositionColor(new Vector3(myDMaxX, myDMaxY, myDMinZ), CT));
                            Temp.Add(new VertexPositionColor(new Vector3(myDMaxX, myDMaxY, myDMaxZ), CT));
                            Temp.Add(new VertexPositionColor(new Vector3(myDMinX, myDMaxY, myDMinZ), CT));
                            Temp.Add(new VertexPositionColor(new Vector3(myDMinX, myDMaxY, myDMaxZ), CT));
                            Temp.Add(new VertexPositionColor(new Vector3(myDMaxX, myDMinY, myDMinZ), CT));
                            Temp.Add(new VertexPositionColor(new Vector3(myDMaxX, myDMinY, myDMaxZ), CT));
                            Temp.Add(new VertexPositionColor(new Vector3(myDMinX, myDMinY, myDMinZ), CT));
                            Temp.Add(new VertexPositionColor(new Vector3(myDMinX, myDMinY, myDMaxZ), CT));
                        }
                    }
                    break;
            }
            Floor = Temp.ToArray();
        }
        /// <summary>
        /// When set, only the bottom rectangle of the design box is drawn.
        /// </summary>
        public bool FlatDesignBorder { get; set; }
        /// <summary>
        /// When set, only the bottom rectangle of the table box is drawn.
        /// </summary>
        public bool FlatBorder { get; set; }
        #endregion
        #region --- Graphics ---
        /// <summary>
        /// Draws the floor, outline and reference markers in world space. If the path has blocks,
        /// the design follows under a world matrix that applies the A/B rotation and then shifts by
        /// O. The design goes in three passes: the rest of the path from the current block at full
        /// vertex colour, the finished part tinted by DoneColor, and the selected block tinted by
        /// HighlightColor with a cross at its end. Design must have been built by SetToolPath
        /// whenever BlockCount is above zero.
        /// </summary>
        protected override void Draw()
        {
            GraphicsDevice.Clear(myBackColor);
            // Near plane 1 and far plane MaxHV; because Zoom is capped at half of MaxHV, the
            // look-at point stays inside the far plane.
            Effect.Projection = Matrix.CreatePerspectiveFieldOfView(P8, GraphicsDevice.Viewport.AspectRatio, 1, MaxHV);
            Effect.DiffuseColor = new Vector3(1);
            Effect.CurrentTechnique.Passes[0].Apply();
            // Saved so it can be restored at the end, so each frame starts from the untransformed
            // world.
            Matrix World = Effect.World;
            GraphicsDevice.DrawUserPrimitives(PrimitiveType.LineList, Floor, 0, Floor.Length / 2);
            if (Frame != null)
            {
                GraphicsDevice.DrawUserPrimitives(PrimitiveType.LineStrip, Frame, 0, Frame.Length - 1);
            }
            GraphicsDevice.DrawUserPrimitives(
                PrimitiveType.LineList, myReferences, 0, myReferences.Length / 2);
            if (Interface.SolteZa.MainPath.BlockCount > 0)
            {
                // Start is the first vertex of block BlockNumber; vertices before it count as
                // done.
                int Start = Interface.SolteZa.MainPath.BlockArray[Interface.SolteZa.MainPath.BlockNumber].Index;
                // No rotation when myPositionAB is NaN. The shift by O comes after the rotation,
                // so the design turns about its own origin and is then placed at the reference.
                Matrix World0 = float.IsNaN(myPositionAB) ? World :
                    World * Matrix.CreateRotationX(this.myPositionAB);
                World0.Translation += this.O;
                Effect.World = World0;
                Effect.CurrentTechnique.Passes[0].Apply();
                // Chunks are at most 0xFFFE primitives, and J steps by 65534, the same amount, so
                // each chunk starts on the previous chunk's last vertex and the strip stays
                // joined.
                for (int J = Start; J < Design.Length - 1; J += 65534)
                {
                    GraphicsDevice.DrawUserPrimitives(PrimitiveType.LineStrip,
                        Design, J, Math.Min(Design.Length - J - 1, 0x00FFFE));
                }
                Effect.DiffuseColor = myDoneVector;
                Effect.CurrentTechnique.Passes[0].Apply();
                // Finished part, from vertex 0 to Start; chunks of 0xFFFF primitives step by the
                // same 0xFFFF, so they join too. Nothing is drawn when Start is 0.
                for (int J = 0; J < Start; J += 0xffff)
                {
                    GraphicsDevice.DrawUserPrimitives(PrimitiveType.LineStrip, Design, J, Math.Min(Start - J, 0x00FFFF));
                }
                Effect.DiffuseColor = myHighlightVector;
                Effect.CurrentTechnique.Passes[0].Apply();
                 // The selected block runs from its own Index to the next block's Index;
                 // SelectedBlock + 1 can reach the sentinel entry SetToolPath writes after the
                 // last block.
                 Start = Interface.SolteZa.MainPath.BlockArray[mySelectedBlock].Index;
                int End = Interface.SolteZa.MainPath.BlockArray[SelectedBlock + 1].Index;
                // Blocks that added no vertices, such as skipped or zero-length ones, have End
                // equal to Start and get no highlight.
                if (End > Start)
                {
                    GraphicsDevice.DrawUserPrimitives(PrimitiveType.LineStrip, Design, Start, End - Start);
                }
                Vector3 P0 = Design[End].Position;
                // The cross half-size is 1.2% of Zoom. The Selection vertices are white, so under
                // the highlight DiffuseColor still in effect they show in HighlightColor.
                float S0 = Zoom * 0.012f;
                Selection[0].Position = new Vector3(P0.X, P0.Y, P0.Z - S0);
                Selection[1].Position = new Vector3(P0.X, P0.Y, P0.Z + S0);
                Selection[2].Position = new Vector3(P0.X - S0, P0.Y, P0.Z);
                Selection[3].Position = new Vector3(P0.X + S0, P0.Y, P0.Z);
                Selection[4].Position = new Vector3(P0.X, P0.Y - S0, P0.Z);
                Selection[5].Position = new Vector3(P0.X, P0.Y + S0, P0.Z);
                GraphicsDevice.DrawUserPrimitives(PrimitiveType.LineList, Selection, 0, 3);
            }
            // The pointer is drawn untinted and unrotated, only shifted to myPosition.
            Effect.DiffuseColor = new Vector3(1);
            Matrix World1 = World;
            World1.Translation += this.myPosition;
            Effect.World = World1;
            Effect.CurrentTechnique.Passes[0].Apply();
            GraphicsDevice.DrawUserPrimitives(
                PrimitiveType.LineList, Pointer, 0, 3);
            Effect.World = World;
        }
        /// <summary>
        /// Puts the camera at myAt plus Zoom times the unit direction given by the two angles,
        /// looking at myAt with +Z up, then adds the pan. It also copies the current colour
        /// properties into the values Draw uses and enables RTimer to repaint.
        /// </summary>
        private void SetView()
        {
            if (Effect == null)
            {
                return;
            }
            // Horizon = ViewTop gives a direction of almost (0, 0, 1), the top view; Horizon =
            // ViewFront with Vertical near π gives (0, −1, 0), looking along +Y.
            Vector3 pos = new Vector3(Convert.ToSingle(Math.Sin(Horizon) * Math.Sin(Vertical)),
                Convert.ToSingle(Math.Sin(Horizon) * Math.Cos(Vertical)),
                -Convert.ToSingle(Math.Cos(Horizon)));
            // Vector3.Backward is (0, 0, 1) in XNA, so +Z points up on screen.
            Matrix ViewMatrix = Matrix.CreateLookAt(this.myAt + Zoom * pos, myAt, Vector3.Backward);
            // The pan is added after the look-at transform, so it shifts the image in view space
            // without moving myAt; DoFocus clears it.
            ViewMatrix.Translation += new Vector3(this.myTX, myTY, 0);
            Effect.View = ViewMatrix;
            // Depth testing is on for every mode except XY because of the enum order.
            GraphicsDevice.DepthStencilState = Cordinate.Axis >= Cordinates.Axes.XYZ ? DepthStencilState.Default : DepthStencilState.None;
            GraphicsDevice.RasterizerState = RasterizerState.CullNone;
            // Only when TransparentEnabled is set does this select NonPremultiplied blending;
            // otherwise the device keeps its current blend state.
            if (TransparentEnabled)
            {
                GraphicsDevice.BlendState = Microsoft.Xna.Framework.Graphics.BlendState.NonPremultiplied;
            }
            RTimer.Enabled = true;
            myBackColor = new Microsoft.Xna.Framework.Color(BackColor.R, BackColor.G, BackColor.B, BackColor.A);
            myDoneVector = new Color(DoneColor.R, DoneColor.G, DoneColor.B, DoneColor.A).ToVector3();
            Color CS = Color.FromNonPremultiplied(PointerColor.R, PointerColor.G, PointerColor.B, PointerColor.A);
            for (int j = 0; j < Pointer.Length; j++)
            {
                Pointer[j].Color = CS;
            }
            for (int j = 0; j < Selection.Length; j++)
            {
                Selection[j].Color = Color.White;
            }
            myHighlightVector = new Color(HighlightColor.R, HighlightColor.G, HighlightColor.B, HighlightColor.A).ToVector3();
        }
        public bool TransparentEnabled { get; set; }
        /// <summary>
        /// Draws the button icons into new bitmaps sized to the buttons. Each icon gets an outline
        /// in a colour halfway between BackColor and ForeColor, with the corner pixels left open.
        /// Button 2 gets a circle with a plus, button 3 a circle with a minus, button 1 a plain
        /// circle and button 0 a box-like outline. BW, the icon radius, is about a quarter of the
        /// smaller button dimension.
        /// </summary>
        private void MakeImage()
        {
            float X = Buttons[0].Width;
            float Y = Buttons[0].Height;
            Buttons[0].Image = new Drawing.Bitmap((int)X, (int)Y);
            Buttons[1].Image = new Drawing.Bitmap((int)X, (int)Y);
            Buttons[2].Image = new Drawing.Bitmap((int)X, (int)Y);
            Buttons[3].Image = new Drawing.Bitmap((int)X, (int)Y);
            float mx = 0.5f * X - 1;
            float my = 0.5f * Y - 1;
            X -= 2;
            Y -= 2;
            float BW = Math.Min(mx, my) * 0.5f;
            Drawing.Pen PF = new Drawing.Pen(ForeColor, 1.75f);
            Drawing.Pen PG = new Drawing.Pen(Drawing.Color.FromArgb((BackColor.R + ForeColor.R) >> 1,
                (BackColor.G + ForeColor.G) >> 1, (BackColor.B + ForeColor.B) >> 1));
            Drawing.Graphics BBB = Drawing.Graphics.FromImage(Buttons[2].Image);
            BBB.DrawLine(PG, 1f, 0, X - 1, 0);
            BBB.DrawLine(PG, 1f, Y, X - 1, Y);
            BBB.DrawLine(PG, 0, 1f, 0, Y - 1);
            BBB.DrawLine(PG, X, 1f, X, Y - 1);
            BBB.SmoothingMode = Drawing.Drawing2D.SmoothingMode.HighQuality;
            BBB.DrawEllipse(PF, mx - BW, my - BW, 2 * BW, 2 * BW);
            BBB.DrawLine(PF, mx - BW * 0.5f, my, mx + BW * 0.5f, my);
            BBB.DrawLine(PF, mx, my - BW * 0.5f, mx, my + BW * 0.5f);

            BBB = Drawing.Graphics.FromImage(Buttons[3].Image);
            BBB.DrawLine(PG, 1f, 0, X - 1, 0);
            BBB.DrawLine(PG, 1f, Y, X - 1, Y);
            BBB.DrawLine(PG, 0, 1f, 0, Y - 1);
            BBB.DrawLine(PG, X, 1f, X, Y - 1);
            BBB.SmoothingMode = Drawing.Drawing2D.SmoothingMode.HighQuality;
            BBB.DrawEllipse(PF, mx - BW, my - BW, 2 * BW, 2 * BW);
            BBB.DrawLine(PF, mx - BW * 0.5f, my, mx + BW * 0.5f, my);

            BBB = Drawing.Graphics.FromImage(Buttons[1].Image);
            BBB.DrawLine(PG, 1f, 0, X - 1, 0);
            BBB.DrawLine(PG, 1f, Y, X - 1, Y);
            BBB.DrawLine(PG, 0, 1f, 0, Y - 1);
            BBB.DrawLine(PG, X, 1f, X, Y - 1);
            BBB.SmoothingMode = Drawing.Drawing2D.SmoothingMode.HighQuality;
            BBB.DrawEllipse(PF, mx - BW, my - BW, 2 * BW, 2 * BW);

            BBB = Drawing.Graphics.FromImage(Buttons[0].Image);
            BBB.DrawLine(PG, 1f, 0, X - 1, 0);
            BBB.DrawLine(PG, 1f, Y, X - 1, Y);
            BBB.DrawLine(PG, 0, 1f, 0, Y - 1);
            BBB.DrawLine(PG, X, 1f, X, Y - 1);
            BBB.SmoothingMode = Drawing.Drawing2D.SmoothingMode.HighQuality;
            Drawing.PointF[] PP = new Drawing.PointF[]{
                new Drawing.PointF(mx - 1.5f * BW, my),
                new Drawing.PointF(mx + 0.5f * BW, my),
                new Drawing.PointF(mx + 0.5f * BW, my + 0.75f * BW),
                new Drawing.PointF(mx - 1.5f * BW, my + 0.75f * BW),
                new Drawing.PointF(mx - 1.5f * BW, my),
                new Drawing.PointF(mx - 0.25f * BW, my - BW),
                new Drawing.PointF(mx + 1.45f * BW, my - BW),
                new Drawing.PointF(mx + 0.5f * BW, my) };
            BBB.DrawLines(PF, PP);
            PP = new Drawing.PointF[] { new Drawing.PointF(mx + 0.5f * BW, my + 0.75f * BW),
                new Drawing.PointF(mx + 1.5f * BW, my - 0.25f * BW),
                new Drawing.PointF(mx + 1.5f * BW, my - BW)};
            BBB.DrawLines(PF, PP);
        }

        /// <summary>
        /// Parses a view spec such as "X,Y,Z,C": the text is trimmed, commas are dropped and
        /// letters are upper-cased, letters that Interface.GetAxisIndex accepts become axes, and
        /// their count decides the mode. A C among three or more axes is taken out and kept as
        /// Cordinate.C for the pointer. Four remaining axes select XYZA when one is A and XYZB
        /// otherwise; three give XYZ; two give XY, XYP or XYQ.
        /// </summary>
        public string ViewType
        {
            get { return myViewType; }
            set
            {
                value = value.Trim().Replace(",", "").ToUpper();
                // P and Q are tested on the whole normalised text, whether or not GetAxisIndex
                // accepts them.
                bool P = value.Contains("P");
                bool Q = value.Contains("Q");
                List<string> Temp = new List<string>();
                foreach (char C in value)
                {
                    if (Interface.GetAxisIndex(C.ToString()) >= 0)
                    {
                        Temp.Add(C.ToString());
                    }
                }
                // From here on Temp holds at least two names, since C is removed only when more
                // than two are present.
                if (Temp.Count < 2)
                {
                    Temp = new List<string>();
                    Temp.Add(Interface.SolteZa.MainPath.Axes[0].Name);
                    Temp.Add(Interface.SolteZa.MainPath.Axes[1].Name);
                }
                myViewType = "";
                myViewAxis0 = 0;
                myViewAxis1 = 1;
                myViewAxis2 = 2;
                myViewAxis3 = 3;
                this.Cordinate.C = -1;
                // Walking backwards rebuilds myViewType in input order, including C, and lets
                // Remove drop C without disturbing the entries still to visit. Example: "X,Y,Z,C"
                // gives myViewType "XYZC", sets Cordinate.C to C's index and leaves Temp as X, Y,
                // Z, so the mode is XYZ.
                for (int j = Temp.Count - 1; j >= 0; j--)
                {
                    myViewType = Temp[j] + myViewType;
                    if (Temp[j] == "C" && Temp.Count > 2)
                    {
                        this.Cordinate.C = (short)Interface.GetPAxisIndex(Temp[j]);
                        Temp.Remove(Temp[j]);
                    }
                }
                if (Temp.Count > 3)
                {
                    // Index mapping uses GetPAxisIndex, a separate lookup from the GetAxisIndex
                    // filter above.
                    myViewAxis0 = Interface.GetPAxisIndex(Temp[0]);
                    myViewAxis1 = Interface.GetPAxisIndex(Temp[1]);
                    myViewAxis2 = Interface.GetPAxisIndex(Temp[2]);
                    myViewAxis3 = Interface.GetPAxisIndex(Temp[3]);
                    Cordinate.Axis = Temp.Contains("A") ? Cordinates.Axes.XYZA : Cordinates.Axes.XYZB;
                }
                else if (Temp.Count > 2)
                {
                    myViewAxis0 = Interface.GetPAxisIndex(Temp[0]);
                    myViewAxis1 = Interface.GetPAxisIndex(Temp[1]);
                    myViewAxis2 = Interface.GetPAxisIndex(Temp[2]);
                    Cordinate.Axis = Cordinates.Axes.XYZ;
                    myViewAxis3 = -1;
                }
                else
                {
                    myViewAxis0 = Interface.GetPAxisIndex(Temp[0]);
                    myViewAxis1 = Interface.GetPAxisIndex(Temp[1]);
                    myViewAxis2 = -1;
                    myViewAxis3 = -1;
                    Cordinate.Axis = P ? Cordinates.Axes.XYP : Q ? Cordinates.Axes.XYQ : Cordinates.Axes.XY;
                }
            }
        }

        /// <summary>
        /// Full refresh after homing: table limits first, then reference and design box, then the
        /// floor built from both, then framing, preset angles and camera. MakeSpace and DoFocus
        /// read what the earlier calls set, so the order matters.
        /// </summary>
        public void HomeDone()
        {
            TableLimit();
            SetReference(false);
            MakeSpace();
            DoFocus();
            SelectView();
            SetView();
        }

        /// <summary>
        /// Refresh after the limits change, keeping the current framing: Zoom and myAt are not
        /// recomputed, only the floor, the camera and the reference cross.
        /// </summary>
        public void SetTableLimit()
        {
            TableLimit();
            MakeSpace();
            SetView();
            FillReference();
        }
        /// <summary>
        /// Sets the table limits from the view axes. With the Remote bit in the control status,
        /// each axis uses MinCourse to MaxCourse and the table box is drawn; a span of 1e13 or more
        /// is replaced by Interface.MinCG/MaxCG for that axis and turns the box off. Without
        /// Remote, each axis gets a range symmetric about zero, sized by its larger course
        /// magnitude and falling back to the CG values in the same way. Two-axis modes get Z limits
        /// of 0.
        /// </summary>
        private void TableLimit()
        {
            if (myViewAxis0 < 0)
            {
                return;
            }
            JalreRio.ToolPath Path = Interface.SolteZa.MainPath;
            float[] Max = Interface.MaxCG;
            float[] Min = Interface.MinCG;
            switch (Cordinate.Axis)
            {
                case Cordinates.Axes.XYZ:
                case Cordinates.Axes.XYZA:
                case Cordinates.Axes.XYZB:
                    if ((JalreRio.Driver.ControlStatus)(Interface.SolteZa.Status.Control & JalreRio.Driver.ControlStatus.Remote) != 0)
                    {
                        BorderEnabled = true;
                        JalreRio.Axis I = Path.Axes[myViewAxis0];
                        double X0 = I.MinCourse;
                        double X1 = I.MaxCourse;
                        if (X1 - X0 >= 1e13)
                        {
                            X1 = Max[this.myViewAxis0];
                            X0 = Min[this.myViewAxis0];
                            BorderEnabled = false;
                        }
                        I = Path.Axes[myViewAxis1];
                        double Y0 = I.MinCourse;
                        double Y1 = I.MaxCourse;
                        if (Y1 - Y0 >= 1e13)
                        {
                            Y1 = Max[this.myViewAxis1];
                            Y0 = Min[this.myViewAxis1];
                            BorderEnabled = false;
                        }
                        I = Path.Axes[myViewAxis2];
                        double Z0 = I.MinCourse;
                        double Z1 = I.MaxCourse;
                        if (Z1 - Z0 >= 1e13)
                        {
                            Z1 = Max[this.myViewAxis2];
                            Z0 = Min[this.myViewAxis2];
                            BorderEnabled = false;
                        }
                        SetLimit((float)X0, (float)X1, (float)Y0, (float)Y1, (float)Z0, (float)Z1);
                    }
                    else
                    {
                        BorderEnabled = false;
                        JalreRio.Axis I = Path.Axes[myViewAxis0];
                        // Example: courses of −500 and 300 give X = 500, so the limits become −500
                        // to 500.
                        double X = Math.Max(Math.Abs(I.MaxCourse), Math.Abs(I.MinCourse));
                        if (X >= 1e13)
                        {
                            X = Math.Max(Math.Abs(Max[this.myViewAxis0]), Math.Abs(Min[this.myViewAxis0]));
                        }
                        I = Path.Axes[myViewAxis1];
                        double Y = Math.Max(Math.Abs(I.MaxCourse), Math.Abs(I.MinCourse));
                        if (Y >= 1e13)
                        {
                            Y = Math.Max(Math.Abs(Max[this.myViewAxis1]), Math.Abs(Min[this.myViewAxis1]));
                        }
                        I = Path.Axes[myViewAxis2];
                        double Z = Math.Max(Math.Abs(I.MaxCourse), Math.Abs(I.MinCourse));
                        if (Z >= 1e13)
                        {
                            Z = Math.Max(Math.Abs(Max[this.myViewAxis2]), Math.Abs(Min[this.myViewAxis2]));
                        }
                        SetLimit(-(float)X, (float)X, -(float)Y, (float)Y, -(float)Z, (float)Z);
                    }
                    break;
                case Cordinates.Axes.XY:
                case Cordinates.Axes.XYP:
                case Cordinates.Axes.XYQ:
                    if ((JalreRio.Driver.ControlStatus)(Interface.SolteZa.Status.Control & JalreRio.Driver.ControlStatus.Remote) != 0)
                    {
                        BorderEnabled = true;
                        JalreRio.Axis I = Path.Axes[myViewAxis0];
                        double X0 = I.MinCourse;
                        double X1 = I.MaxCourse;
                        if (X1 - X0 >= 1e13)
                        {
                            X1 = Max[this.myViewAxis0];
                            X0 = Min[this.myViewAxis0];
                            BorderEnabled = false;
                        }
                        I = Path.Axes[myViewAxis1];
                        double Y0 = I.MinCourse;
                        double Y1 = I.MaxCourse;
                        if (Y1 - Y0 >= 1e13)
                        {
                            Y1 = Max[this.myViewAxis1];
                            Y0 = Min[this.myViewAxis1];
                            BorderEnabled = false;
                        }
                        SetLimit((float)X0, (float)X1, (float)Y0, (float)Y1, 0f, 0f);
                    }
                    else
                    {
                        BorderEnabled = false;
                        JalreRio.Axis I = Path.Axes[myViewAxis0];
                        double X = Math.Max(Math.Abs(I.MaxCourse), Math.Abs(I.MinCourse));
                        if (X >= 1e13)
                        {
                            X = Math.Max(Math.Abs(Max[this.myViewAxis0]), Math.Abs(Min[this.myViewAxis0]));
                        }
                        I = Path.Axes[myViewAxis1];
                        double Y = Math.Max(Math.Abs(I.MaxCourse), Math.Abs(I.MinCourse));
                        if (Y >= 1e13)
                        {
                            Y = Math.Max(Math.Abs(Max[this.myViewAxis1]), Math.Abs(Min[this.myViewAxis1]));
                        }
                        SetLimit(-(float)X, (float)X, -(float)Y, (float)Y, 0, 0);
                    }
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// When set, SetPathLimit frames the new path from the top view; otherwise the camera
        /// angles and framing stay as they are.
        /// </summary>
        public bool FocusOnToolPath { get; set; }
        /// <summary>
        /// Applies a new path's reference and extent, refocusing when FocusOnToolPath is set
        /// (SetReference passes it to SetDesign, which calls DoFocus), then rebuilds the floor and
        /// applies the view.
        /// </summary>
        public void SetPathLimit()
        {
            SetReference(FocusOnToolPath);
            if (FocusOnToolPath)
            {
                myView = 0;
                myFocus = 0;
                Horizon = ViewTop;
                Vertical = (float)Math.PI - 0.0000001f;
            }
            MakeSpace();
            this.SetView();
        }
        /// <summary>
        /// Takes the path reference in view axes as O and sets the design box to the reference plus
        /// the path's Min and Max. The A and B modes also store the rotary reference for
        /// SetLocation and leave DesignBorderEnabled as it was; the other modes turn the design box
        /// on.
        /// </summary>
        private void SetReference(bool Focus)
        {
            JalreRio.ToolPath Path = Interface.SolteZa.MainPath;
            switch (Cordinate.Axis)
            {
                case Cordinates.Axes.XYZA:
                    double x = Path.Reference[myViewAxis0];
                    double y = Path.Reference[myViewAxis1];
                    double z = Path.Reference[myViewAxis2];
                    this.O = new Vector3((float)x, (float)y, (float)z);
                    this.OA = Path.Reference[myViewAxis3];
                    SetDesign((float)(x + Path.Min[myViewAxis0]), (float)(x + Path.Max[myViewAxis0]),
                    (float)(y + Path.Min[myViewAxis1]), (float)(y + Path.Max[myViewAxis1]),
                    (float)(z + Path.Min[myViewAxis2]), (float)(z + Path.Max[myViewAxis2]), Focus);
                    break;
                case Cordinates.Axes.XYZB:
                    x = Path.Reference[myViewAxis0];
                    y = Path.Reference[myViewAxis1];
                    z = Path.Reference[myViewAxis2];
                    this.O = new Vector3((float)x, (float)y, (float)z);
                    this.OB = Path.Reference[myViewAxis3];
                    SetDesign((float)(x + Path.Min[myViewAxis0]), (float)(x + Path.Max[myViewAxis0]),
                    (float)(y + Path.Min[myViewAxis1]), (float)(y + Path.Max[myViewAxis1]),
                    (float)(z + Path.Min[myViewAxis2]), (float)(z + Path.Max[myViewAxis2]), Focus);
                    break;
                case Cordinates.Axes.XYZ:
                    this.DesignBorderEnabled = true;
                    x = Path.Reference[myViewAxis0];
                    y = Path.Reference[myViewAxis1];
                    z = Path.Reference[myViewAxis2];
                    this.O = new Vector3((float)x, (float)y, (float)z);
                    SetDesign((float)(x + Path.Min[myViewAxis0]), (float)(x + Path.Max[myViewAxis0]),
                    (float)(y + Path.Min[myViewAxis1]), (float)(y + Path.Max[myViewAxis1]),
                    (float)(z + Path.Min[myViewAxis2]), (float)(z + Path.Max[myViewAxis2]), Focus);
                    break;
                case Cordinates.Axes.XY:
                case Cordinates.Axes.XYP:
                case Cordinates.Axes.XYQ:
                    DesignBorderEnabled = true;
                     x = Path.Reference[myViewAxis0];
                     y = Path.Reference[myViewAxis1];
                    this.O = new Vector3((float)x, (float)y, 0);
                    SetDesign((float)(x + Path.Min[myViewAxis0]), (float)(x + Path.Max[myViewAxis0]),
                    (float)(y + Path.Min[myViewAxis1]), (float)(y + Path.Max[myViewAxis1]),
                    0, 0, Focus);
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// Rebuilds the reference-dependent pieces without refocusing: O and the design box, the
        /// reference cross at the new O, then the floor.
        /// </summary>
        public void Reference()
        {
            this.SetReference(false);
            this.FillReference();
            this.MakeSpace();
        }

        /// <summary>
        /// Converts the blocks of Interface.SolteZa.MainPath into the Design strip for the current
        /// mode, writing each block's starting vertex into its Index and a sentinel index after the
        /// last block. Every mode starts with a vertex at the origin. Except in XYP and XYQ, it
        /// takes the work colour when the first block that moves has a positive Interrupt. A colour
        /// change inserts a duplicate vertex at the previous position with the new colour, so each
        /// segment keeps one colour instead of blending.
        /// </summary>
        public void SetToolPath()
        {
            if (myViewAxis0 < 0)
            {
                return;
            }
            mySelectedBlock = 1;
            List<VertexPositionColor> Temp = new List<VertexPositionColor>();
            Color C = new Color(this.WorkColor.R, this.WorkColor.G, this.WorkColor.B, this.WorkColor.A);
            Color P = new Color(this.TraverseColor.R, this.TraverseColor.G, this.TraverseColor.B, this.TraverseColor.A);
            Color LT = P;
            JalreRio.ToolPath Path = Interface.SolteZa.MainPath;
            List<JalreRio.ToolPath.Blocks> Blocks = Path.BlockArray;
            int Count = Path.BlockCount;
            // With more than MaxBlock blocks, moves no longer than a millionth of the last block's
            // Length are skipped to bound the vertex count; otherwise MaxL is 0 and only moves
            // with no length are skipped. Length is cumulative, since each move's length is taken
            // as B2.Length − B1.Length.
            double MaxL = Count > MaxBlock ? Blocks[Count].Length / 1000000 : 0; //Limit Lines
            switch (Cordinate.Axis)
            {
                case Cordinates.Axes.XYZA:
                    // Brightness scale for A mode: the radius of the work envelope in the Y–Z
                    // plane; 0 is replaced by 1 to avoid dividing by zero.
                    float MaxI = (float)Math.Sqrt(Path.WorkMax[this.myViewAxis1] * Path.WorkMax[this.myViewAxis1] +
                        Path.WorkMax[this.myViewAxis2] * Path.WorkMax[this.myViewAxis2]);
                    if (MaxI == 0)
                        MaxI = 1;
                    // The work colour is scaled by 0.25 + 0.75·H/MaxI, from quarter brightness on
                    // the rotary axis to full brightness at radius MaxI.
                    float As = 0.75f / MaxI;
                    float Bs = 0.25f;
                    double H;
                    JalreRio.ToolPath.Blocks B1;
                    VertexPositionColor P2 = new VertexPositionColor(new Vector3(), LT);
                    // Finds the first block that moves to decide the start vertex colour; later
                    // blocks are not examined.
                    for (int j = 1; j <= Count; j++)
                    {
                        if (Blocks[j].Length != 0)
                        {
                            if (Blocks[j].Interrupt > 0)
                            {
                                P2.Color = C;
                            }
                            break;
                        }
                    }
                    Temp.Add(P2);
                    B1 = Blocks[0];
                    for (int j = 1; j <= Count; j++)
                    {
                        JalreRio.ToolPath.Blocks B2 = Blocks[j];
                        // Index is recorded before any skip, so a skipped block still points at
                        // the current end of the strip and draws as empty.
                        B2.Index = Temp.Count - 1;
                        // B1 is not advanced for skipped blocks, so the next drawn move spans all
                        // of them.
                        if (B2.Length - B1.Length <= MaxL) continue;
                        // Entries past AxisCount carry arc parameters: a packed code with Status
                        // in the low byte and Type above it, then the angle per unit of path
                        // length, the radius, the start angle and two centre coordinates.
                        if (B2.Location.Length > Path.AxisCount)
                        {
                            P2.Color = C * (Bs + As * (float)B2.Location[myViewAxis2]);
                            if (C != LT)
                            {
                                LT = C;
                                Temp.Add(P2);
                            }

                            int ParametricStatus = (int)B2.Location[Path.AxisCount];
                            int Type = ParametricStatus >> 8;
                            int Status = ParametricStatus & 0xff;
                            double Angle = B2.Location[Path.AxisCount + 1];
                            double Radius = B2.Location[Path.AxisCount + 2];
                            double Angle0 = B2.Location[Path.AxisCount + 3];
                            // Type 2 with Status 1 puts the arc in the Y–Z plane with X moving
                            // linearly; Status 2 with Type 0 uses the Z–X plane with linear Y;
                            // anything else uses X–Y with linear Z.
                            if (Status == 1 && Type == 2)
                            {
                                double Y = B2.Location[Path.AxisCount + 4];
                                double Z = B2.Location[Path.AxisCount + 5];
                                double L = B2.Length - B1.Length;
                                double X0 = B1.Location[this.myViewAxis0];
                                // L is greater than MaxL here, and MaxL is 0 for paths of MaxBlock
                                // blocks or fewer, so in that case L is positive and the division
                                // is defined.
                                double Step = (B2.Location[this.myViewAxis0] - X0) / L;

                                // The segment count is the swept angle |Angle|·L times StepLF,
                                // truncated, plus one, so a straight or tiny arc still gets one
                                // segment. Example: if |Angle|·L·StepLF is 3.7, four segments of
                                // L/4 give points at S = L/4, L/2, 3L/4 and L.
                                double StepL = L / ((int)(Math.Abs(Angle) * L * StepLF) + 1);
                                // The half-step margin in the condition absorbs floating-point
                                // drift, so the point at S = L is emitted once, neither skipped
                                // nor doubled.
                                for (double S = StepL; S < L + StepL * 0.5; S += StepL)
                                {
                                    double T = Angle0 + S * Angle;
                                    P2.Position.Y = Convert.ToSingle(Y + Radius * Math.Cos(T));
                                    P2.Position.Z = Convert.ToSingle(Z + Radius * Math.Sin(T));
                                    P2.Position.X = Convert.ToSingle(X0 + Step * S);
                                    Temp.Add(P2);
                                }
                            }
                            else if (Status == 2 && Type == 0)
                            {
                                double Z = B2.Location[Path.AxisCount + 4];
                                double X = B2.Location[Path.AxisCount + 5];
                                double L = B2.Length - B1.Length;
                                double Y0 = B1.Location[1];
                                double Step = (B2.Location[1] - Y0) / L;

                                double StepL = L / ((int)(Math.Abs(Angle) * L * StepLF) + 1);
                                for (double S = StepL; S < L + StepL * 0.5; S += StepL)
                                {
                                    double T = Angle0 + S * Angle;
                                    P2.Position.Z = Convert.ToSingle(Z + Radius * Math.Cos(T));
                                    P2.Position.X = Convert.ToSingle(X + Radius * Math.Sin(T));
                                    P2.Position.Y = Convert.ToSingle(Y0 + Step * S);
                                    Temp.Add(P2);
                                }
                            }
                            else
                            {
                                double X = B2.Location[Path.AxisCount + 4];
                                double Y = B2.Location[Path.AxisCount + 5];
                                double L = B2.Length - B1.Length;
                                double Z0 = B1.Location[2];
                                double Step = (B2.Location[2] - Z0) / L;

                                double StepL = L / ((int)(Math.Abs(Angle) * L * StepLF) + 1);
                                for (double S = StepL; S < L + StepL * 0.5; S += StepL)
                                {
                                    double T = Angle0 + S * Angle;
                                    P2.Position.X = Convert.ToSingle(X + Radius * Math.Cos(T));
                                    P2.Position.Y = Convert.ToSingle(Y + Radius * Math.Sin(T));
                                    P2.Position.Z = Convert.ToSingle(Z0 + Step * S);
                                    Temp.Add(P2);
                                }
                            }
                        }
                        else
                        {
                            // Plain move in A mode: X is taken directly, and the Y–Z point is
                            // turned about the X axis by the A reading times myAC, keeping its
                            // radius H.
                            P2.Position.X = (float)B2.Location[myViewAxis0];
                            double YF = B2.Location[myViewAxis1];
                            double ZF = B2.Location[myViewAxis2];
                            H = Math.Sqrt(YF * YF + ZF * ZF);
                            if (B2.Interrupt < 0)
                            {
                                P2.Color = P;
                                if (P != LT)
                                {
                                    LT = P;
                                    Temp.Add(P2);
                                }
                            }
                            else
                            {
                                P2.Color = C * (Bs + As * (float)H);
                                if (C != LT)
                                {
                                    LT = C;
                                    Temp.Add(P2);
                                }
                            }
                            // Adding atan2(Y, Z) leaves the point unmoved when A is 0, because Y =
                            // H·sin and Z = H·cos of its own angle.
                            double A4 = B2.Location[this.myViewAxis3] * myAC + Math.Atan2(YF, ZF);
                            P2.Position.Y = (float)(H * Math.Sin(A4));
                            P2.Position.Z = (float)(H * Math.Cos(A4));
                            Temp.Add(P2);
                        }
                        B1 = B2;
                    }
                    break;
                case Cordinates.Axes.XYZ:
                     // Brightness for XYZ maps Z linearly from 0.5 at WorkMin to 1.0 at WorkMax.
                     // Example: Min −10 and Max 0 give As = 0.05 and Bs = 1.0, so Z = −10 scales
                     // by 0.5 and Z = 0 by 1.0. Equal Min and Max are pulled 1 apart to avoid
                     // dividing by zero.
                     MaxI = (float)Path.WorkMax[this.myViewAxis2];
                     float MinI = (float)Path.WorkMin[this.myViewAxis2];
                    if (MaxI == MinI)
                        MinI = MaxI - 1;
                     As = 0.5f / (MaxI - MinI);
                     Bs = As * (MaxI - 2 * MinI);
                     P2 = new VertexPositionColor(new Vector3(), LT);
                    for (int j = 1; j <= Count; j++)
                    {
                        if (Blocks[j].Length != 0)
                        {
                            if (Blocks[j].Interrupt > 0)
                            {
                                P2.Color = C;
                            }
                            break;
                        }
                    }
                    Temp.Add(P2);
                    B1 = Blocks[0];
                    for (int j = 1; j <= Count; j++)
                    {
                        JalreRio.ToolPath.Blocks B2 = Blocks[j];
                        B2.Index = Temp.Count - 1;
                        if (B2.Length - B1.Length <= MaxL) continue;
                        if (B2.Location.Length > Path.AxisCount)
                        {
                            P2.Color = C * (Bs + As * (float)B2.Location[myViewAxis2]);
                            if (C != LT)
                            {
                                LT = C;
                                Temp.Add(P2);
                            }

                            int ParametricStatus = (int)B2.Location[Path.AxisCount];
                            int Type = ParametricStatus >> 8;
                            int Status = ParametricStatus & 0xff;
                            double Angle = B2.Location[Path.AxisCount + 1];
                            double Radius = B2.Location[Path.AxisCount + 2];
                            double Angle0 = B2.Location[Path.AxisCount + 3];
                            if (Status == 1 && Type == 2)
                            {
                                double Y = B2.Location[Path.AxisCount + 4];
                                double Z = B2.Location[Path.AxisCount + 5];
                                double L = B2.Length - B1.Length;
                                double X0 = B1.Location[this.myViewAxis0];
                                double Step = (B2.Location[this.myViewAxis0] - X0) / L;

                                double StepL = L / ((int)(Math.Abs(Angle) * L * StepLF) + 1);
                                for (double S = StepL; S < L + StepL * 0.5; S += StepL)
                                {
                                    double T = Angle0 + S * Angle;
                                    P2.Position.Y = Convert.ToSingle(Y + Radius * Math.Cos(T));
                                    P2.Position.Z = Convert.ToSingle(Z + Radius * Math.Sin(T));
                                    P2.Position.X = Convert.ToSingle(X0 + Step * S);
                                    Temp.Add(P2);
                                }
                            }
                            else if (Status == 2 && Type == 0)
                            {
                                double Z = B2.Location[Path.AxisCount + 4];
                                double X = B2.Location[Path.AxisCount + 5];
                                double L = B2.Length - B1.Length;
                                double Y0 = B1.Location[1];
                                double Step = (B2.Location[1] - Y0) / L;

                                double StepL = L / ((int)(Math.Abs(Angle) * L * StepLF) + 1);
                                for (double S = StepL; S < L + StepL * 0.5; S += StepL)
                                {
                                    double T = Angle0 + S * Angle;
                                    P2.Position.Z = Convert.ToSingle(Z + Radius * Math.Cos(T));
                                    P2.Position.X = Convert.ToSingle(X + Radius * Math.Sin(T));
                                    P2.Position.Y = Convert.ToSingle(Y0 + Step * S);
                                    Temp.Add(P2);
                                }
                            }
                            else
                            {
                                double X = B2.Location[Path.AxisCount + 4];
                                double Y = B2.Location[Path.AxisCount + 5];
                                double L = B2.Length - B1.Length;
                                double Z0 = B1.Location[2];
                                double Step = (B2.Location[2] - Z0) / L;

                                double StepL = L / ((int)(Math.Abs(Angle) * L * StepLF) + 1);
                                for (double S = StepL; S < L + StepL * 0.5; S += StepL)
                                {
                                    double T = Angle0 + S * Angle;
                                    P2.Position.X = Convert.ToSingle(X + Radius * Math.Cos(T));
                                    P2.Position.Y = Convert.ToSingle(Y + Radius * Math.Sin(T));
                                    P2.Position.Z = Convert.ToSingle(Z0 + Step * S);
                                    Temp.Add(P2);
                                }
                            }
                        }
                        else
                        {
                            // Plain move: the vertex takes the block's three view axes directly,
                            // shaded by its Z unless it is a traverse.
                            if (B2.Interrupt < 0)
                            {
                                P2.Color = P;
                                if (P != LT)
                                {
                                    LT = P;
                                    Temp.Add(P2);
                                }
                            }
                            else
                            {
                                P2.Color = C * (Bs + As * (float)B2.Location[myViewAxis2]);
                                if (C != LT)
                                {
                                    LT = C;
                                    Temp.Add(P2);
                                }
                            }
                            P2.Position.X = (float)B2.Location[myViewAxis0];
                            P2.Position.Y = (float)B2.Location[myViewAxis1];
                            P2.Position.Z = (float)B2.Location[myViewAxis2];
                            Temp.Add(P2);
                        }
                        B1 = B2;
                    }
                    break;
                // B mode draws only plain moves: blocks carrying arc parameters and blocks with no
                // length are skipped, and MaxL is not applied.
                case Cordinates.Axes.XYZB:
                    MaxI = (float)Path.WorkMax[this.myViewAxis2];
                    MinI = (float)Path.WorkMin[this.myViewAxis2];
                    if (MaxI == MinI)
                        MinI = MaxI - 1;
                    As = 0.5f / (MaxI - MinI);
                    Bs = As * (MaxI - 2 * MinI);
                    P2 = new VertexPositionColor(new Vector3(), LT);
                    for (int j = 1; j <= Count; j++)
                    {
                        if (Blocks[j].Length != 0)
                        {
                            if (Blocks[j].Interrupt > 0)
                            {
                                P2.Color = C;
                            }
                            break;
                        }
                    }
                    Temp.Add(P2);
                    B1 = Blocks[0];
                    for (int j = 1; j <= Count; j++)
                    {
                        JalreRio.ToolPath.Blocks B2 = Blocks[j];
                        B2.Index = Temp.Count - 1;
                        if (B2.Length == B1.Length) continue;
                        if (B2.Location.Length <= Path.AxisCount)
                        {
                            if (B2.Interrupt < 0)
                            {
                                P2.Color = P;
                                if (P != LT)
                                {
                                    LT = P;
                                    Temp.Add(P2);
                                }
                            }
                            else
                            {
                                P2.Color = C * (Bs + As * (float)B2.Location[myViewAxis2]);
                                if (C != LT)
                                {
                                    LT = C;
                                    Temp.Add(P2);
                                }
                            }
                            // Y is kept; the X–Z point is placed at its distance H from the Y
                            // axis, at angle B·myAC from +X toward +Z.
                            P2.Position.Y = (float)B2.Location[myViewAxis1];
                            double XF = B2.Location[myViewAxis0];
                            double ZF = B2.Location[myViewAxis2];
                            H = Math.Sqrt(XF * XF + ZF * ZF);
                            double B4 = B2.Location[this.myViewAxis3] * myAC;
                            P2.Position.X = (float)(H * Math.Cos(B4));
                            P2.Position.Z = (float)(H * Math.Sin(B4));
                            Temp.Add(P2);
                        }
                        B1 = B2;
                    }
                    break;
                // XY mode draws everything flat at Z = 0 in unshaded colours; arcs use the X–Y
                // plane whatever their Type and Status.
                case Cordinates.Axes.XY:
                    B1 = Blocks[0];
                    P2 = new VertexPositionColor(new Vector3(), LT);
                    for (int j = 1; j <= Count; j++)
                    {
                        if (Blocks[j].Length != 0)
                        {
                            if (Blocks[j].Interrupt > 0)
                            {
                                P2.Color = C;
                            }
                            break;
                        }
                    }
                    Temp.Add(P2);
                    for (int j = 1; j <= Count; j++)
                    {
                        JalreRio.ToolPath.Blocks B2 = Blocks[j];
                        B2.Index = Temp.Count - 1;
                        if (B2.Length - B1.Length <= MaxL) continue;
                        if (B2.Location.Length > Path.AxisCount)
                        {
                            P2.Color = C;
                            if (C != LT)
                            {
                                LT = C;
                                Temp.Add(P2);
                            }
                            int ParametricStatus = (int)B2.Location[Path.AxisCount];
                            int Status = ParametricStatus & 0xff;
                            double Angle = B2.Location[Path.AxisCount + 1];
                            double Angle0 = B2.Location[Path.AxisCount + 3];
                            double Radius = B2.Location[Path.AxisCount + 2];
                            double X = B2.Location[Path.AxisCount + 4];
                            double Y = B2.Location[Path.AxisCount + 5];
                            double L = B2.Length - B1.Length;
                            double StepL = L / ((int)(Math.Abs(Angle) * L * StepLF) + 1);
                            for (double S = StepL; S < L + StepL * 0.5; S += StepL)
                            {
                                double T = Angle0 + S * Angle;
                                P2.Position.X = Convert.ToSingle(X + Radius * Math.Cos(T));
                                P2.Position.Y = Convert.ToSingle(Y + Radius * Math.Sin(T));
                                Temp.Add(P2);
                            }
                        }
                        else
                        {
                            // Here LT tracks the vertex colour itself, so the duplicate vertex is
                            // added on every switch between work and traverse.
                            P2.Color = B2.Interrupt < 0 ? P : C;
                            if (P2.Color != LT)
                            {
                                LT = P2.Color;
                                Temp.Add(P2);
                            }
                            P2.Position.X = (float)B2.Location[myViewAxis0];
                            P2.Position.Y = (float)B2.Location[myViewAxis1];
                            Temp.Add(P2);
                        }
                        B1 = B2;
                    }
                    break;
                // Point mode: moves are joined in the traverse colour, and a block with no length
                // whose Text contains PointCode draws a star of spokes at the current position in
                // the work colour.
                case Cordinates.Axes.XYP:
                    B1 = Blocks[0];
                    List<Vector3> VV = new List<Vector3>();
                    // Builds the spoke offsets: points on a circle of radius PointRadius at the
                    // angles the loop visits.
                    for (double j = 0.39269908169872414; j < (6.675570229612951); j += 0.78539816339744828)
                    {
                        VV.Add(new Vector3(Convert.ToSingle(PointRadius * Math.Cos(j)), Convert.ToSingle(this.PointRadius * Math.Sin(j)), 0));
                    }
                    P2 = new VertexPositionColor(new Vector3(), LT);
                    Temp.Add(P2);
                    for (int j = 1; j <= Count; j++)
                    {
                        JalreRio.ToolPath.Blocks B2 = Blocks[j];
                        B2.Index = Temp.Count - 1;
                        // Only blocks that move update B1 and add a vertex; a zero-length block is
                        // checked for the point code instead.
                        if (B2.Length != B1.Length)
                        {
                            B1 = B2;
                            P2.Position.X = (float)B2.Location[myViewAxis0];
                            P2.Position.Y = (float)B2.Location[myViewAxis1];
                            Temp.Add(P2);
                        }
                        else if (B2.Text != null && B2.Text.Contains(PointCode))
                        {
                            // The star is part of the same strip: centre, then out to each spoke
                            // and back to the centre in the work colour, and a last vertex at the
                            // centre that switches back to the traverse colour.
                            Temp.Add(new VertexPositionColor(P2.Position, C));
                            foreach (Vector3 I in VV)
                            {
                                Temp.Add(new VertexPositionColor(P2.Position + I, C));
                                Temp.Add(new VertexPositionColor(P2.Position, C));
                            }
                            Temp.Add(new VertexPositionColor(P2.Position, P));
                        }
                    }
                    break;
                // Print mode: traverse moves (Interrupt < 0) use the traverse colour and other
                // moves the work colour. A point-code block arms Printing, and its star is drawn
                // where the path stands when the next traverse move begins, or at the end of the
                // path.
                case Cordinates.Axes.XYQ:
                    B1 = Blocks[0];
                    VV = new List<Vector3>();
                    for (double j = 0.39269908169872414; j < (6.675570229612951); j += 0.78539816339744828)
                    {
                        VV.Add(new Vector3(Convert.ToSingle(PointRadius * Math.Cos(j)), Convert.ToSingle(this.PointRadius * Math.Sin(j)), 0));
                    }
                    // Printing means a point code is waiting to be drawn; Printed means the strip
                    // is currently in the work colour and needs a traverse-coloured vertex before
                    // the next traverse move.
                    bool Printing = false;
                    bool Printed = false;
                    P2 = new VertexPositionColor(new Vector3(), LT);
                    Temp.Add(P2);
                    for (int j = 1; j <= Count; j++)
                    {
                        JalreRio.ToolPath.Blocks B2 = Blocks[j];
                        B2.Index = Temp.Count - 1;
                        if (B2.Length != B1.Length)
                        {
                            if (B2.Interrupt < 0)
                            {
                                if (Printing)
                                {
                                    Printing = false;
                                    Printed = true;
                                    Temp.Add(new VertexPositionColor(P2.Position, C));
                                    foreach (Vector3 I in VV)
                                    {
                                        Temp.Add(new VertexPositionColor(P2.Position + I, C));
                                        Temp.Add(new VertexPositionColor(P2.Position, C));
                                    }
                                }
                                // Switches the strip back to the traverse colour at the current
                                // position before moving.
                                if (Printed)
                                {
                                    Printed = false;
                                    Temp.Add(P2);
                                }
                                P2.Position.X = (float)B2.Location[myViewAxis0];
                                P2.Position.Y = (float)B2.Location[myViewAxis1];
                                Temp.Add(P2);
                            }
                            else
                            {
                                // First work move after a traverse: a work-coloured vertex at the
                                // current position makes the colour switch sharp.
                                if (!Printed)
                                {
                                    Printed = true;
                                    Temp.Add(new VertexPositionColor(P2.Position, C));
                                }
                                P2.Position.X = (float)B2.Location[myViewAxis0];
                                P2.Position.Y = (float)B2.Location[myViewAxis1];
                                Temp.Add(new VertexPositionColor(P2.Position, C));
                            }
                        }
                        else if (B2.Text != null && B2.Text.Contains(PointCode))
                        {
                            Printing = true;
                        }
                        B1 = B2;
                    }
                    // A point code after the last traverse move is drawn at the final position.
                    if (Printing)
                    {
                        Temp.Add(new VertexPositionColor(P2.Position, C));
                        foreach (Vector3 I in VV)
                        {
                            Temp.Add(new VertexPositionColor(P2.Position + I, C));
                            Temp.Add(new VertexPositionColor(P2.Position, C));
                        }
                    }
                    break;

                default:
                    break;
            }
            // The entry after the last block gets the final vertex index, so Draw can read
            // BlockArray[SelectedBlock + 1] for the last block; BlockArray must therefore hold
            // Count + 2 entries.
            Count = Blocks[Count + 1].Index = Temp.Count - 1;
            Design = Temp.ToArray();
        }
        
        public string PointCode { get; set; }
        public float PointRadius { get; set; }

        /// <summary>
        /// Drops all markers and keeps only the reference cross.
        /// </summary>
        public void ClearMarker()
        {
            myReferences = new VertexPositionColor[4];
            FillReference();
        }
        /// <summary>
        /// Replaces any earlier markers with Points in MarkerColor after the four reference
        /// vertices. Draw treats them as a line list, so consecutive pairs form segments and an odd
        /// last point is not drawn. Markers keep fixed coordinates and do not scale with Zoom.
        /// </summary>
        public void AddMarker(Vector3[] Points)
        {
            myReferences = new VertexPositionColor[4 + Points.Length];
            FillReference();
            Color M = new Color(MarkerColor.R, MarkerColor.G, MarkerColor.B);
            for (int j = 0; j < Points.Length; j++)
            {
                myReferences[j + 4] = new VertexPositionColor(Points[j], M);
            }
        }
        /// <summary>
        /// Rebuilds the reference cross at O with arms of Zoom·0.01 in X and Y, leaving any markers
        /// after it in place; Zoom 10584 gives arms of about 106 units each way.
        /// </summary>
        private void FillReference()
        {
            Color C = new Color(this.ReferenceColor.R, this.ReferenceColor.G, this.ReferenceColor.B);
            float L = Zoom * 0.01f;
            myReferences[0] = new VertexPositionColor(new Vector3(O.X - L, O.Y, O.Z), C);
            myReferences[1] = new VertexPositionColor(new Vector3(O.X + L, O.Y, O.Z), C);
            myReferences[2] = new VertexPositionColor(new Vector3(O.X, O.Y - L, O.Z), C);
            myReferences[3] = new VertexPositionColor(new Vector3(O.X, O.Y + L, O.Z), C);
        }
        /// <summary>
        /// Sizes the pointer arms to Zoom·0.01. When a C axis is shown, the X–Y arms are left to
        /// SetLocation, which turns them to the C angle, and only the Z arm is set here.
        /// </summary>
        private void FillPosition()
        {
            float L = Zoom * 0.01f;
            if (Cordinate.C == -1)
            {
                Pointer[0].Position = new Vector3(-L, 0, 0);
                Pointer[1].Position = new Vector3(L, 0, 0);
                Pointer[2].Position = new Vector3(0, -L, 0);
                Pointer[3].Position = new Vector3(0, L, 0);
            }
            Pointer[4].Position = new Vector3(0, 0, -L);
            Pointer[5].Position = new Vector3(0, 0, L);
        }
        /// <summary>
        /// Removes the path and its extent, blanks the titles and rebuilds the floor. Draw still
        /// needs Design whenever the path reports blocks, so SetToolPath must run before such a
        /// path is drawn.
        /// </summary>
        public void Clear()
        {
            Design = null;
            myDMaxX = myDMaxY = myDMaxZ = myDMinX = myDMinY = myDMinZ = 0;
            Label Label0 = Labels[0];
            Label Label1 = Labels[1];
            Label Label2 = Labels[2];
            Label2.Text = Label0.Text = Label1.Text = null;
            MakeSpace();
        }
    #endregion
    }
}
