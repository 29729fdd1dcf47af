using System;
using System.Windows.Forms;
using System.Drawing;

namespace RadTPro
{
    public class Signal : Label
    {
        //---- enum
        public enum SignalColors
        {
            Green,
            Red,
            Yellow
        };

        bool mySignalOn = false;
        SignalColors mySignalColor = SignalColors.Green;

        private System.ComponentModel.IContainer components = null;

        public Signal()
        {
            InitializeComponent();
        }



        public SignalColors SignalColor
        {
            get
            {
                return mySignalColor;
            }

            set
            {
                mySignalColor = value;
                SetImage();
            }
        }

        public bool SignalOn
        {
            get
            {
                return mySignalOn;
            }

            set
            {
                if (mySignalOn != value)
                {
                    mySignalOn = value;
                    SetImage();
                }
            }
        }

        private void SetImage()
        {
            if (Enabled)
            {
                if (mySignalOn)
                {
                    switch (SignalColor)
                    {
                        case SignalColors.Green:
                            Image = Properties.Resources.LightOnGreen;
                            return;

                        case SignalColors.Red:
                            Image = Properties.Resources.LightOnRed;
                            return;

                        case SignalColors.Yellow:
                            Image = Properties.Resources.LightOnYellow;
                            return;
                    }
                }
                else
                {
                    switch (SignalColor)
                    {
                        case SignalColors.Green:
                            Image = Properties.Resources.LightOnGreenOff;
                            return;

                        case SignalColors.Red:
                            Image = Properties.Resources.LightOnRedOff;
                            return;

                        case SignalColors.Yellow:
                            Image = Properties.Resources.LightOnYellowOff;
                            return;
                    }
                }
                Image = Properties.Resources.LightOffD;
            }
        }


        private void Signal_EnabledChanged(object sender, EventArgs e)
        {
            SetImage();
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
            this.Name = "Signal";
            this.EnabledChanged += new System.EventHandler(this.Signal_EnabledChanged);
            this.ResumeLayout(false);
        }
    }
}
