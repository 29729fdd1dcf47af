/*
 * Shows a dialog in which a ParameterEditor edits the element key held in Interface.ElementReg
 * against Interface.MachineReg. Closing reports OK only if the editor marked a change, otherwise
 * Cancel.
 */
using System;
using System.Windows.Forms;
using Microsoft.Win32;
using MelneNex;

namespace RadTPro
{
    public partial class EPropertyForm : Form
    {
        public EPropertyForm()
        {
            InitializeComponent();
        }

        private void EPropertyForm_Load(object sender, EventArgs e)
        {
            PEditor.Machine = Interface.MachineReg;
            PEditor.PropertyReg = Interface.ElementReg;

            // LastIndexOf returns -1 when the key name has no backslash, so Substring(0) then
            // keeps the whole name for the title.
            int LastIndex = Interface.ElementReg.Name.LastIndexOf("\\");
            this.Text = " Properties - " + Interface.ElementReg.Name.Substring(LastIndex + 1);
        }

        private void OK_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void EPropertyForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Runs on every close path, including the OK button, so a dialog with no edits returns
            // Cancel.
            DialogResult = PEditor.Changed ? DialogResult.OK : DialogResult.Cancel;
        }
    }
}
