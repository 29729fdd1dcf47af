using System.Windows.Forms;

namespace RadTPro
{
  /// <summary>
  /// A plain window, made once and held in Interface.DebugFrm.
  /// </summary>
  public class DebugForm : Form
  {
    public DebugForm()
    {
      Text = "Debug";
      ShowInTaskbar = false;
    }
  }
}
