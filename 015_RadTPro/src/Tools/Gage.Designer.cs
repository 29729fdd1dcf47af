using System;
using System.Windows.Forms;
using System.Drawing;

namespace RadTPro.Tools
{
    public class Gage : UserControl
    {
        Brush myNormalBrush = Brushes.Black;

        private System.ComponentModel.IContainer components = null;

        public Gage()
        {
            InitializeComponent();
            SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
            myNormalBrush = new Pen(ForeColor).Brush;
        }

        double myValue = 0.0;
        public double Value
        {
            get
            {
                return myValue;
            }

            set
            {
                myValue = value;
                int newHeight = Convert.ToInt32((value * Height));
                if (myHeight != newHeight)
                {
                    myHeight = newHeight;
                    this.Refresh();
                }
            }
        }

        int myHeight = 0;
        Rectangle R;

        private void Gage_SizeChanged(object sender, EventArgs e)
        {
            R = Bounds;
        }

        private void Gage_Paint(object sender, PaintEventArgs e)
        {
            e.Graphics.FillRectangle(myNormalBrush, 0, Height - myHeight, Width, myHeight);
        }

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
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Name = "Gage";
            this.Size = new System.Drawing.Size(75, 194);
            this.SizeChanged += new System.EventHandler(this.Gage_SizeChanged);
            this.Paint += new System.Windows.Forms.PaintEventHandler(this.Gage_Paint);
            this.ResumeLayout(false);
        }
    }
}
