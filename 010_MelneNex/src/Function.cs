/*
 * Static helpers for reading and writing settings. Numbers are parsed in the en-US culture, with a
 * comma accepted as the decimal point. Typed values are read from registry keys, and a missing
 * value is written back as the default. The rest format codes, load an image by trying several
 * extensions, convert rectangles to and from text, and average colours.
 */
using System;
using System.IO;
using System.Text;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using Microsoft.Win32;

namespace MelneNex
{
	public class Function
	{
		/// <summary>
		/// LCID 1033 is en-US, so '.' is the decimal separator.
		/// </summary>
		public static CultureInfo Culture = new CultureInfo( 1033 );

		public static string ToACode( string ACode )
		{
			// Keeps only numeric characters; exactly 16 are grouped by fours, e.g.
			// "1234567812345678" gives "1234-5678-1234-5678". Inserting from the right keeps the
			// earlier positions valid.
			if ( ACode == null || ACode.Length == 0 ) return "";
			StringBuilder S = new StringBuilder();
			foreach ( char C in ACode ) if ( Char.IsNumber( C ) ) S.Append( C );
			if ( S.Length == 16 ) {
				S.Insert( 12, '-' );
				S.Insert( 8, '-' );
				S.Insert( 4, '-' );
			}
			return S.ToString();
		}

		/// <summary>
		/// Tries .jpg, .png, .gif, .jpeg and .bmp in that order and loads the first that exists;
		/// Image.FromFile keeps the file locked until the image is disposed.
		/// </summary>
		public static Image GetExistImage( string Path, string Name, Image Default )
		{
			Path += "\\" + Name;
			Name = Path + ".jpg";
			if ( File.Exists( Name ) ) return Image.FromFile( Name );
			Name = Path + ".png";
			if ( File.Exists( Name ) ) return Image.FromFile( Name );
			Name = Path + ".gif";
			if ( File.Exists( Name ) ) return Image.FromFile( Name );
			Name = Path + ".jpeg";
			if ( File.Exists( Name ) ) return Image.FromFile( Name );
			Name = Path + ".bmp";
			if ( File.Exists( Name ) ) return Image.FromFile( Name );
			return Default;
		}

		// Return Values ************************************************************************************************************************************************
		public static uint GetUInt( RegistryKey Registry, string Key, uint Default, bool Nullable = false )
		{
			// A missing value is written as the default, or as "" when Nullable, and the default
			// is returned. A present but unparsable value, including that "", also returns the
			// default and is not rewritten.
			object B = Registry.GetValue( Key );
			if ( B == null ) {
				Registry.SetValue( Key, Nullable ? "" : Default.ToString() );
				return Default;
			}
			uint V;
			if ( uint.TryParse( B.ToString(), out V ) ) return V;
			return Default;
		}

		public static int GetInt( string Text )
		{
			if ( Text == null ) return 0;
			double V = 0;
			// Parse failure leaves 0. Convert.ToInt32 rounds halves to even ("2,5" gives 2, "3.5"
			// gives 4) and throws OverflowException outside int range. "1,234.5" becomes "1.234.5"
			// and yields 0.
			double.TryParse( Text.Replace( ",", "." ), System.Globalization.NumberStyles.Float, Culture.NumberFormat, out V );
			return Convert.ToInt32( V );
		}

		public static int GetInt( RegistryKey Registry, string Key, int Default, bool Nullable = false )
		{
			object B = Registry.GetValue( Key );
			if ( B == null ) {
				Registry.SetValue( Key, Nullable ? "" : Default.ToString() );
				return Default;
			}
			int V;
			if ( int.TryParse( B.ToString(), out V ) ) return V;
			return Default;
		}

		public static double GetDbl( RegistryKey Registry, string Key, double Default, bool Nullable = false )
		{
			object B = Registry.GetValue( Key );
			if ( B == null ) {
				// The default is written in the current culture; replacing commas on read lets a
				// comma decimal parse back.
				Registry.SetValue( Key, Nullable ? "" : Default.ToString( "0.0###########" ) );
				return Default;
			}
			double V;
			if ( double.TryParse( B.ToString().Replace( ",", "." ), NumberStyles.Float, Culture.NumberFormat, out V ) ) return V;
			return Default;
		}

