/*
 * A WinForms control that draws a table outline, sets of polylines and a crosshair for a current
 * position, with coordinates given in table units. Paint builds a world transform from ClientSize
 * and TableSize, either fitting the table uniformly and centring it (Scaled) or stretching it with
 * the origin at the bottom centre. Path is indexed as [path][stroke][point]. SetLocation only
 * stores the position that Paint reads, so the caller must call Invalidate to show it. Turning
 * Enabled off and on swaps the background and re-creates the border and work pens with faded or
 * full alpha.
 */
using System;
using System.ComponentModel;
using Drawing = System.Drawing;
using Forms = System.Windows.Forms;
using Drawing2D = System.Drawing.Drawing2D;

namespace MelneNex.Controls
{
	public class LinesView : Forms.UserControl
	{
		/// <summary>
		/// Margin in pixels kept clear on each side; Space &lt;&lt; 1 is the 16 pixels taken from
		/// the width and height.
		/// </summary>
		private const int Space = 8;
		private IContainer components;

		public LinesView()
		{
			// Width 0 makes every pen draw one device pixel wide whatever scale the transform
			// applies.
			BorderPen = new Drawing.Pen( Drawing.Color.Red, 0F );
			Border2Pen = new Drawing.Pen( Drawing.Color.FromArgb( 127, BorderPen.Color ), 0F );
			WorkPen = new Drawing.Pen( Drawing.Color.White, 0F );
			DisabledPen = new Drawing.Pen( Drawing.Color.FromArgb( 63, WorkPen.Color ), 0F );
			SelectedPen = new Drawing.Pen( Drawing.Color.Blue, 0F );
			RunningPen = new Drawing.Pen( Drawing.Color.LimeGreen, 0F );
			PointerPen = new Drawing.Pen( Drawing.Color.Yellow, 0F );
			BackPen = new Drawing.Pen( Drawing.Color.White, 0F );
			InitializeComponent();
			// In unscaled mode the vertical range is TableSize.Height * ShowMore, so 1.15 leaves
			// 15% headroom above the table.
			ShowMore = 1.15F;
			TableSize = new Drawing.SizeF( 20, 360 );
			// -1 matches no path index, so nothing is drawn with SelectedPen at first.
			SelectedPath = -1;
		}

		protected override void Dispose( bool disposing )
		{
			if ( disposing && components != null ) {
				components.Dispose();
			}
			base.Dispose( disposing );
		}

		private void InitializeComponent()
		{
			SuspendLayout();
			AutoScaleMode = Forms.AutoScaleMode.None;
			DoubleBuffered = true;
			Font = new Drawing.Font( "Courier New", 11.25F, Drawing.FontStyle.Regular, Drawing.GraphicsUnit.Point, 0 );
			Margin = new Forms.Padding( 0 );
			Name = "LinesView";
			Size = new Drawing.Size( 98, 93 );
			EnabledChanged += new EventHandler( LinesView_EnabledChanged );
			SizeChanged += new EventHandler( LinesView_SizeChanged );
			Paint += new Forms.PaintEventHandler( LinesView_Paint );
			ResumeLayout( false );
		}

		/// <summary>
		/// Position stored by SetLocation, in table units; LC is the pointer's rotation in degrees.
		/// </summary>
		private float LX;
		private float LY;
		private float LZ;
		private float LC;

		public Drawing.SizeF TableSize { get; set; }
		public Drawing.PointF[][][] Path { get; set; }

		public Drawing.Pen BorderPen { get; set; }
		public Drawing.Pen WorkPen { get; set; }
		public Drawing.Pen SelectedPen { get; set; }
		public Drawing.Pen RunningPen { get; set; }
		public Drawing.Pen DisabledPen { get; set; }
		public Drawing.Pen PointerPen { get; set; }
		public Drawing.Pen BackPen { get; set; }

		public float ShowMore { get; set; }
		public bool Scaled { get; set; }
		public int SelectedPath { get; set; }
		public int RunningPath { get; set; }
		public bool Active { get; set; }

