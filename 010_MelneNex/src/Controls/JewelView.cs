/*
 * A Windows Forms control that draws a jewelry pattern, given as groups of strokes (a stroke of
 * one point is a dot), inside a red frame of RealSize pattern units, with Y pointing up. Paint
 * fits the pattern into the client area, or with Zoom fills the width and lets a left-button drag
 * or the wheel scroll it vertically through MoveY, which MovePath keeps within bounds. One group
 * can be shown as in progress: strokes before RunningMinorIndex in DoneColor, that stroke in
 * SelectedColor, the rest in NormalColor. Setting the properties does not repaint, so callers must
 * Invalidate afterwards.
 */
namespace MelneNex.Controls
{
    using System;
    using System.Windows.Forms;
    using System.Drawing;
    using System.Drawing.Drawing2D;

    /// <summary>
    /// Jewelry Pattern Depictor
    /// </summary>
    public class JewelView : UserControl
    {
        #region Variables

        /// <summary>
        /// Last mouse position, used to turn a drag into step-by-step deltas.
        /// </summary>
        private Point M;
        /// <summary>
        /// Vertical pixel offset added to the drawing origin; positive values move the pattern down
        /// and reveal its upper part.
        /// </summary>
        private int MoveY;

        #endregion
        #region Init of DesignerComponent

        private System.ComponentModel.IContainer components;

        #endregion
        #region Properties (Design)

        /// <summary>
        /// Margin in pixels kept clear on every side of the drawing area.
        /// </summary>
        public int Space { get; set; }

        #endregion
        #region Creator & Destructor

        public JewelView()
        {
            // Properties
            // Design
            Space = 8;
            SelectedColor = Color.Blue;
            DoneColor = Color.LimeGreen;
            NormalColor = Color.Black;
            BorderColor = Color.Red;
            RealSize = new SizeF(1F, 1F);
            // -1 matches no group, since group indexes start at 0.
            SelectedIndex = -1;
            RunningIndex = -1;
            // Path
            ShowMore = 1.15F;
            MoveY = 0;
            // Components
            InitializeComponent();
        }

        #endregion
        #region Event

        /// <summary>
        /// The other handlers are attached here, so mouse and paint handling only start once the
        /// control has loaded.
        /// </summary>
        private void JewelryView_Load(object sender, EventArgs e)
        {
            // Event
            this.Paint += JewelView_Paint;
            this.SizeChanged += JewelView_SizeChanged;
            this.MouseDown += JewelView_MouseDown;
            this.MouseMove += JewelView_MouseMove;
            // Release is routed to the move handler, so the last drag step before letting go is
            // still applied.
            this.MouseUp += JewelView_MouseMove;
            this.MouseDoubleClick += JewelView_MouseDoubleClick;
            this.MouseWheel += JewelView_MouseWheel;
        }

        private void JewelView_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            // Reset before toggling so that leaving zoom never keeps a scroll offset, because
            // MovePath does nothing while unzoomed.
            MoveY = 0;
            Zoom = !Zoom;
            this.Invalidate();
        }

        private void JewelView_MouseWheel(object sender, MouseEventArgs e)
        {
            MovePath(Math.Sign(e.Delta) * 8);
        }

