/*
 * A modal dialog around a password-mode Input. The static Password holds the expected value on
 * entry and receives the typed text when OK is clicked. Because it is static, every instance
 * shares it.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace MelneNex.Controls
{
  public partial class PasswordForm : Form
  {
    #region Variables
    public static string Password = "";
    #endregion

    public PasswordForm( string Title, string Password, int PasswordLength, RightToLeft RightToLeft, Font Font )
    {
      InitializeComponent();
      this.Text = "Enter " + Title;
      this.PasswordValue.LabelText = Title;
      this.PasswordValue.MaxLength = PasswordLength;
      PasswordForm.Password = Password;
      this.Font = Font;
      this.RightToLeft = RightToLeft;
    }

    private void Cancel_Click( object sender, EventArgs e )
    {
      DialogResult = System.Windows.Forms.DialogResult.Cancel;
      Close();
    }

    private void OK_Click( object sender, EventArgs e )
    {
      DialogResult = System.Windows.Forms.DialogResult.OK;
      Password = PasswordValue.Value;
      Close();
    }

    private void Password_ValueChanging( string Value )
    {
      // With no expected password, any non-empty entry enables OK. Otherwise only an exact match
      // does.
      OK.Enabled = Password == null || Password.Length == 0 ? PasswordValue.Value.Length > 0 : PasswordValue.Value == Password;
    }
  }
}
