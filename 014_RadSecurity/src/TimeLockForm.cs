/*
 * Collects a key and a date for a caller. Both inputs feed one change handler that enables OK, and
 * OK copies the values into the static Key and Date before closing.
 */
using System;
using System.Globalization;
using System.Windows.Forms;
using MelneNex.Controls;

namespace RadSecurity
{
  /// <summary>
  /// Asks for a date condition: its key (up to 8 characters, asked again to remove it) and its
  /// date as yyyy/MM/dd. The caller reads them through the static Key and Date.
  /// </summary>
  public class TimeLockForm : Form
  {
    public static string Key = "";
    public static DateTime Date;

    private Button OK;
    private Button Cancel;
    public Input KeyValue;
    public Input DateValue;

    public TimeLockForm()
    {
      InitializeComponent();
      DateValue.Value = DateTime.Today.ToString( "yyyy/MM/dd", CultureInfo.InvariantCulture );
    }

    private bool GetDate( out DateTime Value )
    {
      // The yyyy/M/d pattern accepts both the zero-padded text written by the constructor and
      // months or days typed without a leading zero.
      return DateTime.TryParseExact( DateValue.Value.Trim(), "yyyy/M/d", CultureInfo.InvariantCulture, DateTimeStyles.None, out Value );
    }

    private void Value_ValueChanging( string Value )
    {
      // OK needs a key and a valid date.
      DateTime D;
      OK.Enabled = KeyValue.Value.Length > 0 && GetDate( out D );
    }

    private void OK_Click( object sender, EventArgs e )
    {
      Key = KeyValue.Value;
      // OK is enabled only once GetDate has succeeded, so its result is not checked again here.
      GetDate( out Date );
      // Setting DialogResult closes the modal dialog; Cancel needs no handler because its button
      // already carries DialogResult.Cancel.
      DialogResult = System.Windows.Forms.DialogResult.OK;
    }

    private void InitializeComponent()
    {
      this.OK = new Button();
      this.Cancel = new Button();
      this.KeyValue = new Input();
      this.DateValue = new Input();
      this.SuspendLayout();
      this.OK.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
      this.OK.Enabled = false;
      this.OK.Location = new System.Drawing.Point( 17, 108 );
      this.OK.Name = "OK";
      this.OK.Size = new System.Drawing.Size( 87, 29 );
      this.OK.TabIndex = 2;
      this.OK.Text = "OK";
      this.OK.Click += new EventHandler( this.OK_Click );
      this.Cancel.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
      this.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
      this.Cancel.Location = new System.Drawing.Point( 190, 108 );
      this.Cancel.Name = "Cancel";
      this.Cancel.Size = new System.Drawing.Size( 87, 29 );
      this.Cancel.TabIndex = 3;
      this.Cancel.Text = "Cancel";
      this.KeyValue.BoxWidth = 120;
      this.KeyValue.LabelText = "Key";
      this.KeyValue.Location = new System.Drawing.Point( 17, 17 );
      this.KeyValue.MaxLength = 8;
      this.KeyValue.Name = "KeyValue";
      this.KeyValue.Size = new System.Drawing.Size( 260, 24 );
      this.KeyValue.TabIndex = 0;
      this.KeyValue.ValueFormat = Input.ValueFormats.Text;
      this.KeyValue.ValueChanging += new Input.ValueChangingEvent( this.Value_ValueChanging );
      this.DateValue.BoxWidth = 120;
      this.DateValue.LabelText = "Date (yyyy/MM/dd)";
      this.DateValue.Location = new System.Drawing.Point( 17, 57 );
      this.DateValue.MaxLength = 10;
      this.DateValue.Name = "DateValue";
      this.DateValue.Size = new System.Drawing.Size( 260, 24 );
      this.DateValue.TabIndex = 1;
      this.DateValue.ValueFormat = Input.ValueFormats.Date;
      this.DateValue.ValueChanging += new Input.ValueChangingEvent( this.Value_ValueChanging );
      this.AcceptButton = this.OK;
      this.CancelButton = this.Cancel;
      this.ClientSize = new System.Drawing.Size( 294, 154 );
      this.Controls.Add( this.Cancel );
      this.Controls.Add( this.OK );
      this.Controls.Add( this.DateValue );
      this.Controls.Add( this.KeyValue );
      this.Font = new System.Drawing.Font( "Arial", 9F );
      this.FormBorderStyle = FormBorderStyle.FixedDialog;
      this.MaximizeBox = false;
      this.MinimizeBox = false;
      this.Name = "TimeLockForm";
      this.ShowIcon = false;
      this.ShowInTaskbar = false;
      this.StartPosition = FormStartPosition.CenterParent;
      this.Text = "Add Date Condition";
      this.ResumeLayout( false );
    }
  }
}
