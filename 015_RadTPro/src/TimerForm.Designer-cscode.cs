/*
 * Small modal dialog that asks for a single name: callers set the static Title, Label and Feedback
 * before creating it, and read Feedback back after OK.
 */
namespace RadTPro
{
  public class TimerForm : System.Windows.Forms.Form
  {
    public static string Title = "Enter a Name";
    public static string Label = "Name";
    public static string Feedback = "";
    
    #region Windows Form Designer generated code

    private System.ComponentModel.IContainer components;
    private System.Windows.Forms.TextBox TextBox;
    private System.Windows.Forms.Label LabelL;
    private System.Windows.Forms.Button OK;
    private System.Windows.Forms.Button Cancel;

    /// <summary>
    /// The static texts are applied after InitializeComponent, so they replace the designer's
    /// caption and label; setting TextBox.Text raises TextChanged, which enables OK when Feedback
    /// is non-empty.
    /// </summary>
    public TimerForm()
    {
      InitializeComponent();
      Text = Title;
      LabelL.Text = Label;
      TextBox.Text = Feedback;
    }
    
    private void Cancel_Click(object sender, System.EventArgs e)
    {
      DialogResult = System.Windows.Forms.DialogResult.Cancel;
    }

    private void OK_Click(object sender, System.EventArgs e)
    {
      // Only OK copies the text back into the shared Feedback; Cancel leaves it unchanged.
      Feedback = TextBox.Text;
      DialogResult = System.Windows.Forms.DialogResult.OK;
    }

    private void TextBox_TextChanged(object sender, System.EventArgs e)
    {
      // Keeps OK disabled while the box is empty, so an empty name cannot be confirmed.
      OK.Enabled = TextBox.Text.Length>0;
    }

    protected override void Dispose(bool disposing)
    {
      if (disposing && components != null)
      {
        components.Dispose();
      }
      base.Dispose(disposing);
    }
    #endregion

    #region Designer Supported Code
    /// <summary>
    /// Required method for Designer support - do not modify 
    /// the contents of this method with the code editor.
    /// </summary>
    private void InitializeComponent()
    {
      this.TextBox = new System.Windows.Forms.TextBox();
      this.LabelL = new System.Windows.Forms.Label();
      this.OK = new System.Windows.Forms.Button();
      this.Cancel = new System.Windows.Forms.Button();
      this.SuspendLayout();
      // 
      // TextBox
      // 
      this.TextBox.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
      this.TextBox.Location = new System.Drawing.Point(157, 18);
      this.TextBox.MaxLength = 19;
      this.TextBox.Name = "TextBox";
      this.TextBox.Size = new System.Drawing.Size(146, 23);
      this.TextBox.TabIndex = 0;
      this.TextBox.TextChanged += new System.EventHandler(this.TextBox_TextChanged);
      // 
      // LabelL
      // 
      this.LabelL.AutoSize = true;
      this.LabelL.Location = new System.Drawing.Point(9, 21);
      this.LabelL.Name = "LabelL";
      this.LabelL.Size = new System.Drawing.Size(41, 16);
      this.LabelL.TabIndex = 1;
      this.LabelL.Text = "Name";
      // 
      // OK
      // 
      this.OK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
      this.OK.DialogResult = System.Windows.Forms.DialogResult.OK;
      this.OK.Enabled = false;
      this.OK.Location = new System.Drawing.Point(12, 63);
      this.OK.Name = "OK";
      this.OK.Size = new System.Drawing.Size(96, 32);
      this.OK.TabIndex = 6;
      this.OK.Text = "OK";
      this.OK.UseVisualStyleBackColor = true;
      this.OK.Click += new System.EventHandler(this.OK_Click);
      // 
      // Cancel
      // 
      this.Cancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
      this.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
      this.Cancel.Location = new System.Drawing.Point(207, 63);
      this.Cancel.Name = "Cancel";
      this.Cancel.Size = new System.Drawing.Size(96, 32);
      this.Cancel.TabIndex = 7;
      this.Cancel.Text = "Cancel";
      this.Cancel.UseVisualStyleBackColor = true;
      this.Cancel.Click += new System.EventHandler(this.Cancel_Click);
      // 
      // TimerForm
      // 
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
      this.ClientSize = new System.Drawing.Size(315, 107);
      this.Controls.Add(this.Cancel);
      this.Controls.Add(this.OK);
      this.Controls.Add(this.LabelL);
      this.Controls.Add(this.TextBox);
      this.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
      this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
      this.KeyPreview = true;
      this.MaximizeBox = false;
      this.MinimizeBox = false;
      this.Name = "TimerForm";
      this.ShowIcon = false;
      this.ShowInTaskbar = false;
      this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
      this.Text = "Enter Timer Name";
      this.ResumeLayout(false);
      this.PerformLayout();

    }
    #endregion
  }
}
