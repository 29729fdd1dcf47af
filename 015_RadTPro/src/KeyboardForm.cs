using System.Windows.Forms;

namespace RadTPro
{
  /// <summary>
  /// Dialog asking for a key: the first key pressed (other than a lone modifier) is written to
  /// ParameterEditor.KeyboardAdd and the dialog closes with OK. Escape cancels.
  /// </summary>
  public class KeyboardForm : Form
  {
    private Label LabelL;

    public KeyboardForm()
    {
      LabelL = new Label();
      LabelL.Dock = DockStyle.Fill;
      LabelL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
      LabelL.Text = "Press a key";
      Controls.Add(LabelL);
      ClientSize = new System.Drawing.Size(315, 107);
      Font = new System.Drawing.Font("Tahoma", 9.75F);
      FormBorderStyle = FormBorderStyle.FixedDialog;
      KeyPreview = true;
      MaximizeBox = false;
      MinimizeBox = false;
      ShowIcon = false;
      ShowInTaskbar = false;
      StartPosition = FormStartPosition.CenterParent;
      Text = "Add Key";
      KeyDown += KeyboardForm_KeyDown;
    }

    private void KeyboardForm_KeyDown(object sender, KeyEventArgs e)
    {
      switch (e.KeyCode)
      {
        case Keys.ShiftKey: case Keys.ControlKey: case Keys.Menu: return;
        case Keys.Escape: DialogResult = DialogResult.Cancel; return;
      }
      ParameterEditor.KeyboardAdd = e.KeyCode.ToString();
      DialogResult = DialogResult.OK;
    }
  }
}
