/*
 * Builds the operator-screen controls from registry keys and connects them to command links. Each
 * Set method creates a control (or reuses the shared ToolPathBox or ProgressBar), adds it to the
 * given collection and applies bounds, colours, font and flags read from the key, using defaults
 * for missing entries. It then calls NormalMode. Only when that returns true and the control is
 * enabled does it fetch a Link with GetLink and store it in the control's Tag; in the other mode
 * some controls switch to an edit or read-only state. The event handlers read that Link back from
 * Tag and call its Command.Method with a Flag such as Enabled, Set, Get, Down or Up. For the
 * Enabled probe, Link.Enabled is cleared first, so the command must set it back to true before Set
 * or Down is sent. GetInformation builds a comma-separated summary of the modal codes for one
 * block.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using Microsoft.Win32;
using JalreRio;
using RadTPro;
using RadTPro.Tools;

namespace RadTPro
{
	public partial class Interface
	{
		#region Parsing

		/// <summary>
		/// Builds the summary from three parts: the modal state flags, the F word, and the codes of
		/// the block's interrupt entry. All parts are joined with commas, and the whole string is
		/// prefixed with _ActiveCodes.
		/// </summary>
		string GetInformation(int Block)
		{
			var CB = SolteZa.MainPath.BlockArray[Block];
			string _Codes = (G91 ? "G91," : "G90,") + (G99 ? "G99," : "G98,") + "G" + CurrentReference;
			// Velocity is multiplied by 60 and rounded to one decimal, so a velocity of 2.5 gives
			// "F150". The trailing comma added here means _Codes always ends in a comma.
			_Codes += ",F" + Math.Round(CB.Velocity * 60, 1) + ",";
			// The sign of Interrupt is ignored, and the value is shifted to a zero-based index. An
			// Interrupt of -3 or 3 selects Interrupts[2]; an Interrupt of 0 would give index -1.
			var C = Interrupts[Math.Abs(CB.Interrupt) - 1];
			if (C.LInt != null)
			{
				foreach (var L in C.LInt)
				{
					// NaN marks a code with no number, so only the upper-cased link text is
					// written. A link "m3" with NaN gives "M3,", and a link "s" with value 1200
					// gives "S1200,".
					if (!double.IsNaN(L.Value))
						_Codes += L.Link.Text.ToUpper() + L.Value + ",";
					else _Codes += L.Link.Text.ToUpper() + ",";
				}
			}
			if (C.CInt != null)
			{
				foreach (var L in C.CInt)
				{
					if (!double.IsNaN(L.Value))
						_Codes += L.Link.Text.ToUpper() + L.Value + ",";
					else _Codes += L.Link.Text.ToUpper() + ",";
				}
			}
			// The string always ends with a comma from the F part or the last code, so dropping
			// the final character removes only that separator.
			return _ActiveCodes + _Codes.Substring(0, _Codes.Length - 1);
		}
		#endregion
		#region Available interfaces

		void SetSetting(RegistryKey Reg, Control.ControlCollection Controls)
		{
			ParameterEditor P = new ParameterEditor();Controls.Add(P);
			P.Bounds = GetRect(Reg);
			P.BringToFront();

			P.Font = Registry.GetFont(Reg, P.Parent.Font);
			P.BackColor = Registry.GetColor(Reg, "BackColor", P.BackColor);
			P.ForeColor = Registry.GetColor(Reg, "ForeColor", SystemColors.ControlText);
			P.Font = Registry.GetFont(Reg, Interface.Platform.Font);
			P.Enabled = Registry.GetBool(Reg, "Enabled", true);
			// When NormalMode is false, the editor is put into EditMode and gets no machine key.
			if (NormalMode(P, Reg, ""))
			{
				if (P.Enabled)
				{
					P.Machine = Machine;
					// A non-empty "Registry" entry opens that subkey under Machine. An empty entry
					// makes the editor work on the Machine key itself.
					var D = Registry.GetStr(Reg, "Registry", "General", "Display,GCode,General,System");
					if (D.Length > 0)
						P.PartReg = Machine.CreateSubKey(D);
					else
						P.PartReg = Machine;
				}
			}
			else
				P.EditMode();
		}

		/// <summary>
		/// Does nothing when the active tab has no tool path box. Otherwise it selects the block
		/// there and raises ToolPathChanged.
		/// </summary>
		void GCodeBox_BlockChanged(int Block)
		{
			if (myActiveTab.ToolPathBox != null)
			{
				myActiveTab.ToolPathBox.SelectedBlock = Block;
				//So they can hear it!
				ToolPathChanged = true;
			}
		}

		/// <summary>
		/// Passes the block index on to h only when h is assigned; otherwise the request is
		/// dropped.
		/// </summary>
		void GCodeBox_RunFromHere(int Block)
		{
			if (h != null)
				h(Block);
		}

		void SetLocation(RegistryKey Reg, Control.ControlCollection Controls, Tabs ParentTab)
		{
			LocationBox O = new LocationBox();
			Controls.Add(O);
			O.BringToFront();

			O.Bounds = GetRect(Reg);
			O.BackColor = Registry.GetColor(Reg, "BackColor", SystemColors.ScrollBar);
			O.ForeColor = Registry.GetColor(Reg, "ForeColor", SystemColors.ControlText);
			O.Font = Registry.GetFont(Reg, Interface.Platform.Font);
			O.Enabled = Registry.GetBool(Reg, "Enabled", true);
			O.Initialize(DIS(Registry.GetStr(Reg, "Text", "")), Registry.GetStr(Reg, "TextFormat", "0000.000000"),
				Registry.GetStr(Reg, "Axes", "", "[activeaxis]"));

			// The Relative entry decides which slot on ParentTab receives the box. A later
			// location box with the same setting replaces the earlier one in that slot.
			bool Relative = Registry.GetBool(Reg, "Relative", false);
			if (NormalMode(O, Reg, ""))
			{
				if (O.Enabled)
				{
					if (Relative)
					{
						O.Relative = true;
						ParentTab.RelativeLocationBox = O;
					}
					else
					{
						O.Relative = false;
						ParentTab.LocationBox = O;
					}
					// A double-click shows every axis position in a message box, whatever the box
					// displays.
					O.MouseDoubleClick += O_MouseDoubleClick;
				}
			}
		}

		void O_MouseDoubleClick(object sender, MouseEventArgs e)
		{
			string M = "";
			for (int i = 0; i < SolteZa.AxisCount; i++)
				M += SolteZa.Axes[i].Name + " : " + SolteZa.Location[i].ToString("0.0###########") + "\n";
			MessageBox.Show(M, "Location");
		}

		void SetToolPath(RegistryKey Reg, Control.ControlCollection Controls, Tabs ParentTab)
		{
			// The bounds are stored on myActiveTab before the control is placed, and they are
			// applied to the control further down.
			myActiveTab.ToolPathBoxBound = GetRect(Reg);
			ToolPathBox O;
			// Outside edit mode, the single ToolPathBox instance is reused. Adding it to this
			// collection moves it here from any previous parent.
			if (EditMode) O = new ToolPathBox();
			else O = ToolPathBox;

			Controls.Add(O);
			O.BringToFront();

			// The first word picks the primary side, and the rest is searched for the secondary
			// side. "LeftBottom" gives Left and Bottom, "TopRight" gives Top and Right. Any
			// unrecognised value falls through to Bottom, with Right unless the text contains
			// "left".
			string Align = Registry.GetStr(Reg, "Align", "BottomRight",
				"LeftTop,LeftBottom,RightTop,RightBottom,TopLeft,TopRight,BottomLeft,BottomRight").Trim().ToLower();
			if (Align.StartsWith("left"))
			{
				O.PrimaryAlign = TabAlignment.Left;
				O.SecondaryAlign = Align.Contains("bottom") ? TabAlignment.Bottom : TabAlignment.Top;
			}
			else if (Align.StartsWith("right"))
			{
				O.PrimaryAlign = TabAlignment.Right;
				O.SecondaryAlign = Align.Contains("bottom") ? TabAlignment.Bottom : TabAlignment.Top;
			}
			else if (Align.StartsWith("top"))
			{
				O.PrimaryAlign = TabAlignment.Top;
				O.SecondaryAlign = Align.Contains("right") ? TabAlignment.Right : TabAlignment.Left;
			}
			else
			{
				O.PrimaryAlign = TabAlignment.Bottom;
				O.SecondaryAlign = Align.Contains("left") ? TabAlignment.Left : TabAlignment.Right;
			}
			O.Bounds = myActiveTab.ToolPathBoxBound;
			// Each default is the control's current value, so a missing registry entry leaves that
			// property unchanged.
			O.TransparentEnabled = Registry.GetBool(Reg, "TransparentEnabled", O.TransparentEnabled);
			O.BackColor = Registry.GetColor(Reg, "BackColor", O.BackColor);
			O.ForeColor = Registry.GetColor2(Reg, "ForeColor", O.ForeColor);
			O.DoneColor = Registry.GetColor2(Reg, "DoneColor", O.DoneColor);
			O.TraverseColor = Registry.GetColor2(Reg, "TraverseColor", O.TraverseColor);
			O.WorkColor = Registry.GetColor2(Reg, "WorkColor", O.WorkColor);
			O.BorderColor = Registry.GetColor2(Reg, "BorderColor", O.BorderColor);
			O.TableColor = Registry.GetColor2(Reg, "TableColor", O.TableColor);
			O.PointerColor = Registry.GetColor2(Reg, "PointerColor", O.PointerColor);
			O.GridColor = Registry.GetColor2(Reg, "GridColor", O.GridColor);
			O.FrameColor = Registry.GetColor2(Reg, "FrameColor", O.FrameColor);
			O.Font = Registry.GetFont(Reg, Interface.Platform.Font);
			O.ShowTime = Registry.GetInt(Reg, "ShowTime", O.ShowTime);
			O.FlatDesignBorder = Registry.GetBool(Reg, "FlatDesignBorder", O.FlatDesignBorder);
			O.FlatBorder = Registry.GetBool(Reg, "FlatBorder", O.FlatBorder);
			O.Enabled = Registry.GetBool(Reg, "Enabled", O.Enabled);
			O.SetTableLimit();

			// Only an enabled box in normal mode is registered as the tab's tool path box. In the
			// other mode the box switches to EditMode.
			if (NormalMode(O, Reg, ""))
			{
				if (O.Enabled)
					ParentTab.ToolPathBox = O;
			}
			else
				O.EditMode();
		}

		void SetProgressBar(RegistryKey Reg, Control.ControlCollection Controls)
		{
			// The one shared ProgressBar is moved into this collection rather than created anew.
			ProgBar O = ProgressBar;
			Controls.Add(O);
			O.BringToFront();

			O.Bounds = GetRect(Reg);
			// When the Simulation flag under Brineto is set, SimulationColor (default
			// LightSkyBlue) replaces BackColor, so the bar's background shows simulation mode.
			O.BackColor = Registry.GetBool(Interface.Brineto, "Simulation", false) ?
				Registry.GetColor(Reg, "SimulationColor", Color.LightSkyBlue) : Registry.GetColor(Reg, "BackColor", O.BackColor);
			O.Font = Registry.GetFont(Reg, Interface.Platform.Font);
			O.ForeColor = Registry.GetColor(Reg, "ForeColor", SystemColors.ControlText);
			O.BarColor = Registry.GetColor(Reg, "BarColor", Color.LimeGreen);
			O.ErrorColor = Registry.GetColor(Reg, "ErrorColor", Color.Red);
			// The result of NormalMode is ignored here; no link or handler is attached to the
			// progress bar.
			NormalMode(O, Reg, "");
		}

		void SetValue(RegistryKey Reg, Control.ControlCollection Controls)
		{
			TextBox T = new TextBox();
			Controls.Add(T);
			T.BringToFront();
			T.AcceptsReturn = true;
			T.Bounds = GetRect(Reg);
			T.BackColor = Registry.GetColor(Reg, "BackColor", T.BackColor);
			T.ForeColor = Registry.GetColor(Reg, "ForeColor", SystemColors.ControlText);
			T.Font = Registry.GetFont(Reg, Interface.Platform.Font);
			T.Enabled = Registry.GetBool(Reg, "Enabled", true);

			// H is the row height the box should sit in. With BlockHeight 30, Height 1 and Space
			// 4, H is 26. GetTextAlign uses H to shift the box vertically inside that row.
			int H = Convert.ToInt32(BlockHeight * Registry.GetFloat(Reg, "Height", 1) - Space);
			GetTextAlign(T, Registry.GetContentAlign(Reg, "TextAlign", ContentAlignment.MiddleLeft), H);

			int Precision = Registry.GetInt(Reg, "Precision", 3);
			if (NormalMode(T, Reg, "[value]"))
			{
				if (T.Enabled)
				{
					// Without a link, the box is disabled and gets no handlers, so edits are never
					// sent.
					Link O = GetLink(Reg, "[value]");
					if (O == null)
					{
						T.Enabled = false;
						return;
					}
					O.Reg = Reg;
					O.Precision = Precision;
					O.Parent = T;
					T.Tag = O;

					// KeyPress handles Enter and Escape, and Validating commits the text when
					// focus leaves.
					T.KeyPress += ValueKeyPress;
					T.Validating += ValueValidating;
				}
			}
			else
			{
				// In the other mode, the box only shows text: it is read-only with shortcuts
				// turned off.
				T.ReadOnly = true;
				T.ShortcutsEnabled = false;
			}
		}

		/// <summary>
		/// Top alignments change only the horizontal text alignment. Middle alignments move the box
		/// down by half the spare height, and bottom alignments by all of it. With H 26 and a box
		/// height of 20, Middle adds 3 and Bottom adds 6.
		/// </summary>
		void GetTextAlign(TextBox O, ContentAlignment C, int H)
		{
			switch (C)
			{
				case ContentAlignment.TopLeft:
				O.TextAlign = HorizontalAlignment.Left;
				break;
				case ContentAlignment.TopCenter:
				O.TextAlign = HorizontalAlignment.Center;
				break;
				case ContentAlignment.TopRight:
				O.TextAlign = HorizontalAlignment.Right;
				break;
				case ContentAlignment.MiddleLeft:
				O.Top += (H - O.Height) / 2;
				O.TextAlign = HorizontalAlignment.Left;
				break;
				case ContentAlignment.MiddleCenter:
				O.Top += (H - O.Height) / 2;
				O.TextAlign = HorizontalAlignment.Center;
				break;
				case ContentAlignment.MiddleRight:
				O.Top += (H - O.Height) / 2;
				O.TextAlign = HorizontalAlignment.Right;
				break;
				case ContentAlignment.BottomLeft:
				O.Top += H - O.Height;
				O.TextAlign = HorizontalAlignment.Left;
				break;
				case ContentAlignment.BottomCenter:
				O.Top += H - O.Height;
				O.TextAlign = HorizontalAlignment.Center;
				break;
				case ContentAlignment.BottomRight:
				O.Top += H - O.Height;
				O.TextAlign = HorizontalAlignment.Right;
				break;
			}
		}

		void ValueValidating(object sender, CancelEventArgs e)
		{
			// A null e means the call came from ValueKeyPress on Enter. A real Validating event
			// fired while ValueKeyPressInside is set is ignored, so the value is not committed
			// twice.
			if (e != null)
				if (ValueKeyPressInside) return;
			TextBox T = (TextBox)sender;
			if (T.Tag != null)
			{
				Link O = (Link)T.Tag;
				if (!O.Enabled) return;
				// NewParameter commands take the raw text, and Set is sent on every validation.
				if ((O.Command.Type & CommandType.NewParameter) != 0)
				{
					O.Text = T.Text;
					O.Command.Method(O, Flag.Set);
				}
				else
				{
					// Commas are turned into points so either decimal sign is accepted; text that
					// fails to parse is not sent.
					string Text = T.Text.Replace(",", ".");
					double V;
					if (!double.TryParse(Text, System.Globalization.NumberStyles.Float, Registry.Culture.NumberFormat, out V))
						return;
					// The value is rounded to the link's precision before comparing, so Set is
					// sent only on a real change. With Precision 3, typing "1,23456" gives 1.235;
					// if the link already holds 1.235, nothing is sent.
					V = Math.Round(V, O.Precision);
					if (O.Value != V)
					{
						O.Value = V;
						O.Command.Method(O, Flag.Set);
						// The box is rewritten from O.Value after Set, so it shows whatever the
						// command left there, and the caret moves to the end.
						T.Text = Math.Round(O.Value, O.Precision).ToString(Registry.Culture.NumberFormat);
						T.SelectionStart = T.Text.Length;
					}
				}
			}
		}

		void ValueKeyPress(object sender, KeyPressEventArgs e)
		{
			// The flag is kept set for the whole keystroke, so a Validating event raised inside it
			// returns early.
			ValueKeyPressInside = true;
			if (e.KeyChar == 13)
				ValueValidating(sender, null);
			else if (e.KeyChar == 27)
			{
				TextBox T = (TextBox)sender;
				if (T.Tag != null)
				{
					Link O = (Link)T.Tag;
					// Escape asks the command for the current state with Flag.Get, then restores
					// the box from the link's Text or Value.
					O.Command.Method(O, Flag.Get);
					T.Text = (O.Command.Type & CommandType.NewParameter) != 0 ? O.Text : O.Value.ToString();
				}
			}
			ValueKeyPressInside = false;
		}

		void SetGage(RegistryKey Reg, Control.ControlCollection Controls)
		{
			UserControl O = new UserControl();
			Controls.Add(O);
			O.Bounds = GetRect(Reg);
			O.BackColor = Registry.GetColor(Reg, "BackColor", O.BackColor);
			O.ForeColor = Registry.GetColor(Reg, "ForeColor", SystemColors.ControlText);
			O.Enabled = Registry.GetBool(Reg, "Enabled", true);
			// No event handlers are attached here; the link only records this control as its
			// Parent and sits in Tag.
			if (NormalMode(O, Reg, "[value]"))
			{
				if (O.Enabled)
				{
					Link L = GetLink(Reg, "[value]");
					if (L != null)
					{
						L.Reg = Reg;
						L.Parent = O;
						O.Tag = L;
					}
				}
			}
		}

		//Plain Labels
		void SetLabel(RegistryKey Reg, Control.ControlCollection Controls)
		{
			Label O = new Label();
			Controls.Add(O);
			Rectangle Rectangle = GetRect(Reg);
			// A non-zero Border grows the rectangle by Border on every side. With (10,10,100,20)
			// and Border 2, it becomes (8,8,104,24). The label is then sent behind the other
			// controls in the collection.
			int Border = Registry.GetInt(Reg, "Border", 0);
			if (Border != 0)
			{
				Rectangle = new Rectangle(Rectangle.Left - Border, Rectangle.Top - Border,
					Rectangle.Width + 2 * Border, Rectangle.Height + 2 * Border);
				O.SendToBack();
			}
			O.Bounds = Rectangle;
			O.BackColor = Registry.GetColor(Reg, "BackColor", O.BackColor);
			O.ForeColor = Registry.GetColor(Reg, "ForeColor", SystemColors.ControlText);
			O.Font = Registry.GetFont(Reg, Interface.Platform.Font);
			O.TextAlign = Registry.GetContentAlign(Reg, "TextAlign", ContentAlignment.MiddleCenter);
			O.ImageAlign = Registry.GetContentAlign(Reg, "ImageAlign", ContentAlignment.MiddleCenter);
			O.Text = DIS(Registry.GetStr(Reg, "Text", ""));
			O.Image = GetImage(Reg, O.Size);
			O.Enabled = Registry.GetBool(Reg, "Enabled", true);
			string Format = Registry.GetStr(Reg, "Format", "0.0");
			if (NormalMode(O, Reg, "[value]"))
			{
				if (O.Enabled)
				{
					Link L = GetLink(Reg, "[value]");
					if (L != null)
					{
						// The link keeps the label's text and the number format (default "0.0")
						// alongside the control.
						L.Reg = Reg;
						L.Text = O.Text;
						L.Format = Format;
						L.Parent = O;
						O.Tag = L;
					}
				}
			}
		}

		//Visual CheckBox (Same as Toggle but without highlight)
		void SetCheckBox(RegistryKey Reg, Control.ControlCollection Controls)
		{
			NewCheckBox O = new NewCheckBox();
			Controls.Add(O);
			O.BringToFront();

			O.Bounds = GetRect(Reg);
			O.BackColor = Registry.GetColor(Reg, "BackColor", O.BackColor);
			O.ForeColor = Registry.GetColor(Reg, "ForeColor", SystemColors.ControlText);
			O.Font = Registry.GetFont(Reg, Interface.Platform.Font);
			O.TextAlign = Registry.GetContentAlign(Reg, "TextAlign", ContentAlignment.MiddleCenter);
			O.Text = DIS(Registry.GetStr(Reg, "Text", ""));
			O.ImageAlign = Registry.GetContentAlign(Reg, "ImageAlign", ContentAlignment.MiddleLeft);
			O.Enabled = Registry.GetBool(Reg, "Enabled", true);
			if (NormalMode(O, Reg, "[toggle]"))
			{
				if (O.Enabled)
				{
					Link L = GetLink(Reg, "[toggle]");
					// Without a link, the check box is disabled and no handler is attached.
					if (L == null)
					{
						O.Enabled = false;
						return;
					}
					L.Reg = Reg;
					L.Parent = O;
					O.Tag = L;
					O.CheckedChanged += CheckBox_CheckedChanged;
				}
			}
		}

		void CheckBox_CheckedChanged(object sender, EventArgs e)
		{
			NewCheckBox O = (NewCheckBox)sender;
			var D = (Link)O.Tag;
			// Enabled is cleared before the probe, so the command must turn it back on. Otherwise
			// the checked state changes on screen but no value is sent.
			D.Enabled = false;
			Platform.Invoke(D.Command.Method, D, Flag.Enabled);
			if (D.Enabled)
			{
				// Checked maps to 1 and unchecked to 0, and the value is sent with Flag.Set
				// through Platform.Invoke.
				D.Value = (O.Checked ? 1 : 0);
				Platform.Invoke(D.Command.Method, D, Flag.Set);
			}
		}

		//This is a part of check box yet! Lets people highlight by two color, pushing back and forth 
		void SetToggle(RegistryKey Reg, Control.ControlCollection Controls)
		{
			CheckBox O = new CheckBox();
			Controls.Add(O);
			O.BringToFront();

			O.Bounds = GetRect(Reg);
			O.BackColor = Registry.GetColor(Reg, "BackColor", O.BackColor);
			// The ForeColor entry also becomes the flat border colour. Toggle_CheckedChanged later
			// uses that border colour as the unchecked text colour.
			O.ForeColor = O.FlatAppearance.BorderColor = Registry.GetColor(Reg, "ForeColor", SystemColors.ControlText);
			// HighlightColor is stored in CheckedBackColor and later used as the checked text
			// colour.
			O.FlatAppearance.CheckedBackColor = Registry.GetColor(Reg, "HighlightColor", O.ForeColor);
			O.Font = Registry.GetFont(Reg, Interface.Platform.Font);
			O.Appearance = Appearance.Button;
			O.FlatStyle = Registry.GetBool(Reg, "Flat", false) ? FlatStyle.Flat : FlatStyle.Standard;
			bool colors = true;
			// With the standard style, MouseDownBackColor and MouseOverBackColor hold the
			// unchecked and checked backgrounds. colors stays true only when the two are equal,
			// meaning no distinct BackColor2 was given.
			if (O.FlatStyle == FlatStyle.Standard)
			{
				O.FlatAppearance.MouseDownBackColor = O.BackColor;
				O.FlatAppearance.MouseOverBackColor = Registry.GetColor(Reg, "BackColor2", O.BackColor);
				colors = O.FlatAppearance.MouseDownBackColor == O.FlatAppearance.MouseOverBackColor;
			}
			O.FlatAppearance.BorderSize = Registry.GetInt(Reg, "Border", 1);
			O.TextAlign = Registry.GetContentAlign(Reg, "TextAlign", ContentAlignment.MiddleCenter);
			O.Text = DIS(Registry.GetStr(Reg, "Text", ""));
			// ImageKey holds the HighlightText entry, which is shown in place of Text while the
			// toggle is checked.
			O.ImageKey = DIS(Registry.GetStr(Reg, "HighlightText", ""));
			O.ImageAlign = Registry.GetContentAlign(Reg, "ImageAlign", ContentAlignment.MiddleCenter);
			O.Image = GetImage(Reg, O.Size);
			O.Enabled = Registry.GetBool(Reg, "Enabled", true);
			string D;
			// Values other than the two listed leave the control's default text-image relation in
			// place.
			if ((D = Registry.GetStr(Reg, "ImageTextRelation", "imagebeforetext", "ImageBeforeText,TextBeforeImage").ToLower(Registry.Culture)) != null)
				switch (D)
				{
					case "imagebeforetext":
						O.TextImageRelation = TextImageRelation.ImageBeforeText; break;
					case "textbeforeimage":
						O.TextImageRelation = TextImageRelation.TextBeforeImage; break;
				}
			if (!Registry.GetExist(Reg, "BackColor"))
				if (colors) O.UseVisualStyleBackColor = true;

			if (NormalMode(O, Reg, "[toggle]"))
			{
				if (O.Enabled)
				{
					Link L = GetLink(Reg, "[toggle]");
					if (L == null)
					{
						O.Enabled = false;
						return;
					}
					L.Reg = Reg;
					// The link keeps the normal image, the highlight image and the plain text, so
					// each state can be restored on toggle.
					L.UImage = O.Image;
					L.DImage = GetHImage(Reg, O.Size);
					L.Text = O.Text;
					L.Parent = O;
					O.Tag = L;
					O.CheckedChanged += Toggle_CheckedChanged;
				}
			}
		}

		void Toggle_CheckedChanged(object sender, EventArgs e)
		{
			CheckBox O = (CheckBox)sender;
			var D = (Link)O.Tag;
			D.Enabled = false;
			Platform.Invoke(D.Command.Method, D, Flag.Enabled);
			if (D.Enabled)
			{
				// E is true only for the standard style with two different backgrounds. Only then
				// is the background swapped between them.
				bool E = O.FlatStyle == FlatStyle.Standard & O.FlatAppearance.MouseOverBackColor != O.FlatAppearance.MouseDownBackColor;
				if (O.Checked)
				{
					if (E)
						O.BackColor = O.FlatAppearance.MouseOverBackColor;
					O.ForeColor = O.FlatAppearance.CheckedBackColor;
					if (O.ImageKey.Length > 0)
						O.Text = O.ImageKey;
					if (D.DImage != null)
						O.Image = D.DImage;
					// If the value already matches the new state, the handler returns before Set,
					// so the command is not told twice.
					if (D.Value != 1)
						D.Value = 1;
					else return;
				}
				else
				{
					// Unchecking restores the border colour as text colour, along with the link's
					// plain text and normal image.
					if (E)
						O.BackColor = O.FlatAppearance.MouseDownBackColor;
					O.ForeColor = O.FlatAppearance.BorderColor;
					O.Text = D.Text;
					O.Image = D.UImage;
					if (D.Value != 0)
						D.Value = 0;
					else return;
				}
				Platform.Invoke(D.Command.Method, D, Flag.Set);
			}
		}

		void SetButton(RegistryKey Reg, Control.ControlCollection Controls)
		{
			Button B = new Button();
			Controls.Add(B);
			B.BringToFront();

			B.Bounds = GetRect(Reg);
			B.BackColor = Registry.GetColor(Reg, "BackColor", B.BackColor);
			B.ForeColor = Registry.GetColor(Reg, "ForeColor", SystemColors.ControlText);
			B.Font = Registry.GetFont(Reg, Interface.Platform.Font);
			B.TextAlign = Registry.GetContentAlign(Reg, "TextAlign", ContentAlignment.MiddleCenter);
			B.ImageAlign = Registry.GetContentAlign(Reg, "ImageAlign", ContentAlignment.MiddleCenter);
			B.FlatStyle = Registry.GetBool(Reg, "Flat", false) ? FlatStyle.Flat : FlatStyle.Standard;
			// The border size is read with the "[int+]" option.
			B.FlatAppearance.BorderSize = Registry.GetInt(Reg, "Border", 1, "[int+]");
			B.Text = DIS(Registry.GetStr(Reg, "Text", ""));
			string D;
			if ((D = Registry.GetStr(Reg, "ImageTextRelation", "imagebeforetext", "ImageBeforeText,TextBeforeImage").ToLower(Registry.Culture)) != null)
				switch (D)
				{
					case "imagebeforetext":
						B.TextImageRelation = TextImageRelation.ImageBeforeText; break;
					case "textbeforeimage":
						B.TextImageRelation = TextImageRelation.TextBeforeImage; break;
				}
			B.Image = GetImage(Reg, B.Size);
			if (!Registry.GetExist(Reg, "BackColor"))
				B.UseVisualStyleBackColor = true;
			B.Enabled = Registry.GetBool(Reg, "Enabled", true);
			bool Click = Registry.GetBool(Reg, "Click", false);
			if (NormalMode(B, Reg, "[function]"))
			{
				if (B.Enabled)
				{
					Link L = GetLink(Reg, "[function]");
					if (L == null)
					{
						B.Enabled = false;
						return;
					}
					L.Reg = Reg;
					L.UImage = B.Image;
					L.DImage = GetHImage(Reg, B.Size);
					L.Parent = B;
					B.Tag = L;
					// With Click set, a single Down is sent on click and no Up is sent. Otherwise
					// mouse and Space key presses send Down on press and Up on release.
					if (Click)
						B.Click += BClick;
					else
					{
						B.KeyDown += BKeyDown;
						B.KeyUp += BKeyUp;
						B.MouseDown += BMouseDown;
						B.MouseUp += BMouseUp;
					}
				}
			}
		}

		/// <summary>
		/// Only the left button acts. Down is sent only if the command keeps Enabled set after the
		/// probe, but the pressed image is shown in either case.
		/// </summary>
		void BMouseDown(object sender, MouseEventArgs e)
		{
			if (e.Button == MouseButtons.Left)
			{
				Button O = (Button)sender;
				Link L = (Link)O.Tag;
				L.Enabled = false;
				L.Command.Method(L, Flag.Enabled);
				if (L.Enabled)
					L.Command.Method(L, Flag.Down);
				if (L.DImage != null) O.Image = L.DImage;
			}
		}

		/// <summary>
		/// Up is sent without an Enabled probe, and the normal image is restored.
		/// </summary>
		void BMouseUp(object sender, MouseEventArgs e)
		{
			if (e.Button == MouseButtons.Left)
			{
				Button O = (Button)sender;
				Link L = (Link)O.Tag;
				L.Command.Method(L, Flag.Up);
				O.Image = L.UImage;
			}
		}

		/// <summary>
		/// The Space key mirrors the mouse press: an Enabled probe, then Down, then the pressed
		/// image.
		/// </summary>
		void BKeyDown(object sender, KeyEventArgs e)
		{
			if (e.KeyData == Keys.Space)
			{
				Button O = (Button)sender;
				Link L = (Link)O.Tag;
				L.Enabled = false;
				L.Command.Method(L, Flag.Enabled);
				if (L.Enabled)
					L.Command.Method(L, Flag.Down);
				if (L.DImage != null)
					O.Image = L.DImage;
			}
		}

		/// <summary>
		/// Releasing Space sends Up and restores the normal image, like BMouseUp.
		/// </summary>
		void BKeyUp(object sender, KeyEventArgs e)
		{
			if (e.KeyData == Keys.Space)
			{
				Button O = (Button)sender;
				Link L = (Link)O.Tag;
				L.Command.Method(L, Flag.Up);
				O.Image = L.UImage;
			}
		}

		/// <summary>
		/// Click mode sends only the Enabled probe and Down, and leaves the button image unchanged.
		/// </summary>
		void BClick(object sender, EventArgs e)
		{
			Link L = (Link)((Button)sender).Tag;
			L.Enabled = false;
			L.Command.Method(L, Flag.Enabled);
			if (L.Enabled) L.Command.Method(L, Flag.Down);
		}
		#endregion
	}
}