        private void JewelView_MouseMove(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Left)
            {
                this.MovePath(e.Y - M.Y);
                M = e.Location;
            }
        }

        /// <summary>
        /// Adds a scaled step to MoveY and clamps it to [-GofMove, myBB]. Example: area 200x200,
        /// RealSize 100x200, ShowMore 1.15, so S2 = 2, the zoomed pattern with headroom is 460 px
        /// tall, myBB = 260 and GofMove = 60; a wheel step D = 8 gives 3*8*260/400 = 15 in integer
        /// arithmetic.
        /// </summary>
        private void MovePath(int D)
        {
            // Calculate new MoveY 
            if (Zoom)
            {
                Size size;
                float S1, S2;
                int myBB, GofMove, MovMove;

                size = new Size(this.ClientSize.Width - 2 * Space, this.ClientSize.Height - 2 * Space);
                S1 = ShowMore - 1;
                S2 = Math.Max(size.Width / RealSize.Width, size.Height / (RealSize.Height * ShowMore));
                // Overflow of the zoomed pattern plus its headroom beyond the visible height,
                // which is how far the view may scroll down.
                myBB = Convert.ToInt32(Math.Min(RealSize.Height * S2 + Math.Min(RealSize.Height * S2 * S1, size.Height), RealSize.Height * ShowMore * S2)) - size.Height;
                // Scrolling the other way is limited to the headroom, and never more than one
                // screen.
                GofMove = Convert.ToInt32(Math.Min(size.Height, RealSize.Height * S2 * S1));
                MovMove = Math.Max(Math.Min(myBB, MoveY + 3 * D * myBB / (2 * size.Height)), -1 * GofMove);
                if (MovMove != MoveY)
                {
                    MoveY = MovMove;
                    this.Invalidate();
                }
            }
        }

        private void JewelView_MouseDown(object sender, MouseEventArgs e)
        {
            M = e.Location;
        }

        private void JewelView_SizeChanged(object sender, EventArgs e)
        {
            // A zero step re-clamps MoveY to the limits of the new size.
            MovePath(0);
            this.Invalidate();
        }

        private void JewelView_Paint(object sender, PaintEventArgs e)
        {
            Graphics g;
            Size size;
            float Scale, SelSca;

            // sSetup
            g = e.Graphics;
            size = this.ClientSize;
            // Nothing is drawn while Polar is set, not even the frame.
            if (Polar)
            {
                return;
            }
            // Origin at the bottom centre, shifted by MoveY; with Y flipped below, pattern Y grows
            // upward and X runs from -RealSize.Width / 2 to RealSize.Width / 2.
            g.TranslateTransform(size.Width >> 1, (float)(size.Height - Space + MoveY));

            size = new Size(size.Width - 2 * Space, size.Height - 2 * Space);
            // Zoom takes the larger factor, filling the area and overflowing; otherwise the
            // smaller one, fitting everything. With 200x200 and RealSize 100x200 that is 2 against
            // about 0.87.
            Scale = Zoom ? Math.Max(size.Width / RealSize.Width, size.Height / (RealSize.Height * ShowMore)) : Math.Min(size.Width / RealSize.Width, size.Height / (RealSize.Height * ShowMore));
            // One device pixel in pattern units, so single-point strokes fill a one-pixel square.
            SelSca = 1 / Scale;
            // Negative Y scale flips the axis so pattern Y rises upward from the bottom margin.
            g.ScaleTransform(Scale, (-1) * Scale);
            // A pen width of 0 draws one pixel wide at any scale.
            g.DrawRectangle(
                new Pen(BorderColor, 0),
                (-1) * RealSize.Width / 2,
                0,
                RealSize.Width,
                RealSize.Height);

            // Path
            if (Path == null)
            {
                return;
            }
            // Draw Path
            for (int i = 0; i < Path.Length; i++)
            {
                PointF[][] iPath;
                Pen iPen;
                Brush iBrush;

                iPath = Path[i];
                // RunningMinorIndex must be a valid stroke index of this group, or the
                // current-stroke lookup below fails.
                if (i == RunningIndex)
                {
                    iPen = new Pen(this.DoneColor, 0);
                    iBrush = iPen.Brush;
                    for (int j = 0; j < RunningMinorIndex; j++)
                    {
                        if (iPath[j].Length > 1)
                        {
                            g.DrawLines(iPen, iPath[j]);
                        }
                        else
                        {
                            // A stroke needs at least one point, since its first point is read
                            // here.
                            g.FillRectangle(iBrush, iPath[j][0].X, iPath[j][0].Y, SelSca, SelSca);
                        }
                    }

                    iPen = new Pen(this.SelectedColor, 0);
                    iBrush = iPen.Brush;
                    PointF[] jPath = iPath[RunningMinorIndex];
                    if (jPath.Length > 1)
                    {
                        g.DrawLines(iPen, jPath);
                    }
                    else
                    {
                        g.FillRectangle(iBrush, jPath[0].X, jPath[0].Y, SelSca, SelSca);
                    }

                    iPen = new Pen(this.NormalColor, 0);
                    iBrush = iPen.Brush;
                    for (int j = RunningMinorIndex + 1; j < iPath.Length; j++)
                    {
                        if (iPath[j].Length > 1)
                        {
                            g.DrawLines(iPen, iPath[j]);
                        }
                        else
                        {
                            g.FillRectangle(iBrush, iPath[j][0].X, iPath[j][0].Y, SelSca, SelSca);
                        }
                    }
                }
                else
                {
                    // Forced to full opacity regardless of the alpha of the chosen colour.
                    iPen = new Pen(Color.FromArgb(255, i == SelectedIndex ? SelectedColor : NormalColor), 0);
                    iBrush = iPen.Brush;
                    for (int j = 0; j < iPath.Length; j++)
                    {
                        if (iPath[j].Length > 1)
                        {
                            g.DrawLines(iPen, iPath[j]);
                        }
                        else
                        {
                            g.FillRectangle(iBrush, iPath[j][0].X, iPath[j][0].Y, SelSca, SelSca);
                        }
                    }
                }
            }
        }

        #endregion
        #region Properties (Design)

        public Color SelectedColor { get; set; }

        public Color NormalColor { get; set; }

        public Color DoneColor { get; set; }

        public Color BorderColor { get; set; }
        #endregion
        #region Properties (Path)

        /// <summary>
        /// When true, Paint returns before drawing anything.
        /// </summary>
        public bool Polar { get; set; }

        /// <summary>
        /// Indexed as group, then stroke, then point, in the same units as RealSize.
        /// </summary>
        public PointF[][][] Path { get; set; }

        public int SelectedIndex { get; set; }

        public int RunningIndex { get; set; }

        public int RunningMinorIndex { get; set; }

        /// <summary>
        /// Pattern extent in pattern units; all scale factors divide by it, so neither dimension
        /// should be zero.
        /// </summary>
        public SizeF RealSize { get; set; }

        #endregion
        #region Properties (Show)

        public bool Zoom { get; set; }

        /// <summary>
        /// Height factor above 1 reserves headroom over the pattern; 1.15 leaves 15 percent of its
        /// height free.
        /// </summary>
        public float ShowMore { get; set; }
        #endregion
        #region Components Designer Generated

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // JewelView
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.DoubleBuffered = true;
            this.Margin = new System.Windows.Forms.Padding(0);
            this.MinimumSize = new System.Drawing.Size(32, 32);
            this.Name = "JewelView";
            this.Load += new System.EventHandler(this.JewelryView_Load);
            this.ResumeLayout(false);
        }
        #endregion
    }
}
