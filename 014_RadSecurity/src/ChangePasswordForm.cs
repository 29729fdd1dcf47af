/*
 * Builds three masked Input fields through NewInput and wires each to Value_ValueChanging. That
 * handler keeps OK disabled until the current password typed matches the one the constructor
 * stored and the new one is confirmed. OK_Click then replaces the stored value with the new
 * password.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using MelneNex.Controls;

namespace RadSecurity
{
  /// <summary>
  /// Changes a password: the current one, then the new one twice. The caller reads the new one
  /// through the static Password, as with PasswordForm.
  /// </summary>
  public class ChangePasswordForm : Form
  {
    /// <summary>
    /// Static, so it is shared by every instance: the current password on entry, the new one after
    /// OK.
    /// </summary>
    public static string Password = "";

    private Button OK;
    private Button Cancel;
    public Input PasswordValue;
    public Input NewValue;
    public Input ConfirmValue;

    public ChangePasswordForm( string Title, string Password, int PasswordLength, RightToLeft RightToLeft, Font Font )
    {
      InitializeComponent();
      this.Text = Title;
      // All three fields use one limit, so a new password can't be longer than the given length.
      PasswordValue.MaxLength = NewValue.MaxLength = ConfirmValue.MaxLength = PasswordLength;
      ChangePasswordForm.Password = Password;
      this.Font = Font;
      this.RightToLeft = RightToLeft;
    }

    private void OK_Click( object sender, EventArgs e )
    {
      // The only place the stored password changes; Cancel leaves the constructor's value as it
      // was.
      Password = NewValue.Value;
      DialogResult = System.Windows.Forms.DialogResult.OK;
    }

    private void Value_ValueChanging( string Value )
    {
      // OK needs the current password and a new one that is not empty, typed the same twice.
      OK.Enabled = PasswordValue.Value == Password && NewValue.Value.Length > 0 && NewValue.Value == ConfirmValue.Value;
    }

    private Input NewInput( string Name, string Label, int Y, int Tab )
    {
      Input I = new Input();
      I.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
      I.BoxWidth = 120;
      I.IsPassword = true;
      I.LabelText = Label;
      I.Location = new Point( 17, Y );
      I.Name = Name;
      I.Size = new Size( 260, 24 );
      I.TabIndex = Tab;
      I.ValueFormat = Input.ValueFormats.Text;
      I.ValueChanging += new Input.ValueChangingEvent( this.Value_ValueChanging );
      this.Controls.Add( I );
      return I;
    }

    private void InitializeComponent()
    {
      this.OK = new Button();
      this.Cancel = new Button();
      this.SuspendLayout();
      this.PasswordValue = NewInput( "PasswordValue", "Password", 17, 0 );
      this.NewValue = NewInput( "NewValue", "New Password", 49, 1 );
      this.ConfirmValue = NewInput( "ConfirmValue", "Confirm", 81, 2 );
      this.OK.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
      this.OK.Enabled = false;
      this.OK.Location = new Point( 17, 140 );
      this.OK.Name = "OK";
      this.OK.Size = new Size( 87, 29 );
      this.OK.TabIndex = 3;
      this.OK.Text = "OK";
      this.OK.Click += new EventHandler( this.OK_Click );
      this.Cancel.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
      this.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
      this.Cancel.Location = new Point( 190, 140 );
      this.Cancel.Name = "Cancel";
      this.Cancel.Size = new Size( 87, 29 );
      this.Cancel.TabIndex = 4;
      this.Cancel.Text = "Cancel";
      this.AcceptButton = this.OK;
      this.CancelButton = this.Cancel;
      this.ClientSize = new Size( 294, 186 );
      this.Controls.Add( this.Cancel );
      this.Controls.Add( this.OK );
      this.Font = new Font( "Arial", 9F );
      this.FormBorderStyle = FormBorderStyle.FixedDialog;
      this.MaximizeBox = false;
      this.MinimizeBox = false;
      this.Name = "ChangePasswordForm";
      this.ShowIcon = false;
      this.ShowInTaskbar = false;
      this.StartPosition = FormStartPosition.CenterParent;
      this.Text = "Change Password";
      this.ResumeLayout( false );
    }
  }
}
