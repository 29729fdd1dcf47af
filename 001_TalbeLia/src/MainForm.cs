/*
 * A desktop tool for calibrating the machine's axes. After the user picks a machine configuration
 * from the registry, the form connects the SolteZa driver. Each time the driver goes online, the
 * form reads the axis settings and fills the axis list. Choosing an axis sets SAxis and SReg, and
 * every jog, validation and calibration handler acts on that pair; velocities and lengths are kept
 * per axis in arrays indexed by SAxis.Index. Calibration works in two steps: start records a
 * reference location in FCFL, and calibrate rescales the axis step by the ratio of the known
 * distance to the travel the driver reported. Step and direction edits are written back to the
 * axis registry key.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Win32;
using System.Threading;
using System.IO;
using System.Drawing;
using System.Globalization;
using MelneNex.Controls;

namespace TalbeLia
{
    public partial class MainForm : Form
    {
        public MainForm()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Uses Images\Icon.ico from the startup folder if it exists, and also shortens the title
        /// in that case; myIcon keeps whichever icon the form ends up with.
        /// </summary>
        void GetIcon()
        {
            string IconPath;
            IconPath = Application.StartupPath + "\\Images\\Icon.ico";

            if (File.Exists(IconPath))
            {
                Text = "Calibrator";
                Icon = new Icon(IconPath);
            }
            myIcon = Icon;
        }

        private void MainForm_Load(object sender, EventArgs e)
        {
            GetIcon();

            // The machines are the subkeys of Brineto.
            SelectMachine SM = new SelectMachine(Brineto);
            // If the machine dialog is cancelled, the UI thread ends before any registry key or
            // driver event is set up.
            if (SM.ShowDialog() != DialogResult.OK)
            {
                Application.ExitThread();
                return;
            }
            Machine = SelectMachine.Machine;
            Sys = Machine.CreateSubKey("System");

            // Newer configurations keep axes and ports in separate subkeys under System; older
            // ones keep them all directly in System, so all four keys then point at Sys.
            if (Sys.GetSubKeyNames().Contains("Axes", StringComparer.OrdinalIgnoreCase))
            {
                SysA = Sys.CreateSubKey("Axes");
                SysI = Sys.CreateSubKey("InPorts");
                SysO = Sys.CreateSubKey("OutPorts");
                SysAN = Sys.CreateSubKey("Analogs");
            }
            else
            {
                SysA = SysI = SysO = SysAN = Sys;
            }

            VelocityT.Text = "";
            LengthT.Text = "";

            // The designer starts the form at opacity 0, so it stays invisible until a machine has
            // been chosen.
            Opacity = 100;

            // These handlers are attached before the connection is chosen, because setting
            // Connection.SelectedIndex below opens the driver and may raise OnlineChanged.
            SolteZa.AxisStoped += SolteZa_AxisStoped;
            SolteZa.LocationChanged += SolteZa_LocationChanged;
            SolteZa.OnlineChanged += new JalreRio.Driver.OnlineChangedEvent(SolteZa_OnlineChanged);

            // Setting the index fires Connection_SelectedIndexChanged, which opens the connection.
            ACode.Text = GetStr(Brineto, "ACode", ""); 
            Connection.SelectedIndex = 1; // LAN
        }

        private void SolteZa_AxisStoped(JalreRio.Axis Axis, bool Manual)
        {
            ProgressBar.Visible = false;
            ProgressBar.Value = 0;
        } 

        /// <summary>
        /// The progress is the share of the incremental jog length covered since the press. For
        /// example, a start at 10, a current location of 35 and a length of 100 give 25. The value
        /// is capped at 100.
        /// </summary>
        private void SolteZa_LocationChanged(double[] Location)
        {
            if (SAxis == null)
                return;
            ProgressBar.Value = Math.Min(100, Convert.ToInt32(Math.Abs(100.0 * (SAxis.Location - myLocation) / myJogLength[SAxis.Index])));
            SetFCL();
        }

        /// <summary>
        /// On going online, the pulse divider and activation code are sent to the driver before the
        /// serial and the registered axis count are shown. In both states SetAxis rebuilds the axis
        /// list.
        /// </summary>
        private void SolteZa_OnlineChanged(bool Value)
        {
            if (Value)
            {
                SolteZa.Divider = GetInt(Sys,"PulseDivider",1);
                SolteZa.Register(ACode.Text);
                this.Text    = Machine.GetValue("Text", "") + " - ( Online )";
                SerialValue.Text  = SolteZa.Serial.ToString();
                ActiveAxesValue.Text = SolteZa.Register().ToString();
            }
            else
            {
                this.Text = Machine.GetValue("Text", "") + " - ( Offline )";
                SerialValue.Text = "0";
                ActiveAxesValue.Text = "0";
            }
            SetAxis();
        }

        private void OK_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void SetEnabled(bool Value)
        {
            SelectedAxisG.Enabled = Value;
            JogGroup.Enabled = Value;
            CalibrationGroup.Enabled = Value;
        }

        /// <summary>
        /// Rebuilds the axis list from the registry whenever the online state or registration
        /// changes. It disables all controls while the controller is not enabled.
        /// </summary>
        private void SetAxis()
        {
            if ((SolteZa.Status.Control & JalreRio.Driver.ControlStatus.Enabled) == 0)
            {
                SetEnabled(false);
                return;
            }

            AxisCount = 0;

            int N;
            RegistryKey Reg;
            // Counts Axis1 to Axis6 only while they are consecutively enabled: a disabled Axis2
            // stops the count at 1 even if Axis3 is enabled.
            for (N = 0; N < 6;N++)
            {
                Reg = SysA.CreateSubKey("Axis" + (N + 1).ToString());
                if ((GetBool(Reg, "Enabled", false)) & (GetInt(Reg, "SameAs", 0) > 0) || (GetBool(Reg, "Enabled", false)))
                    AxisCount++;
                else
                    break;
            }

            // Work is possible if PWM is on, or if at least one axis is configured and the driver
            // reports at least that many registered axes.
            bool IsPossible = (SolteZa.Status.Control & JalreRio.Driver.ControlStatus.PWMOn) != 0 || (AxisCount > 0 & SolteZa.Register() >= AxisCount);
            bool IsOnLine = ((SolteZa.Status.Control & JalreRio.Driver.ControlStatus.Enabled) > 0);

            SetEnabled(IsOnLine & IsPossible);

            AxisC.Items.Clear();

            if (!IsPossible)
            {
                MessageBox.Show("Active Axis is not enough.", "Calibrating");
                return;
            }

            int I;
            JalreRio.Axis Axis;
            int piSameAs;

            for (I = 0; I < AxisCount; I++)
            {
                Reg = SysA.CreateSubKey("Axis" + (I + 1).ToString());
                piSameAs = GetInt(Reg, "SameAs", 0);
                // SameAs links this axis to another one: the magnitude is the other axis's 1-based
                // number and the sign is passed on. For example, SameAs -1 on Axis3 calls
                // Couple(0, 2, -1). Coupled axes are not listed in the combo.
                if (piSameAs != 0)
                {
                    SolteZa.Couple(Math.Abs(piSameAs) - 1, I, Math.Sign(piSameAs));
                }
                else
                {
                    Axis = SolteZa.Axes[I];

                    // Missing registry values fall back to the axis's current Step and
                    // Acceleration, so an unset key keeps the driver's value.
                    Axis.Direction = GetDirection(Reg, "Direction", JalreRio.Driver.Directions.Positive);

                    Axis.Name = GetStr(Reg, "Name", I.ToString()).Trim().ToUpper();
                    Axis.Enabled = true;
                    Axis.Step = GetDbl(Reg, "Step", Axis.Step);
                    Axis.Acceleration = GetFloat(Reg, "Acceleration", Axis.Acceleration);
                    Axis.Unit = GetStr(Reg, "Unit", "");

                    AxisC.Items.Add(" " + Axis.Name);
                }
            }

            if (AxisC.Items.Count == 0)
            {
                MessageBox.Show("Active Axis Not Found.", "Calibrating");
                return;
            }

            // Selecting the first entry raises AxisC_SelectedIndexChanged, which sets SAxis and
            // SReg.
            AxisC.SelectedIndex = 0;
        }

        private void AxisC_SelectedIndexChanged(object sender, EventArgs e)
        {
            // The combo lists the axes that are not coupled, in order.
            SAxis = SolteZa.Axes.Where(A => !A.Coupled).ElementAt(AxisC.SelectedIndex);
            // SReg is the registry key that later step and direction edits are saved to.
            SReg = SysA.CreateSubKey("Axis" + (SAxis.Index + 1).ToString());

            CJogN.Text = SAxis.Name + " -";
            CJogP.Text = SAxis.Name + " +";

            StepL.Text = "Step (" + SAxis.Unit + "/pulse)";
            VelocityL.Text = "Velocity (" + SAxis.Unit + "/s)";
            LengthL.Text = "Length (" + SAxis.Unit + ")";

            VelocityT.Text = myJogVelocity[SAxis.Index].ToString();
            LengthT.Text = myJogLength[SAxis.Index].ToString();

            StepT.Items.Clear();
            StepT.Text = SAxis.Step.ToString("0.0##############", Culture.NumberFormat);

            DirectionC.Text = SAxis.Direction.ToString();

            SetFCL();

            // Called after the axis fields are refreshed from SAxis.
            SolteZa.UpdateAxesCoeficient();
        }

        /// <summary>
        /// Shows the location relative to FCFL, which is the point recorded by the calibration
        /// start button (0 until then).
        /// </summary>
        private void SetFCL()
        {
            FCL.Text = "Location  " + (SAxis.Location - FCFL).ToString("0.000000", Culture) + " " + SAxis.Unit;
        }

        private void MainForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            SolteZa.Close();
        }

        /// <summary>
        /// Text that cannot be parsed gives 0, which the clamp then raises to the minimum velocity.
        /// </summary>
        private void VelocityT_Validating(object sender, System.ComponentModel.CancelEventArgs e)
        {
            if (SAxis == null)
                return;

            ComboBox T = (ComboBox)sender;
            string S = T.Text.Replace(",", ".");
            float V;
            float.TryParse(S, System.Globalization.NumberStyles.Float, Culture.NumberFormat, out V);
            V = GetLimitedVelocity(V);
            T.Text = V.ToString(Culture.NumberFormat);
            myJogVelocity[SAxis.Index] = V;
        }

        /// <summary>
        /// Clamps the velocity between ten times the axis step and the axis maximum. For example, a
        /// step of 0.001 gives a floor of 0.01. If the floor is above the maximum, the maximum
        /// wins.
        /// </summary>
        float GetLimitedVelocity(float V)
        {
            return (float)Math.Min(Math.Max(SAxis.Step * 10.0, V), SAxis.MaxVelocity);
        }

        private void LengthT_Validating(object sender, System.ComponentModel.CancelEventArgs e)
        {
            if (SAxis == null)
                return;

            ComboBox T = (ComboBox)sender;
            double V;
            string S = T.Text.Replace(",", ".");

            double.TryParse(S, System.Globalization.NumberStyles.Float, Culture.NumberFormat, out V);
            // Lengths below 0.001, including unparsable text, become 0.001. This keeps the
            // progress calculation from dividing by zero.
            V = Math.Max(0.001, V);
            T.Text = V.ToString(Culture.NumberFormat);
            myJogLength[SAxis.Index] = V; 
        }

        private void StepT_Validating(object sender, System.ComponentModel.CancelEventArgs e)
        {
            ComboBox T = (ComboBox)sender;
            string S = T.Text.Replace(",", ".");
            double V;
            double.TryParse(S, System.Globalization.NumberStyles.Float, Culture.NumberFormat, out V);
            // The step has a floor of 1e-9 so it is never zero or negative. It is stored in SAxis
            // and in the registry only once an axis is selected.
            V = Math.Max(0.000000001, V);
            T.Text = V.ToString("0.0##############", Culture.NumberFormat);
            if (SAxis != null)
            {
                SAxis.Step = V;
                SReg.SetValue("Step", T.Text);
            }
        }

        private void DirectionC_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (SAxis == null)
                return;
            // Saves the shown text, "Positive" or "Negative", which GetDirection reads back when
            // axes are loaded.
            SReg.SetValue("Direction", DirectionC.Text);
            SAxis.Direction = (DirectionC.SelectedIndex == 0) ? JalreRio.Driver.Directions.Positive : JalreRio.Driver.Directions.Negative;
        }

        private void Exit_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void StepT_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Enter (13) applies the value at once, and Escape (27) restores the axis's current
            // step.
            if (e.KeyChar == 13)
                StepT_Validating(StepT, null);
            else if (e.KeyChar == 27)
            {
                StepT.Text = SAxis.Step.ToString("0.0##############", Culture.NumberFormat);
                StepT.SelectionStart = 100;
            }
        }

        private void CJogP_MouseDown(object sender, MouseEventArgs e)
        {
            // While any jog is running, a press on either jog button only stops the selected axis
            // and does not start a new move.
            if (SolteZa.Status.Jog != JalreRio.Driver.AxisFlag.None)
            {
                SolteZa.Stop(SAxis.Index);
                ProgressBar.Visible = false;
                return;
            }

            if (JogMode)
            {
                // In incremental mode the start location is stored so LocationChanged can show
                // progress over the configured length.
                myLocation = SAxis.Location;
                ProgressBar.Value = 0;
                ProgressBar.Style = ProgressBarStyle.Blocks;
                ProgressBar.Visible = true;
                SolteZa.Jog(SAxis.Index, myJogLength[SAxis.Index], myJogVelocity[SAxis.Index]);
            }
            else
            {
                // In continuous mode the distance is made very large, so the axis keeps moving
                // until CJog_MouseUp stops it.
                SolteZa.Jog(SAxis.Index, 1000000000, myJogVelocity[SAxis.Index]);
                ProgressBar.Visible = true;
                ProgressBar.Style = ProgressBarStyle.Marquee;
            }
        }

        private void CJogN_MouseDown(object sender, MouseEventArgs e)
        {
            if (SolteZa.Status.Jog != JalreRio.Driver.AxisFlag.None)
            {
                SolteZa.Stop(SAxis.Index);
                ProgressBar.Visible = false;
                return;
            }
            
            if (JogMode)
            {
                myLocation = SAxis.Location;
                ProgressBar.Value = 0;
                ProgressBar.Style = ProgressBarStyle.Blocks;
                ProgressBar.Visible = true;
                SolteZa.Jog(SAxis.Index, -myJogLength[SAxis.Index], myJogVelocity[SAxis.Index]);
            }
            else
            {
                SolteZa.Jog(SAxis.Index, -1000000000, myJogVelocity[SAxis.Index]);
                ProgressBar.Visible = true;
                ProgressBar.Style = ProgressBarStyle.Marquee;
            }
        }

        /// <summary>
        /// Only continuous jogs stop on release; an incremental jog runs its full length.
        /// </summary>
        private void CJog_MouseUp(object sender, MouseEventArgs e)
        {
            if (!JogMode)
                SolteZa.Stop(SAxis.Index);
        }

        /// <summary>
        /// Waits until a machine is loaded, then disables itself, so the output mask is sent only
        /// once.
        /// </summary>
        private void BrakeTimer_Tick(object sender, EventArgs e)
        {
            if (Machine == null)
                return;

            BrakeTimer.Enabled = false;

            JalreRio.Driver.IOPin P = 0;
            int N;
            RegistryKey Reg;
            string S;
            
            // Builds a mask from OutPort01 to OutPort32, with bit N-1 set for each enabled port
            // linked to readypin or brakepin. For example, ports 1 and 3 give 1 | 4 = 5.
            for (N = 1; N <= 32; N++)
            {
                Reg = SysO.OpenSubKey("OutPort" + N.ToString("00"));
                if (Reg != null && GetBool(Reg, "Enabled", false))
                {
                    S = GetStr(Reg, "Link", "").ToLower(Culture);
                    if (S == "readypin" | S == "brakepin")
                        P |= (JalreRio.Driver.IOPin)(1 << (N-1));
                }
            }

            SolteZa.SetOutPort(0, P);
        }

        private void VelocityT_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == 13)
                VelocityT_Validating(VelocityT, null);
        }

        private void IncreaseF_Click(object sender, EventArgs e)
        {
            // Each click multiplies the velocity by 1.5 (10 becomes 15), and the decrease button
            // halves it (10 becomes 5). Both results are then clamped by GetLimitedVelocity.
            float f = GetLimitedVelocity(myJogVelocity[SAxis.Index] * 1.5f);
            myJogVelocity[SAxis.Index] = f;
            VelocityT.Text = f.ToString("0.0##", Culture);
        }

        private void DecreaseF_Click(object sender, EventArgs e)
        {
            float f = GetLimitedVelocity(myJogVelocity[SAxis.Index] * 0.5f);
            myJogVelocity[SAxis.Index] = f;
            VelocityT.Text = f.ToString("0.0##", Culture);
        }

        /// <summary>
        /// Marks the start of the measured travel, and the location display then counts from this
        /// point.
        /// </summary>
        private void FCStart_Click(object sender, EventArgs e)
        {
            FCFL = SAxis.Location;
            SetFCL();
            CalibrationGroup.Text = "Calibration started";
        }

        /// <summary>
        /// Rescales the step so that the reported travel matches the true distance. For example, a
        /// step of 0.01 with locations 0 and 100 entered and 98 reported since start gives 0.01 ×
        /// 100 / 98 ≈ 0.0102.
        /// </summary>
        private void FCalibrate_Click(object sender, EventArgs e)
        {
            CalibrationGroup.Text = "Calibration";
            FCalibrate.Enabled = false;
            string S1 = FCLocation1.Text.Replace(",", ".").Trim();
            double dblFCL1 = 0;
            double.TryParse(S1, System.Globalization.NumberStyles.Float, Culture.NumberFormat, out dblFCL1);

            string S2 = FCLocation2.Text.Replace(",", ".").Trim();
            double dblFCL2 = 0;
            double.TryParse(S2, System.Globalization.NumberStyles.Float, Culture.NumberFormat, out dblFCL2);

            FCLocation1.Text = dblFCL1.ToString(Culture.NumberFormat);
            FCLocation2.Text = dblFCL2.ToString(Culture.NumberFormat);

            dblFCL2 = Math.Abs(dblFCL2 - dblFCL1);

            // Stops when the known distance or the measured travel is smaller than one step, which
            // also keeps the division below from using a near-zero travel.
            if (SAxis == null || dblFCL2 < SAxis.Step)
                return;

            if (Math.Abs(FCFL - SAxis.Location) < SAxis.Step)
                return;

            if (SAxis != null)
            { 
                // The old step is left as the only item in the step list, so it can be picked
                // again to undo.
                StepT.Items.Clear();
                StepT.Items.Add(SAxis.Step.ToString("0.0##############", Culture.NumberFormat));

                SAxis.Step *= dblFCL2 / Math.Abs(FCFL - SAxis.Location);
                StepT.Text = SAxis.Step.ToString("0.0##############", Culture.NumberFormat);
                SReg.SetValue("Step", StepT.Text);
            }
            FCalibrate.Enabled = false;
        }

        /// <summary>
        /// Calibrate is enabled while either location box holds text.
        /// </summary>
        private void FCLocation2_TextChanged(object sender, EventArgs e)
        {
            FCalibrate.Enabled = (FCLocation1.Text.Trim().Length > 0 | FCLocation2.Text.Trim().Length > 0);
        }

        private void FCLocation1_TextChanged(object sender, EventArgs e)
        {
            FCalibrate.Enabled = (FCLocation1.Text.Trim().Length > 0 | FCLocation2.Text.Trim().Length > 0);
        }

        private void FCLocation1_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == 27)
                FCLocation1.Text = "";
        }

        private void FCLocation2_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == 27)
                FCLocation2.Text = "";
        }

        /// <summary>
        /// Stops the axis before the mode changes, so a running jog does not outlive the mode it
        /// was started in.
        /// </summary>
        private void Mode_Click(object sender, EventArgs e)
        {
            SolteZa.Stop(SAxis.Index);
            ProgressBar.Visible = false;

            JogMode = !JogMode;

            Mode.Text = (JogMode) ? "_  _  _  _  _" : "__________";
            LengthL.Enabled = (JogMode);
            LengthT.Enabled = (JogMode);
            JogGroup.Text = (JogMode) ? "Incremental Jog" : "Continues Jog";
        }

        private void Connection_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Closes any previous connection and waits briefly before reopening. Index 1 is the
            // LAN entry, and any other index uses the USB device name.
            SolteZa.Close();
            Thread.Sleep(100);

            if (Connection.SelectedIndex == 1)
                SolteZa.Open("192.168.11.100", "Brineto Remote-Pro,Brineto Remote+", 6, 1, this, false);
            else
                SolteZa.Open("Brineto PC-Pro", "Brineto Remote-Pro,Brineto Remote+", 6, 1 ,this, false);
        }

        private void ACode_Enter(object sender, EventArgs e)
        {
            ACode.SelectAll();
        }

        private void ACode_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Allows only digits, punctuation, copy (3), backspace (8), paste (22) and Enter (13);
            // Escape (27) reloads the saved code.
            if (e.KeyChar != 3 && e.KeyChar != 8 && e.KeyChar != 22 &&
                e.KeyChar !=13 && !char.IsDigit(e.KeyChar) && !char.IsPunctuation(e.KeyChar))
                e.Handled = true;

            if (e.KeyChar == 13)
                ACode_Validating(null, null);
            else if (e.KeyChar == 27)
            {
                ACode.Text = (string)Brineto.GetValue("ACode", "");
            }
        }

        private void ACode_Validating(object sender, System.ComponentModel.CancelEventArgs e)
        {
            string Activation = ACode.Text.Trim();

            // Inserts missing dashes at positions 4, 9 and 14 while the text is shorter than 19.
            // For example, 16 digits become four groups of four joined by dashes.
            if (Activation.Length < 19 && Activation.Length > 4 && Activation.Substring(4, 1) != "-")
                Activation = Activation.Insert(4, "-");
            if (Activation.Length < 19 && Activation.Length > 9 && Activation.Substring(9, 1) != "-")
                Activation = Activation.Insert(9, "-");
            if (Activation.Length < 19 && Activation.Length > 14 && Activation.Substring(14, 1) != "-")
                Activation = Activation.Insert(14, "-");

            ACode.Text = Activation;
            // The code is saved, then registered, and after a short wait the online refresh runs
            // again so that the serial and axis count update.
            Brineto.SetValue("ACode", Activation);
            SolteZa.Register(ACode.Text.Trim());
            Thread.Sleep(100);
            if ((SolteZa.Status.Control & JalreRio.Driver.ControlStatus.Enabled) > 0)
                SolteZa_OnlineChanged(true);
        }
    }
}
