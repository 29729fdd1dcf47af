/*
 * Shows a check box as a flat button whose picture is one of four resource images chosen by
 * Checked and Enabled. The checked, hover and pressed background colors are held equal to
 * BackColor so that only the image changes state. While the mouse is over an enabled control, a
 * highlight outline is drawn, tracked by FO from MouseEnter and MouseLeave.
 */
using System.Windows.Forms;
using System.Drawing;


namespace RadTPro
{
    public partial class NewCheckBox : CheckBox
    {
        public NewCheckBox()
        {
            InitializeComponent();
            SetStyle(ControlStyles.Selectable, true);
            Cursor = Cursors.Hand;
            Paint += new PaintEventHandler(NewCheckBox_Paint);
            MouseEnter += new System.EventHandler(NewCheckBox_Enter);
            MouseLeave += new System.EventHandler(NewCheckBox_Leave);
            CheckedChanged += new System.EventHandler(NewCheckBox_CheckedChanged);
            BackColorChanged += new System.EventHandler(NewCheckBox_BackColorChanged);
            EnabledChanged += new System.EventHandler(NewCheckBox_EnabledChanged);
            // Button appearance, flat style and a zero border hide the standard check mark and
            // frame, leaving the image as the only indicator.
            Appearance = Appearance.Button;
            FlatAppearance.BorderSize = 0;
            FlatAppearance.CheckedBackColor = BackColor;
            FlatAppearance.MouseDownBackColor = BackColor;
            FlatAppearance.MouseOverBackColor = BackColor;
            FlatStyle = FlatStyle.Flat;
            SetImage();
        }

        private void NewCheckBox_EnabledChanged(object sender, System.EventArgs e)
        {
            SetImage();
        }

        private void NewCheckBox_BackColorChanged(object sender, System.EventArgs e)
        {
            // Without re-syncing here, hovering or pressing would still show the previous
            // background color.
            FlatAppearance.CheckedBackColor = BackColor;
            FlatAppearance.MouseDownBackColor = BackColor;
            FlatAppearance.MouseOverBackColor = BackColor;
        }


        private void NewCheckBox_CheckedChanged(object sender, System.EventArgs e)
        {
            SetImage();
        }

        /// <summary>
        /// FO is true between MouseEnter and MouseLeave.
        /// </summary>
        bool FO;
        private void NewCheckBox_Leave(object sender, System.EventArgs e)
        {
            FO = false;
            // Refresh repaints at once, so the outline disappears as soon as the pointer leaves.
            Refresh();
        }

        private void NewCheckBox_Enter(object sender, System.EventArgs e)
        {
            FO = true;
            Refresh();
        }

        private void NewCheckBox_Paint(object sender, PaintEventArgs e)
        {
            if (FO && Enabled)
            {
                Pen p = SystemPens.Highlight;
                // Four one-pixel lines trace the edges, each shortened by a pixel at both ends so
                // the corners stay open.
                e.Graphics.DrawLine(p, 1, 0, e.ClipRectangle.Width - 2, 0);
                e.Graphics.DrawLine(p, 1, e.ClipRectangle.Height - 1, e.ClipRectangle.Width - 2, e.ClipRectangle.Height - 1);
                e.Graphics.DrawLine(p, 0, 1, 0, e.ClipRectangle.Height - 2);
                e.Graphics.DrawLine(p, e.ClipRectangle.Width - 1, 1, e.ClipRectangle.Width - 1, e.ClipRectangle.Height - 2);
            }
        }

        private void SetImage()
        {
            // Runs from the constructor and on every Checked or Enabled change; the images ending
            // in D are used while disabled.
            if (Enabled)
                if (Checked)
                    Image = RadTPro.Properties.Resources.Checked;
                else
                    Image = RadTPro.Properties.Resources.UnChecked;
            else
                if (Checked)
                    Image = RadTPro.Properties.Resources.CheckedD;
                else
                    Image = RadTPro.Properties.Resources.UnCheckedD;
        }

    }
}
