/*
 * Shows a column of lamp images inside a group box, one lamp per bit of Value, each beside a text
 * label. AddSignals builds a picture box for the lamps and one label per text. Paint picks each
 * lamp's on or off image by testing its bit. Left-clicking a lamp while holding Shift, Ctrl and
 * Alt raises SignalClicked with its row index.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using MelneNex.Properties;

namespace MelneNex.Controls
{
    public class SignalArray : GroupBox
    {
        /// <summary>
        /// Margin in pixels from the left and bottom edges.
        /// </summary>
        private const int D = 8;

        #region SignalClickedEvent

        public delegate void SignalClickedEvent(int Index);
        public event SignalClickedEvent SignalClicked;

        #endregion SignalClickedEvent

        /// <summary>
        /// Row width and height in pixels; UseSmallImage switches them between 26×30 and 18×23.
        /// </summary>
        private int W = 26, H = 30;
        private uint myValue;
        private int myCount;
        private int DH;
        private PictureBox PB;
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// Off images sit at the SignalColors value and on images at that value plus 3.
        /// </summary>
        private readonly Image[] myImages = new Image[6];
        private bool myUseSmallImage = true;

        public SignalArray() : base()
        {
            InitializeComponent();
            SignalColor = SignalColors.Green;
            // The field starts true, so assigning false here counts as a change and loads the
            // large images.
            UseSmallImage = false;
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
            Name = "SignalArray";
            Size = new Size(186, 315);
            ResumeLayout(false);
        }

        public bool UseSmallImage
        {
            get { return myUseSmallImage; }
            set
            {
                if (myUseSmallImage != value)
                {
                    myUseSmallImage = value;
                    if (value)
                    {
                        W = 18; H = 23;
                        myImages[(int)SignalColors.Red] = Resources.LightOnRedOffSmall;
                        myImages[(int)SignalColors.Green] = Resources.LightOnGreenOffSmall;
                        myImages[(int)SignalColors.Yellow] = Resources.LightOnYellowOffSmall;
                        myImages[(int)SignalColors.Red + 0x03] = Resources.LightOnRedSmall;
                        myImages[(int)SignalColors.Green + 0x03] = Resources.LightOnGreenSmall;
                        myImages[(int)SignalColors.Yellow + 0x03] = Resources.LightOnYellowSmall;
                    }
                    else
                    {
                        W = 26; H = 30;                      
                        myImages[(int)SignalColors.Red] = Resources.LightOnRedOff;
                        myImages[(int)SignalColors.Green] = Resources.LightOnGreenOff;
                        myImages[(int)SignalColors.Yellow] = Resources.LightOnYellowOff;
                        myImages[(int)SignalColors.Red + 0x03] = Resources.LightOnRed;
                        myImages[(int)SignalColors.Green + 0x03] = Resources.LightOnGreen;
                        myImages[(int)SignalColors.Yellow + 0x03] = Resources.LightOnYellow;
                    }
                }
                // Vertical offset that centres the image in its row, (H − image height)/2; it is
                // recomputed on every set, even one that changes nothing.
                DH = Convert.ToInt32((H - myImages[0].Height) * 0.5f);
            }
        }

        public void AddSignals(string[] Texts)
        {
            Controls.Clear();
            PB = new PictureBox();
            // The lamp strip sits D pixels from the left and bottom edges and is Texts.Length rows
            // tall.
            PB.SetBounds(D, this.ClientSize.Height - Texts.Length * H - D, W, Texts.Length * H);
            Controls.Add(PB);
            PB.Paint += P_Paint;
            PB.MouseClick += PB_MouseClick;
            myCount = Texts.Length;
            for (int N = 0; N < Texts.Length; N++)
            {
                Label T = new Label();
                T.AutoSize = false;
                T.AutoEllipsis = true;
                T.TextAlign = ContentAlignment.MiddleLeft;
                T.SetBounds(PB.Right, this.ClientSize.Height - H * (N + 1) - D, this.ClientSize.Width - 4 - PB.Right, H);
                // Labels are placed upward from the bottom with the texts taken in reverse, so the
                // top label holds Texts[0] beside the top lamp, which paints bit 0. Each Texts[i]
                // lines up with bit i.
                T.Text = Texts[Texts.Length - N - 1];
                Controls.Add(T);
            }
        }

        private void PB_MouseClick(object sender, MouseEventArgs e)
        {
            // All three modifier keys must be held together.
            if ((Control.ModifierKeys & (Keys.Shift | Keys.Control | Keys.Alt)) != (Keys.Shift | Keys.Control | Keys.Alt)) return;
            if (e.Button != MouseButtons.Left) return;
            if (SignalClicked == null) return;
            PictureBox P = (PictureBox)sender;
            for (int N = 0; N < myCount; N++)
            {
                int Y_ = N * H;
                // Row N spans N·H to N·H + H from the top; a pixel exactly on a row border matches
                // no row.
                if (e.Y > Y_ && e.Y < Y_ + H)
                    SignalClicked(N);
            }
        }

        private void P_Paint(object sender, PaintEventArgs e)
        {
            for (int N = 0; N < myCount; N++)
                e.Graphics.DrawImage(myImages[(((1 << N) & myValue) != 0) ? (int)SignalColor + 0x03 : (int)SignalColor], 0, DH + N * H);
        }

        public uint Value
        {
            get { return myValue; }
            set
            {
                // Repaints the lamps only when the value changes.
                if (value != myValue)
                {
                    myValue = value;
                    PB.Invalidate();
                }
            }
        }

        public enum SignalColors
        {
            Red = 0,
            Green = 1,
            Yellow = 2
        }

        public SignalColors SignalColor { get; set; }
    }
}
