/*
 * Picks one enabled machine from the subkeys of a registry key and publishes it through static
 * fields. The constructor reads each subkey's Enabled value. With no enabled machine it reports
 * this and opens MachinesForm. With one it takes that machine without showing a list. With several
 * it builds one button per machine, tagged with that machine's key. A button click, or the
 * single-machine path, fills Machine, MachineName and MachineText and ends the dialog with OK. The
 * form stays invisible at Opacity 0 unless the button list was built, and in that case Load closes
 * it.
 */
using Microsoft.Win32;
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace MelneNex.Controls
{
    public partial class SelectMachine : Form
    {
        /// <summary>
        /// Static result fields that outlive the form; this class writes them only when a machine
        /// is chosen.
        /// </summary>
        public static RegistryKey Machine = null;
        public static string MachineName = null, MachineText = null;

        private Dictionary<string, RegistryKey> Machines = new Dictionary<string, RegistryKey>();
        private RegistryKey BaseRegister = null;
        private bool SingleMachine = false;

        public SelectMachine(RegistryKey BaseRegister)
        {
            this.BaseRegister = BaseRegister;
            InitializeComponent();
            string[] Keys = BaseRegister.GetSubKeyNames();
            if (Keys.Length > 0)
            {
                RegistryKey rkKey2 = null;
                int ActiveMachines = 0;

                for (int iItem = 0; iItem < Keys.Length; iItem++)
                {
                    // Each subkey is opened to read Enabled; the last enabled key is kept for the
                    // single-machine case.
                    RegistryKey rkKey = BaseRegister.CreateSubKey(Keys[iItem]);
                    if (GetBool(rkKey, "Enabled", false))
                    {
                        rkKey2 = rkKey;
                        ActiveMachines++;
                    }
                }

                if (ActiveMachines == 0)
                    MachineNotFound();
                else if (ActiveMachines == 1)
                {
                    Machine = rkKey2;
                    SingleMachine = true;
                    // The key name is a full path, so the part after the last backslash is the
                    // subkey name, and the Text value falls back to it.
                    int iIndex = Machine.Name.LastIndexOf("\\");
                    MachineName = Machine.Name.Substring(iIndex + 1);
                    MachineText = Machine.GetValue("Text", MachineName).ToString();
                }
                else
                {
                    // Buttons are 56 pixels high and 448 wide with 8 pixels of spacing, so button
                    // i sits at y = 8 + 64 × i.
                    int MachineHeight = 56;
                    int FormWidth = MachineHeight * 8;
                    int Spacer = MachineHeight / 7;
                    ActiveMachines = 0;
                    for (int iItem = 0; iItem < Keys.Length; iItem++)
                    {
                        rkKey2 = BaseRegister.CreateSubKey(Keys[iItem]);
                        if (GetBool(rkKey2, "Enabled", false))
                        {
                            Button head = new Button();
                            head.Text = GetStr(rkKey2, "Text", Keys[iItem]);
                            // A repeated caption gets the key names appended to both buttons;
                            // subkeys A and B both with Text "Press" become "Press (A)" and "Press
                            // (B)".
                            for (int iButton = 0; iButton < Controls.Count; iButton++)
                            {
                                Button Compare = (Button)Controls[iButton];
                                if (Compare.Text == head.Text)
                                {
                                    string AddText = ((RegistryKey)Compare.Tag).ToString();
                                    Compare.Text += " (" + AddText.Substring(AddText.LastIndexOf("\\") + 1) + ")";
                                    head.Text += " (" + Keys[iItem] + ")";
                                }
                            }
                            head.Location = new System.Drawing.Point(Spacer, Spacer + (ActiveMachines * (MachineHeight + Spacer)));
                            head.Size = new System.Drawing.Size(FormWidth, (int)MachineHeight);
                            ActiveMachines++;
                            head.Tag = rkKey2;
                            head.Click += new System.EventHandler(nB_Click);

                            this.Controls.Add(head);
                        }
                    }
                    // OffSet is the border and title size, so the client area fits the buttons;
                    // three machines need 3 × 64 + 8 = 200 client pixels, capped at the primary
                    // screen's working height, with AutoScroll covering any overflow.
                    System.Drawing.Point OffSet = new System.Drawing.Point(Width - ClientRectangle.Width, Height - ClientRectangle.Height);
                    Size = new System.Drawing.Size(FormWidth + 2 * Spacer + OffSet.X,
                        Math.Min(ActiveMachines * (MachineHeight + Spacer) + Spacer + OffSet.Y ,
                        System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height));
                    // This is the only branch that makes the form visible.
                    Opacity = 100;
                }
            }
            else
                MachineNotFound();
        }

        private void nB_Click(object sender, EventArgs e)
        {
            Machine = (RegistryKey)((Button)sender).Tag;
            int iIndex = Machine.Name.LastIndexOf("\\");
            MachineName = Machine.Name.Substring(iIndex + 1);
            MachineText = Machine.GetValue("Text", MachineName).ToString();
            // Setting DialogResult closes the modal form with OK.
            DialogResult = System.Windows.Forms.DialogResult.OK;
        }


        private void MachineNotFound()
        {
            System.Windows.Forms.MessageBox.Show(
                Translate("Active Machine Not Found."),
                Application.ProductName,
                MessageBoxButtons.OK,
                MessageBoxIcon.Hand);
            // The application restarts only if the machine list closes with OK.
            Form MachineList = new MachinesForm(BaseRegister);
            if (MachineList.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                Application.Restart();
        }

        private void SelectMachineForm_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == 27)
                Close();
        }

        public bool GetBool(RegistryKey Registry, string Key, bool Default)
        {
            // The value counts as true if its text contains "true" or "1", so a DWORD 1 gives true
            // and 0 gives false.
            object temp = Registry.GetValue(Key, Default);
            if (temp == null)
                return Default;
            string val = temp.ToString().ToLower();
            if (val.Contains("true") || val.Contains("1"))
                return true;
            else
                return false;
        }

        public string GetStr(RegistryKey Registry, string Key, string Default)
        {
            // The cast expects a string value; the default is returned when the value name is
            // absent.
            return (string)Registry.GetValue(Key, Default);
        }

        private void SelectMachine_Load(object sender, EventArgs e)
        {
            // The only enabled machine is chosen without showing the list.
            if (SingleMachine)
                DialogResult = System.Windows.Forms.DialogResult.OK;
            // Opacity is still 0 here when no machine or only one was enabled, so the hidden form
            // closes.
            if (Opacity == 0)
                Close();
            Text = Translate(Text);
        }

        private void SelectMachine_KeyUp(object sender, KeyEventArgs e)
        {
            // Ctrl+Shift+Alt opens the machine editor and restarts the application whatever the
            // editor returns.
            if (e.Shift && e.Alt && e.Control)
            {
                new MachinesForm(BaseRegister).ShowDialog();
                Application.Restart();
            }
            else if (e.KeyCode == Keys.Escape)
                Close();
        }

        /// <summary>
        /// Returns its text unchanged.
        /// </summary>
        private string Translate(string Text)
        {
            return Text;
        }
    }
}
