/*
 * Implements a vertical slider that maps a double value between a minimum and a maximum, quantized
 * by a step, onto the Slider button, with the maximum at the top. SetRange fixes the range and
 * stage count; the size handler draws tick lines and computes pixels per stage. Every value change
 * goes through the Value setter, which snaps to a stage, moves the slider, updates its text and
 * raises ValueChanged. Wheel, drag, clicks on the slider or track, a repeat timer and keys all
 * feed JumpValue or Value.
 */
using System;
using System.Windows.Forms;
using System.Drawing;

namespace RadTPro
{
    public partial class VerticalScrollBar : UserControl
    {
        public VerticalScrollBar()
        {
            InitializeComponent();
            // The first repeat comes after 500 ms; RTimer_Tick then shortens the interval to 100
            // ms.
            RTimer.Tick += new System.EventHandler(RTimer_Tick);
            RTimer.Interval = 500;
            Text = "";
            MouseWheel += new MouseEventHandler(VerticalScrollBar_MouseWheel);
        }

        private void VerticalScrollBar_MouseWheel(object sender, MouseEventArgs e)
        {
            // Wheel up gives -1, which raises the value and moves the slider up.
            JumpValue(Math.Sign(-e.Delta));
        }

        private void RTimer_Tick(object sender, EventArgs e)
        {
            RTimer.Interval = 100;
            // Marks that holding the button already moved the slider, so the release does not add
            // another step.
            RTimerActivate = true;
            JumpValue(RTimerDirection);
        }

        private void VerticalScrollBar_SizeChanged(object sender, EventArgs e)
        {
            // Nothing can be laid out until SetRange has produced stages.
            if (myStages == 0) return;
            int IH = Interface.Space;
            // BH is the slider height in pixels.
            float BH = Interface.ScaleFactor * Interface.BlockHeight - IH;
            int w, h;
            Bitmap b;
            Graphics g;
            int j, y;

            w = ClientRectangle.Width - 1;
            h = ClientRectangle.Height - 1;
            b = new Bitmap(w, h);
            g = Graphics.FromImage(b);
            // Ticks are shifted by half the slider height so each line meets the slider's center
            // at that stage.
            g.TranslateTransform(0, BH * 0.5f);
            // Example: a client height of 278, BH 62 and 9 stages give 216 / 9 = 24 pixels per
            // stage.
            myMoveStep = (h + 1 - BH) / myStages;
            IH *= 2;
            w = w - (IH + 1);
            for (j = 0; j <= myStages; j++)
            {
                y = Convert.ToInt32(j * myMoveStep);
                g.DrawLine(SystemPens.Control, IH, y, w, y);
            }
            BackgroundImage = b;
            Slider.Size = new Size(Width, Convert.ToInt32(BH));
            Slider.Top = Convert.ToInt32(myIValue * myMoveStep);
        }

        public string TextFormat { get; set; }

        public void SetRange(double Min, double Max, double Step, double Value)
        {
            // An unchanged range returns at once, and the passed Value is then not applied.
            if ((Min == myMin) && (Max == myMax) && (Step == myStep)) return;
            myMin = Min; myMax = Max; myStep = Step; Delta = Max - Min;
            // With a zero step, 1 is used only for counting stages; myStep stays 0, so this method
            // and the Value setter stop before moving the slider.
            if (Step == 0)
            {
                Step = 1;
                Slider.Visible = false;
            }
            else
                Slider.Visible = true;
            // Example: Min 0, Max 10, Step 2.5 give 4 stages.
            myStages = Convert.ToInt32(Delta / Step);
            if (Value < Min) Value = Min;
            if (Value > Max) Value = Max;
            myValue = Value;
            VerticalScrollBar_SizeChanged(null, null);
            if (myStep == 0) return;
            int s = Convert.ToInt32((myValue - myMin) / myStep);
            if (s < 0) s = 0;
            if (s > myStages) s = myStages;
            if (TextFormat.Length > 0)
                Slider.Text = Text + myValue.ToString(TextFormat);
            else
                Slider.Text = Text;
            // Stage indexes count up from the minimum, while positions count down from the top.
            s = myStages - s;
            myIValue = s;
            Slider.Top = Convert.ToInt32(s * myMoveStep);
        }

