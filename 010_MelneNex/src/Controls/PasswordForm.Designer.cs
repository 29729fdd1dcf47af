using System.ComponentModel;
using System.Windows.Forms;

namespace MelneNex.Controls
{
  partial class PasswordForm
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

    #region Windows Form Designer generated code

    /// <summary>
    /// Required method for Designer support - do not modify
    /// the contents of this method with the code editor.
    /// </summary>
    private void InitializeComponent()
    {
      this.OK = new System.Windows.Forms.Button();
      this.Cancel = new System.Windows.Forms.Button();
      this.PasswordValue = new Input();
      this.SuspendLayout();
      // 
      // OK
      // 
      this.OK.Anchor = ( (AnchorStyles) ( AnchorStyles.Bottom | AnchorStyles.Left ) );
      this.OK.Enabled = false;
      this.OK.Location = new System.Drawing.Point( 17, 76 );
      this.OK.Margin = new Padding( 8 );
      this.OK.Name = "OK";
      this.OK.Size = new System.Drawing.Size( 87, 29 );
      this.OK.TabIndex = 1;
      this.OK.Text = "OK";
      this.OK.UseVisualStyleBackColor = true;
      this.OK.Click += new System.EventHandler( this.OK_Click );
      // 
      // Cancel
      // 
      this.Cancel.Anchor = ( (AnchorStyles) ( AnchorStyles.Bottom | AnchorStyles.Right ) );
      this.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
      this.Cancel.Location = new System.Drawing.Point( 190, 76 );
      this.Cancel.Margin = new Padding( 8 );
      this.Cancel.Name = "Cancel";
      this.Cancel.Size = new System.Drawing.Size( 87, 29 );
      this.Cancel.TabIndex = 2;
      this.Cancel.Text = "Cancel";
      this.Cancel.UseVisualStyleBackColor = true;
      this.Cancel.Click += new System.EventHandler( this.Cancel_Click );
      // 
      // PasswordValue
      // 
      this.PasswordValue.Anchor = ( (AnchorStyles) ( ( AnchorStyles.Top | AnchorStyles.Left )
            | AnchorStyles.Right ) );
      this.PasswordValue.BoxWidth = 120;
      this.PasswordValue.IsPassword = true;
      this.PasswordValue.LabelText = "Password";
      this.PasswordValue.Location = new System.Drawing.Point( 17, 17 );
      this.PasswordValue.Margin = new Padding( 8 );
      this.PasswordValue.MaxLength = 32767;
      this.PasswordValue.Name = "PasswordValue";
      this.PasswordValue.Size = new System.Drawing.Size( 260, 24 );
      this.PasswordValue.TabIndex = 0;
      this.PasswordValue.Value = "";
      this.PasswordValue.ValueFont = new System.Drawing.Font( "Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ( (byte) ( 0 ) ) );
      this.PasswordValue.ValueChanging += new MelneNex.Controls.Input.ValueChangingEvent(this.Password_ValueChanging);
      this.PasswordValue.ValueFormat = Input.ValueFormats.Text;
      // 
      // PasswordForm
      // 
      this.AcceptButton = this.OK;
      this.AutoScaleDimensions = new System.Drawing.SizeF( 7F, 15F );
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
      this.CancelButton = this.Cancel;
      this.ClientSize = new System.Drawing.Size( 294, 122 );
      this.Controls.Add( this.Cancel );
      this.Controls.Add( this.OK );
      this.Controls.Add( this.PasswordValue );
      this.Font = new System.Drawing.Font( "Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ( (byte) ( 0 ) ) );
      this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
      this.MaximizeBox = false;
      this.MinimizeBox = false;
      this.Name = "PasswordForm";
      this.ShowIcon = false;
      this.ShowInTaskbar = false;
      this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
      this.Text = "Enter Password";
      this.ResumeLayout( false );

    }

    private Button OK;
    private Button Cancel;
    public Input PasswordValue;

    #endregion
  }
}
