using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace MelneNex.Controls
{
  partial class Input
  {
    /// <summary> 
    /// Required designer variable.
    /// </summary>
    private IContainer components = null;

    /// <summary> 
    /// Clean up any resources being used.
    /// </summary>
    /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
    protected override void Dispose( bool disposing )
    {
      if ( disposing && ( components != null ) )
      {
        components.Dispose();
      }
      base.Dispose( disposing );
    }

    #region Component Designer generated code

    /// <summary> 
    /// Required method for Designer support - do not modify 
    /// the contents of this method with the code editor.
    /// </summary>
    private void InitializeComponent()
    {
      this.ValueLabel = new System.Windows.Forms.Label();
      this.ValueText = new System.Windows.Forms.TextBox();
      this.SuspendLayout();
      // 
      // ValueLabel
      // 
      this.ValueLabel.AutoEllipsis = true;
      this.ValueLabel.Location = new System.Drawing.Point(0, 0);
      this.ValueLabel.Name = "ValueLabel";
      this.ValueLabel.Size = new System.Drawing.Size(171, 20);
      this.ValueLabel.TabIndex = 0;
      this.ValueLabel.Text = "ValueLabel";
      this.ValueLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
      this.ValueLabel.MouseClick += new System.Windows.Forms.MouseEventHandler(this.ValueLabel_MouseClick);
      this.ValueLabel.Margin = new Padding( 0 );
      // 
      // ValueText
      // 
      this.ValueText.Location = new System.Drawing.Point(171, 0);
      this.ValueText.Name = "ValueText";
      this.ValueText.Size = new System.Drawing.Size(64, 20);
      this.ValueText.TabIndex = 1;
      this.ValueText.TextChanged += new System.EventHandler(this.ValueText_TextChanged);
      this.ValueText.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.ValueText_KeyPress);
      this.ValueText.Validating += new System.ComponentModel.CancelEventHandler(this.ValueText_Validating);
      this.ValueText.Margin = new Padding( 0 );
      // 
      // Input
      // 
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
      this.Controls.Add(this.ValueText);
      this.Controls.Add(this.ValueLabel);
      this.Size = new System.Drawing.Size(235, 21);
      this.Margin = new Padding( 8 );
      this.Name = "Input";
      this.RightToLeftChanged += new System.EventHandler(this.Input_RightToLeftChanged);
      this.SizeChanged += new System.EventHandler(this.Input_SizeChanged);
      this.ResumeLayout(false);
      this.PerformLayout();

    }

    private Label ValueLabel;
    private TextBox ValueText;

    #endregion
  }
}
