/*
 * A scrollable, zoomable picture box: it draws an image fitted to the view or at a chosen scale,
 * and draws Description centred when there is no image. SetScroll does the central work. It works
 * out the scale K and the rectangle Rec, which sits centred in the area left of VS and above HS.
 * It also sets each scrollbar's range and enables a bar only when the image overflows in that
 * direction. Image, Zoom, Resize and Transform all call SetScroll and then repaint. Paint shifts
 * Rec by (Maximum/2 − Value) for each enabled bar, so a bar at half its range shows the image
 * centred. Mouse-wheel zoom stays anchored at the pointer, and dragging with the left button pans
 * the image.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace MelneNex.Controls
{
    public class ImageView : UserControl
    {
        /// <summary>
        /// Caps only explicit zoom values. Fit mode and the snap-to-fit step in SetScroll are not
        /// limited by it.
        /// </summary>
        const float MaxScale = 10f;
        /// <summary>
        /// −1 means fit mode, where the whole image is scaled into the view. Any other value is a
        /// requested scale factor.
        /// </summary>
        float myZoom = -1;
        /// <summary>
        /// The scale actually in use. SetScroll sets it and it can differ from myZoom.
        /// </summary>
        float K = 1;
        /// <summary>
        /// Image placement before the scroll offset is added. When the image overflows, Left or Top
        /// is negative, equal to half the overflow.
        /// </summary>
        RectangleF Rec = new RectangleF();
        string myDescription = "";

        StringFormat SFM = new StringFormat();

        public ImageView()
        {
            SFM.Alignment = StringAlignment.Center;
            SFM.LineAlignment = StringAlignment.Center;
            InitializeComponent();
            MouseWheel += new MouseEventHandler(ImageView_MouseWheel);
        }

        private void ImageView_MouseWheel(object sender, MouseEventArgs e)
        {
            // One wheel step multiplies or divides the current scale by 1.25, e.g. K = 2 becomes
            // 2.5 or 1.6, anchored at the pointer.
            Transform(e.Delta > 0 ? K * 1.25f : K / 1.25f, e.Location);
        }

        public void Transform(float Zoom)
        {
            // Anchors at the centre of the visible area. The >> operator binds looser than −, so
            // this halves (Width − VS.Width).
            Transform(Zoom, new Point(ClientSize.Width - VS.Width >> 1, ClientSize.Height - HS.Height >> 1));
        }

        public void Transform(float Zoom, Point Point)
        {
            // The anchor point's offset from the image's drawn top-left corner, with the current
            // scroll shift included. This is read before SetScroll changes Rec and the bar ranges.
            float X = Point.X - Rec.Left - (HS.Enabled ? (HS.Maximum >> 1) - HS.Value : 0);
            float Y = Point.Y - Rec.Top - (VS.Enabled ? (VS.Maximum >> 1) - VS.Value : 0);

            // K0 must be read before SetScroll. SetScroll can clamp the requested zoom to MaxScale
            // or raise it to fit size, so K1 uses the scale actually applied.
            float K0 = K;
            myZoom = Zoom;
            SetScroll();

            float K1 = K / K0;

            // This picks the scroll value that keeps the same image point under the anchor: drawn
            // left (Rec.Left + Max/2 − Value) plus X·K1 must equal Point.X. The result is clamped
            // to 0..Maximum.
            if (HS.Enabled) HS.Value = Math.Min(Math.Max(0, (HS.Maximum >> 1) - Point.X + System.Convert.ToInt32(Rec.Left + X * K1)), HS.Maximum);
            if (VS.Enabled) VS.Value = Math.Min(Math.Max(0, (VS.Maximum >> 1) - Point.Y + System.Convert.ToInt32(Rec.Top + Y * K1)), VS.Maximum);

            Invalidate();
        }

        /// <summary>
        /// The getter returns −1 in fit mode, not K. Setting −1 returns to fit mode. SetScroll may
        /// overwrite a value that would leave the image smaller than the view.
        /// </summary>
        public float Zoom
        {
            get { return myZoom; }
            set
            {
                myZoom = value;
                SetScroll();
                Invalidate();
            }
        }

        public string Description
        {
            get { return myDescription; }
            set 
            {
                myDescription = value;
                Invalidate();
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
                components.Dispose();
            base.Dispose(disposing);
        }

        #region Component Designer generated code
        private System.ComponentModel.IContainer components;
        private VScrollBar VS;
        private HScrollBar HS;

        private void InitializeComponent()
        {
            this.VS = new System.Windows.Forms.VScrollBar();
            this.HS = new System.Windows.Forms.HScrollBar();
            this.SuspendLayout();
            // 
            // VS
            // 
            this.VS.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.VS.Enabled = false;
            this.VS.LargeChange = 1;
            this.VS.Location = new System.Drawing.Point(409, 0);
            this.VS.Name = "VS";
            this.VS.Size = new System.Drawing.Size(20, 302);
            this.VS.TabIndex = 0;
            this.VS.ValueChanged += new System.EventHandler(this.VS_ValueChanged);
            // 
            // HS
            // 
            this.HS.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.HS.Enabled = false;
            this.HS.LargeChange = 1;
            this.HS.Location = new System.Drawing.Point(0, 302);
            this.HS.Name = "HS";
            this.HS.Size = new System.Drawing.Size(409, 20);
            this.HS.TabIndex = 1;
            this.HS.ValueChanged += new System.EventHandler(this.HS_ValueChanged);
            // 
            // ImageView
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.HS);
            this.Controls.Add(this.VS);
            this.DoubleBuffered = true;
            this.Margin = new System.Windows.Forms.Padding(8);
            this.Name = "ImageView";
            this.Size = new System.Drawing.Size(429, 322);
            this.Paint += new System.Windows.Forms.PaintEventHandler(this.ImageView_Paint);
            this.MouseDown += new System.Windows.Forms.MouseEventHandler(this.ImageView_MouseDown);
            this.MouseMove += new System.Windows.Forms.MouseEventHandler(this.ImageView_MouseMove);
            this.MouseUp += new System.Windows.Forms.MouseEventHandler(this.ImageView_MouseUp);
            this.Resize += new System.EventHandler(this.ImageView_Resize);
            this.ResumeLayout(false);
        }
        #endregion

        Image myImage;
        public Image Image
        {
            get { return myImage; }
            set
            {
                myImage = value;
                SetScroll();
                Invalidate();
            }
        }

        private void ImageView_Paint(object sender, PaintEventArgs e)
        {
            Graphics G = e.Graphics;
            RectangleF myRec;
            // The visible area excludes the scrollbar strips. The clip keeps the scaled image from
            // being painted under them.
            Rectangle TRec = new Rectangle(0, 0, ClientSize.Width - VS.Width, ClientSize.Height - HS.Height);

            if (myImage == null)
            {
                if (myDescription.Length > 0)
                {
                    G.DrawString(myDescription, Font, Brushes.Black, TRec, SFM);
                }
            }
            else
            {
                G.Clip = new Region(TRec);
                myRec = Rec;
                // Value 0 moves the image right by Max/2, which shows its left edge. Value = Max
                // moves it left by Max/2, which shows its right edge.
                myRec.Offset(HS.Enabled ? (HS.Maximum >> 1) - HS.Value : 0, VS.Enabled ? (VS.Maximum >> 1) - VS.Value : 0);
                G.DrawImage(myImage, myRec);
            }
        }

        private void ImageView_Resize(object sender, EventArgs e)
        {
            SetScroll();
            Invalidate();
        }

        private void HS_ValueChanged(object sender, EventArgs e)
        {
            // Value changes made inside SetScroll don't repaint here, because every caller of
            // SetScroll invalidates afterwards.
            if (!Inside) Invalidate();
        }

        bool Inside = false;

        private void SetScroll()
        {
            // With no image, K, Rec and the scrollbars keep their previous state.
            if (myImage == null) return;
            Inside = true;
            int W1, W2;
            W1 = (W2 = ClientSize.Width - VS.Width);
            int H1, H2;
            H1 = (H2 = ClientSize.Height - HS.Height);


            RectangleF myRec;
            if (myZoom == -1)
            {
                // Compares aspect ratios. E.g. a view of 400×300 (1.33) and an image of 200×100
                // (2.0): the image is wider, so width limits the fit, K = 400/200 = 2, and the
                // image is drawn 400×200 at y = 50.
                if (W1 / (float)H1 > myImage.Width / (float)myImage.Height)
                {
                    K = (float)H1 / myImage.Height;
                    myRec = new RectangleF((W1 - myImage.Width * K) / 2, 0, myImage.Width * K, H1);
                }
                else
                {
                    K = (float)W2 / myImage.Width;
                    myRec = new RectangleF(0, (H1 - myImage.Height * K) / 2, W1, myImage.Height * K);
                }
            }
            else
            {
                K = Math.Min(MaxScale, myZoom);
                float W = myImage.Width * K;
                float H = myImage.Height * K;
                // An image that would be smaller than the view in both directions is snapped to
                // fit size, and myZoom is updated. E.g. the 200×100 image at zoom 1 in a 400×300
                // view gets K = min(2, 3) = 2.
                if (W < W1 && H < H1)
                {
                    myZoom = K = Math.Min(W1 / (float)myImage.Width, H1 / (float)myImage.Height);
                    W = myImage.Width * K;
                    H = myImage.Height * K;
                }
                myRec = new RectangleF((W1 - W) / 2, (H1 - H) / 2, W, H);
            }


            int M;
            // M is how many pixels the scaled image overflows the view, and it becomes the bar's
            // range. LargeChange = 1 makes Maximum itself reachable.
            M = Convert.ToInt32(myRec.Width - W1);
            if (M > 0)
            {
                HS.Maximum = M;
                HS.Enabled = true;
            }
            else
            {
                HS.Enabled = false;
            }

            M = Convert.ToInt32(myRec.Height - H1);
            if (M > 0)
            {
                VS.Maximum = M;
                VS.Enabled = true;
            }
            else
            {
                VS.Enabled = false;
            }

            Rec = myRec;
            Inside = false;
        }

        private void VS_ValueChanged(object sender, EventArgs e)
        {
            if (!Inside) Invalidate();
        }

        /// <summary>
        /// The last pointer position seen during a drag. MouseDown records it and each move
        /// advances it.
        /// </summary>
        int MouseX, MouseY;

        private void ImageView_MouseDown(object sender, MouseEventArgs e)
        {
            MouseX = e.X;
            MouseY = e.Y;
        }

        private void ImageView_MouseMove(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Left)
            {
                if (HS.Enabled)
                {
                    // Moving the pointer right lowers Value, so the image follows the pointer. The
                    // result is clamped to the bar's range.
                    HS.Value = Math.Min(Math.Max(HS.Value - e.X + MouseX, 0), HS.Maximum);
                    MouseX = e.X;
                }
                if (VS.Enabled)
                {
                    VS.Value = Math.Min(Math.Max(VS.Value - e.Y + MouseY, 0), VS.Maximum);
                    MouseY = e.Y;
                }
            }
        }

        private void ImageView_MouseUp(object sender, MouseEventArgs e)
        {
            // Applies the final pointer movement when the button is released.
            ImageView_MouseMove(sender, e);
        }
    }
}