        private void Slider_MouseDown(object sender, MouseEventArgs e)
        {
            MouseY = e.Y;
            MouseMoved = false;
        }

        private void Slider_MouseMove(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Left)
            {
                MouseMoved = true;
                // The drag distance, truncated to whole stages, moves the slider; for example, 50
                // pixels down at 24 pixels per stage moves it two stages toward the minimum.
                JumpValue(Convert.ToInt32(Math.Truncate((e.Y - MouseY) / myMoveStep)));
            }
        }

        public delegate void ValueChangedEvent(VerticalScrollBar sender, double Value);
        public event ValueChangedEvent ValueChanged;

        private int MouseY;
        private double myMin;
        private double myMax;
        private double myStep = 1;
        private double myValue = -1;
        private double myMoveStep;
        private int myStages;
        private double Delta = 1;

        public double Value
        {
            get { return myValue; }
            set
            {
                if (myStep == 0) return;
                // Rounds to the nearest stage and clamps it; for example, min 0, step 2.5 and
                // value 6 give stage 2 and value 5. ValueChanged fires only when the snapped value
                // differs.
                int s = Convert.ToInt32((value - myMin) / myStep);
                if (s < 0) s = 0;
                if (s > myStages) s = myStages;
                double S = s * myStep + myMin;
                if (S != myValue)
                {
                    myValue = S;
                    if (TextFormat.Length > 0)
                        Slider.Text = Text + myValue.ToString(TextFormat);
                    else
                        Slider.Text = Text;
                    s = myStages - s;
                    myIValue = s;
                    Slider.Top = Convert.ToInt32(s * myMoveStep);
                    if (ValueChanged != null)
                        ValueChanged(this, S);
                }
            }
        }

        private int myIValue;

        private void JumpValue(int Jump)
        {
            // The current stage is myStages - myIValue, so a positive Jump lowers the value and
            // moves the slider down.
            Value = ((myStages - Jump) - myIValue) * myStep + myMin;
        }

        private bool MouseMoved;

        private void Slider_MouseUp(object sender, MouseEventArgs e)
        {
            if ((e.Button == MouseButtons.Left) && !MouseMoved)
            {
                // A click without a drag steps once toward the side of the slider's center it
                // falls on; clicks within a quarter of the height from the center do nothing.
                int i = e.Y - Slider.ClientRectangle.Height / 2;
                if (Math.Abs(i) > Slider.ClientRectangle.Height / 4)
                    JumpValue(Math.Sign(i));
            }
        }

        System.Windows.Forms.Timer RTimer = new Timer();
        bool RTimerActivate;
        int RTimerDirection = 0;

        private void VerticalScrollBar_MouseUp(object sender, MouseEventArgs e)
        {
            RTimer.Stop();
            // A short press steps once toward the click; after a hold, the timer has already moved
            // the slider.
            if (RTimerActivate == false)
            {
                if (e.Button == MouseButtons.Left)
                    JumpValue(GetDirection(e.Y));
            }
            RTimerActivate = false;
        }

        private void VerticalScrollBar_MouseDown(object sender, MouseEventArgs e)
        {
            RTimer.Interval = 500;
            RTimer.Start();
            RTimerDirection = GetDirection(e.Y);
        }

        private int GetDirection(int Y)
        {
            // Below the slider's lower edge returns 1 (down), above its top -1 (up), and on the
            // slider 0.
            if (Y > Slider.Top + Interface.BlockHeight - Interface.Space)
                return 1;
            else if (Y < Slider.Top)
                return -1;
            else return 0;
        }

        private void Slider_KeyDown(object sender, KeyEventArgs e)
        {
            switch (e.KeyData)
            {
                // Up and minus lower the value by one step, Down and plus raise it, PageUp jumps
                // to the maximum and PageDown to the minimum.
                case Keys.Up:
                case Keys.OemMinus:
                    Value -= myStep;
                    break;
                case Keys.Down:
                case Keys.Oemplus:
                    Value += myStep;
                    break;
                case Keys.PageUp:
                    Value = myMax;
                    break;
                case Keys.PageDown:
                    Value = myMin;
                    break;
                default:
                    break;
            }
        }
    }
}