		public static float GetFloat( string Text )
		{
			if ( Text == null ) return 0;
			double V = 0;
			double.TryParse( Text.Replace( ",", "." ), System.Globalization.NumberStyles.Float, Culture.NumberFormat, out V );
			return Convert.ToSingle( V );
		}

		public static double GetDbl( string Text )
		{
			if ( Text == null ) return 0;
			double V = 0;
			double.TryParse( Text.Replace( ",", "." ), System.Globalization.NumberStyles.Float, Culture.NumberFormat, out V );
			return V;
		}

		public static float GetFloat( RegistryKey Registry, string Key, float Default, bool Nullable = false )
		{
			object B = Registry.GetValue( Key );
			if ( B == null ) {
				Registry.SetValue( Key, Nullable ? "" : Default.ToString( "0.0###########" ) );
				return Default;
			}
			float V;
			if ( float.TryParse( B.ToString().Replace( ",", "." ), NumberStyles.Float, Culture.NumberFormat, out V ) ) return V;
			return Default;
		}

		public static bool GetBool( string Text )
		{
			if ( Text == null ) return false;
			Text = Text.ToLower();
			// Any text containing "true" or "1" counts, so "10" and "untrue" are both true.
			if ( Text.Contains( "true" ) || Text.Contains( "1" ) ) return true;
			return false;
		}

		public static bool GetBool( RegistryKey Registry, string Key, bool Default, bool Nullable = false )
		{
			object B = Registry.GetValue( Key );
			if ( B == null ) {
				// Writes bool.ToString(), "True" or "False", which the check below reads back
				// correctly.
				Registry.SetValue( Key, Nullable ? "" : Default.ToString() );
				return Default;
			}
			string S = B.ToString().ToLower();
			if ( S.Contains( "true" ) || S.Contains( "1" ) ) return true;
			return false;
		}

		public static string GetStr( RegistryKey Registry, string Key, string Default, bool Nullable = false )
		{
			object B = Registry.GetValue( Key );
			if ( B == null ) {
				Registry.SetValue( Key, Nullable ? "" : Default );
				return Default;
			}
			String Str = B.ToString();
			// A stored empty string yields Default, so a Nullable key keeps returning it.
			if ( Str.Length == 0 ) return Default;
			return Str;
		}

		public static Rectangle GetRec( string Value, Rectangle Default )
		{
			if ( Value == null ) return Default;
			string[] Buffer = Value.Split( new char[] { ',' } );
			// Expects exactly left,top,width,height, the order GetRecString writes:
			// "10,20,300,200" gives Rectangle(10, 20, 300, 200). A part that fails to parse
			// becomes 0.
			if ( Buffer.Length != 4 ) return Default;
			return new Rectangle( GetInt( Buffer[0] ), GetInt( Buffer[1] ), GetInt( Buffer[2] ), GetInt( Buffer[3] ) );
		}

		public static string GetRecString( Rectangle Value )
		{
			return String.Join( ",", new int[] { Value.Left, Value.Top, Value.Width, Value.Height } );
		}


		// Write values. ------------------
		public static string SetFloat( float Value )
		{
			// Up to six decimals with no trailing zeros: 1.5f gives "1.5".
			return Value.ToString( "0.######", Culture );
		}

		public static string SetFloat( float Value, string Format )
		{
			return Value.ToString( Format, Culture );
		}


		public static string SetDbl( float Value )
		{
			return Value.ToString( "0.############", Culture );
		}

		public static string SetDbl( float Value, string Format )
		{
			return Value.ToString( Format, Culture );
		}


		public static string SetInt( int Value )
		{
			return Value.ToString();
		}


		/// <summary>
		/// This function merges two colors in one.
		/// </summary>
		/// <param name="Color1">First Color.</param>
		/// <param name="Color2">Second Color.</param>
		/// <returns type="Color">The average color</returns>
		public static Color GetAverageColor( Color Color1, Color Color2 )
		{
			// + binds tighter than >>, so each channel is the sum halved and truncated: 255 and 0
			// give 127. FromArgb with three channels makes the result fully opaque.
			return Color.FromArgb( Color1.R + Color2.R >> 1, Color1.G + Color2.G >> 1, Color1.B + Color2.B >> 1 );
		}
	}
}
