using System.Windows.Forms;

namespace MelneNex.Controls
{
    /// <summary>
    /// Waits for one key press and returns it, with its Shift, Ctrl and Alt modifiers, through
    /// the static SelectedKey. Escape cancels.
    /// </summary>
    public class SelectKey : Form
    {
        public static Keys SelectedKey = Keys.None;
        private Label Prompt;

        public SelectKey()
        {
            InitializeComponent();
        }

        private void SelectKey_KeyDown(object sender, KeyEventArgs e)
        {
            e.Handled = true;
            if (e.KeyCode == Keys.Escape)
                DialogResult = DialogResult.Cancel;
            // A modifier alone only waits for the key it goes with.
            else if (e.KeyCode != Keys.ShiftKey && e.KeyCode != Keys.ControlKey && e.KeyCode != Keys.Menu)
            {
                SelectedKey = e.KeyData;
                DialogResult = DialogResult.OK;
            }
        }

        private void InitializeComponent()
        {
            Prompt = new Label();
            SuspendLayout();
            Prompt.Dock = DockStyle.Fill;
            Prompt.Name = "Prompt";
            Prompt.Text = "Press a key";
            Prompt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            AutoScaleMode = AutoScaleMode.None;
            ClientSize = new System.Drawing.Size(240, 80);
            Controls.Add(Prompt);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            KeyPreview = true;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "SelectKey";
            ShowIcon = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            Text = "Select Key";
            KeyDown += new KeyEventHandler(SelectKey_KeyDown);
            ResumeLayout(false);
        }
    }
}