		private void LinesView_Paint( object sender, Forms.PaintEventArgs e )
		{
			// Guards the division by TableSize.Width below.
			if ( TableSize.Width <= 0 ) return;
			Drawing.Graphics G = e.Graphics;
			Drawing.Brush TextBrush = new Drawing.Pen( ForeColor ).Brush;
			if ( Active ) {
				// A negative value is printed as its absolute value behind "X-", so the sign
				// follows the letter: -12.5 gives "X-012.500".
				G.DrawString( LX >= 0 ? LX.ToString( "X 000.000" ) : (-LX).ToString( "X-000.000" ), Font, TextBrush, 8, 8 );
				G.DrawString( LY >= 0 ? LY.ToString( "Y 000.000" ) : (-LY).ToString( "Y-000.000" ), Font, TextBrush, 8, 32 );
				G.DrawString( LZ >= 0 ? LZ.ToString( "Z 000.000" ) : (-LZ).ToString( "Z-000.000" ), Font, TextBrush, 8, 56 );

				Drawing.Size S = ClientSize;
				// Pixels per table unit. For a 98x93 client and a 20x360 table: SX = (98-16)/20 =
				// 4.1 and SY = (16-93)/(360*1.15) ≈ -0.186, negative so Y grows upward.
				float SX = (S.Width - (Space << 1)) / TableSize.Width;
				float SY = ((Space << 1) - S.Height) / (Scaled ? TableSize.Height : TableSize.Height * ShowMore);
				if ( Scaled ) {
					// Uniform scale: the smaller factor, 0.186 in the example, fits both sides,
					// and the Y axis is flipped.
					SX = Math.Min( SX, -SY );
					G.ScaleTransform( SX, -SX );
					// SX and SY now hold table units per pixel, used later to size point marks and
					// the pointer.
					SX = 1 / SX;
					SY = -SX;
					// The offset is half the spare room in table units on each axis, which centres
					// the table in the client area.
					G.TranslateTransform( (S.Width * SX - TableSize.Width) * 0.5F, (S.Height * SY - TableSize.Height) * 0.5F );
					G.DrawRectangle( BorderPen, 0F, 0F, TableSize.Width, TableSize.Height );
				} else {
					// Origin at the horizontal centre, Space pixels above the bottom edge, so the
					// table spans -Width/2 to Width/2.
					G.TranslateTransform( S.Width >> 1, S.Height - Space );
					G.ScaleTransform( SX, SY );
					SX = 1 / SX;
					SY = 1 / SY;
					G.DrawRectangle( BorderPen, -TableSize.Width * 0.5F, 0F, TableSize.Width, TableSize.Height );
				}

				if ( Path != null ) {
					G.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias;
					// One device pixel expressed in table units.
					Drawing.RectangleF R = new Drawing.RectangleF( 0, 0, Math.Abs( SX ), Math.Abs( SY ) );
					for ( int I = 0; I < Path.Length; I++ ) {
						Drawing.Pen Pen;
						// RunningPath takes precedence over SelectedPath.
						if ( I == RunningPath ) Pen = RunningPen; else if ( I == SelectedPath ) Pen = SelectedPen; else Pen = WorkPen;
						Drawing.Brush FillBrush = Pen.Brush;
						Drawing.PointF[][] Buffer = Path[I];
						foreach ( Drawing.PointF[] P in Buffer ) {
							// DrawLines needs at least two points, so a single point is drawn as a
							// one-pixel square.
							if ( P.Length == 1 ) {
								R.Location = P[0];
								G.FillRectangle( FillBrush, R );
							} else G.DrawLines( Pen, P );
						}
					}
				}
				G.SmoothingMode = Drawing2D.SmoothingMode.Default;
				// The scale of 8 pixels per unit makes the crosshair 16 by 32 pixels at any zoom;
				// it is rotated by -LC degrees.
				G.TranslateTransform( LX, LY );
				G.ScaleTransform( 8 * SX, 8 * SY );
				G.RotateTransform( -LC );
				G.DrawLine( PointerPen, -1, 0, 1, 0 );
				G.DrawLine( PointerPen, 0, -2, 0, 2 );
			} else {
				// Inactive view: no readout or pointer, and only Path[0] is drawn, all with
				// WorkPen.
				Drawing.Size S = ClientSize;
				float SX = (S.Width - (Space << 1)) / TableSize.Width;
				float SY = ((Space << 1) - S.Height) / (Scaled ? TableSize.Height : TableSize.Height * ShowMore);
				if ( Scaled ) {
					SX = Math.Min( SX, -SY );
					G.ScaleTransform( SX, -SX );
					SX = 1 / SX;
					SY = -SX;
					G.TranslateTransform( (S.Width * SX - TableSize.Width) * 0.5F, (S.Height * SY - TableSize.Height) * 0.5F );
					G.DrawRectangle( BorderPen, 0F, 0F, TableSize.Width, TableSize.Height );
				} else {
					G.TranslateTransform( S.Width >> 1, S.Height - Space );
					G.ScaleTransform( SX, SY );
					SX = 1 / SX;
					SY = 1 / SY;
					G.DrawRectangle( BorderPen, -TableSize.Width * 0.5F, 0F, TableSize.Width, TableSize.Height );
				}

				if ( Path != null ) {
					G.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias;
					Drawing.RectangleF R = new Drawing.RectangleF( 0, 0, Math.Abs( SX ), Math.Abs( SY ) );
					Drawing.Brush FillBrush = WorkPen.Brush;
					Drawing.PointF[][] Buffer = Path[0];
					foreach ( Drawing.PointF[] P in Buffer ) {
						if ( P.Length == 1 ) {
							R.Location = P[0];
							G.FillRectangle( FillBrush, R );
						} else G.DrawLines( WorkPen, P );
					}
				}
			}
		}
		public void SetLocation( float X, float Y, float Z )
		{
			LX = X;
			LY = Y;
			LZ = Z;
		}

		public void SetLocation( float X, float Y, float Z, float C )
		{
			LX = X;
			LY = Y;
			LZ = Z;
			LC = C;
		}

		private Drawing.Pen Border2Pen;
		private Drawing.Color myBackColor = Drawing.Color.White;
		/// <summary>
		/// Disabling remembers BackColor, greys the background and sets the border and work pens to
		/// alpha 90; enabling restores the colour and alpha 255. WorkPen's width is reset to 0
		/// either way.
		/// </summary>
		private void LinesView_EnabledChanged( object sender, EventArgs e )
		{
			if ( Enabled ) {
				BackColor = myBackColor;
				BorderPen = new Drawing.Pen( Drawing.Color.FromArgb( 255, BorderPen.Color ), BorderPen.Width );
				WorkPen = new Drawing.Pen( Drawing.Color.FromArgb( 255, WorkPen.Color ), 0F );
			} else {
				myBackColor = BackColor;
				BackColor = Drawing.SystemColors.GrayText;
				BorderPen = new Drawing.Pen( Drawing.Color.FromArgb( 90, BorderPen.Color ), BorderPen.Width );
				WorkPen = new Drawing.Pen( Drawing.Color.FromArgb( 90, WorkPen.Color ), 0F );
			}
		}

		private void LinesView_SizeChanged( object sender, EventArgs e )
		{
			// The transform depends on ClientSize, so a resize needs a full repaint.
			Invalidate();
		}
	}
}
