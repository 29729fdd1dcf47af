/*
 * A labelled text box control that places a label and a fixed-width TextBox side by side and lays
 * them out again whenever its size or RightToLeft changes. Default holds the last committed text:
 * Escape restores it, while Enter or validation commits the current text and raises ValueChanged.
 * ValueChanging fires on every text change, including programmatic ones. In Date and ACode modes,
 * validation rewrites the text before it is compared with Default.
 */
using System;
using System.Windows.Forms;

namespace MelneNex.Controls
{
  public partial class Input : UserControl
  {
    #region "Delegates"
    public delegate void ValueChangedEvent( string Value );

    public delegate void ValueChangingEvent( string Value );
    #endregion

    #region "Events"
    public event ValueChangedEvent ValueChanged;

    public event ValueChangingEvent ValueChanging;
    #endregion

    #region "Variables"
    /// <summary>
    /// The last committed text. Escape restores it, and Validating compares against it so
    /// ValueChanged is raised only for a real change.
    /// </summary>
    private string Default = "";
    #endregion

    #region "Constructors"

    public Input()
    {
      InitializeComponent();
      // Lets the user control itself take focus.
      SetStyle( ControlStyles.Selectable, true );
    }

    private void Input_RightToLeftChanged( object sender, EventArgs e )
    {
      SetDirection();
    }

    #endregion

    #region "Properties"

    public System.Drawing.Font ValueFont
    {
      get { return ValueText.Font; }
      set { ValueText.Font = value; }
    }

    public string LabelText
    {
      get { return ValueLabel.Text; }
      set { ValueLabel.Text = value; }
    }

    public int BoxWidth
    {
      get { return ValueText.Width; }
      set { ValueText.Width = value; }
    }
    #endregion

    #region "Functions"

    public enum ValueFormats: int { Text, Date, ACode };
    public ValueFormats ValueFormat{ get; set; }

    private void SetDirection()
    {
      System.Drawing.Size Size = ClientSize;

      if ( RightToLeft == RightToLeft.Yes )
      {
        // The box goes on the left and is centred vertically by halving the spare height, e.g.
        // client height 24 and box height 20 give y = 2. The label fills the width to its right.
        ValueText.Location = new System.Drawing.Point( 0, ( Size.Height - ValueText.Height ) >> 1 );
        ValueLabel.SetBounds( ValueText.Right, 0, Size.Width - ValueText.Right, Size.Height );
      }
      else
      {
        ValueText.Location = new System.Drawing.Point( Size.Width - ValueText.Width, ( Size.Height - ValueText.Height ) >> 1 );
        ValueLabel.SetBounds( 0, 0, Size.Width - ValueText.Width, Size.Height );
      }
    }

    private void Input_SizeChanged( object sender, EventArgs e )
    {
      SetDirection();
    }

    private void ValueLabel_MouseClick( object sender, MouseEventArgs e )
    {
      ValueText.Focus();
    }

    private void ValueText_KeyPress( object sender, KeyPressEventArgs e )
    {
      // Character 27 is Escape, which discards the edit and selects the restored text.
      if ( e.KeyChar == 27 )
      {
        ValueText.Text = Default;
        ValueText.SelectAll();
      }
      else
        if ( e.KeyChar == '\r' )
        {
          // Enter commits and raises ValueChanged even when the text equals Default, unlike
          // Validating.
          Default = ValueText.Text;
          if ( ValueChanged != null ) ValueChanged( Default );
        }
    }

    public int MaxLength
    {
      get { return ValueText.MaxLength; }
      set { ValueText.MaxLength = value; }
    }

    public bool IsPassword
    {
      get { return ValueText.UseSystemPasswordChar; }
      set { ValueText.UseSystemPasswordChar = value; }
    }

    public string Value
    {
      get { return ValueText.Text; }
      // Default is assigned first, so a programmatic set raises ValueChanging through TextChanged
      // but never ValueChanged. A later validation also finds nothing to commit.
      set { ValueText.Text = Default = value; }
    }
    #endregion

    private void ValueText_Validating( object sender, System.ComponentModel.CancelEventArgs e )
    {
      // The text must split on '/' into exactly three integers, which are rewritten zero-padded to
      // four, two and two digits, e.g. "12/3/4" becomes "0012/03/04". Any other text is left as
      // typed, and validation is never cancelled.
      if ( ValueFormat == ValueFormats.Date )
      {
        if ( ValueText.Text.Length > 0 )
        {
          string val = ValueText.Text.Trim();

          string[] splits = val.Split( '/' );
          if ( splits.Length == 3 )
          {
            int year = 0, month = 0, day = 0;

            if ( int.TryParse( splits[0], out year ) && int.TryParse( splits[1], out month ) && int.TryParse( splits[2], out day ) )
            {
              ValueText.Text = year.ToString( "0000/" ) + month.ToString( "00/" ) + day.ToString( "00" );
            }
          }
        }
      }
      else
        if ( ValueFormat == ValueFormats.ACode )
        {
          ValueText.Text = Function.ToACode( ValueText.Text );
        }
      // Runs in every mode after any rewrite, so leaving the box without edits raises nothing.
      if ( Default != ValueText.Text )
      {
        Default = ValueText.Text;
        if ( ValueChanged != null ) ValueChanged( Default );
      }
    }

    private void ValueText_TextChanged( object sender, EventArgs e )
    {
      if ( ValueChanging != null ) ValueChanging( ValueText.Text );
    }
  }
}
