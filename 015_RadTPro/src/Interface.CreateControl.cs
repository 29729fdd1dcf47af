using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using Microsoft.Win32;
using JalreRio;

namespace RadTPro
{
    partial class Interface
    {

        /// <summary>
        /// Edit-mode background for a tab panel: a diagonal hatch overlaid with a block grid whose
        /// major lines fall on block edges and minor dotted lines on each subdivision.
        /// </summary>
        private void EditPanel_Paint(object sender, PaintEventArgs e)
        {
            Panel P = (Panel)sender;

            Color BackColor = P.BackColor;
            Color ForeColor = P.ForeColor;

            // The fore color is replaced by the midpoint of back and fore color, so the major grid
            // lines stay softer than the panel's own text color.
            ForeColor = Color.FromArgb((BackColor.R + ForeColor.R) >> 1, (BackColor.G + ForeColor.G) >> 1, (BackColor.B + ForeColor.B) >> 1);
            // Averaged a second time against the already blended fore color, giving a hatch color
            // one quarter of the way from back to fore; e.g. back 0 and fore 200 give 100 for the
            // major lines and 50 for the hatch.
            Color HatchColor = Color.FromArgb((BackColor.R + ForeColor.R) >> 1, (BackColor.G + ForeColor.G) >> 1, (BackColor.B + ForeColor.B) >> 1);

            //Create Pen and Brush Resources
            Pen GridPen = new Pen(ForeColor, 0);
            // With a single subdivision every line is a block edge, so the solid pen is dotted to
            // match the look of the minor lines.
            if (myGrid == 1)
                GridPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot;

            Pen GridPen2 = new Pen(HatchColor, 0);
            GridPen2.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot;

            // With a background image the hatch gaps are transparent so the image shows through;
            // without one they are filled with the panel's back color.
            System.Drawing.Drawing2D.HatchBrush HatchBrushNode = new System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.ForwardDiagonal, HatchColor, P.BackgroundImage == null ? BackColor : Color.Transparent);

            e.Graphics.FillRectangle(HatchBrushNode, 0, 0, P
            .Width, P
            .Height);

            //Draw Horizontal Registrations along the axe
            Rectangle Rect = System.Windows.Forms.Screen.PrimaryScreen.Bounds;

            // Spacing between adjacent grid lines: one block is split into myGrid parts, so every
            // myGrid-th line marks a block edge; e.g. BlockWidth 40, ScaleFactor 1.5, myGrid 4
            // gives 15 pixels. A myGrid of 0 would make this division infinite.
            float D = BlockWidth * ScaleFactor / myGrid;
            // Starting the counter at myGrid makes the first line drawn a major (block edge) line.
            int x = myGrid;

            // Lines run to the primary screen size rather than the panel size, so the grid covers
            // the panel however it is resized.
            for (float g = Space / 2f - 1; g < Rect.Width; g += D)
            {
                // The counter cycles 1..myGrid; the line drawn when it reaches myGrid uses the
                // major pen and resets it.
                if (x == myGrid)
                {
                    x = 1;
                    e.Graphics.DrawLine(GridPen, g, 0, g, Rect.Height);
                }
                else
                {
                    x += 1;
                    e.Graphics.DrawLine(GridPen2, g, 0, g, Rect.Height);
                }
            }

            //Draw Vertical Registrations along the axe
            D = BlockHeight * ScaleFactor / myGrid;
            x = myGrid;

            for (float g = Space / 2f - 1; g < Rect.Height; g += D)
            {
                if (x == myGrid)
                {
                    x = 1;
                    e.Graphics.DrawLine(GridPen, 0, g, Rect.Width, g);
                }
                else
                {
                    x += 1;
                    e.Graphics.DrawLine(GridPen2, 0, g, Rect.Width, g);
                }
            }
        }

        /// <summary>
        /// Edit-mode background for the platform form: same block grid as the tab panels, plus the
        /// separator line between the tab strip and the working area.
        /// </summary>
        private void EditPlatform_Paint(object sender, PaintEventArgs e)
        {
            Form F = (Form)sender;

            Color BackColor = F.BackColor;
            Color ForeColor = F.ForeColor;
            // Here the fore color is used unblended for the major lines and hatch, so only the
            // minor lines use the half-way color.
            Color HatchColor = Color.FromArgb((BackColor.R + ForeColor.R) >> 1, (BackColor.G + ForeColor.G) >> 1, (BackColor.B + ForeColor.B) >> 1);

            //Create Pen and Brush Resources
            Pen GridPen = new Pen(ForeColor, 0);
            if (myGrid == 1)
                GridPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot;

            Pen GridPen2 = new Pen(HatchColor, 0);
            GridPen2.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot;

            System.Drawing.Drawing2D.HatchBrush HatchBrushNode = new System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.BackwardDiagonal, ForeColor, BackColor);

            //Create Platform Layout
            e.Graphics.FillRectangle(HatchBrushNode, 0, 0, F.Width, F.Height);
            // PlatformLine holds both end points: X,Y is the start and Width,Height is the end
            // point, not a size.
            e.Graphics.DrawLine(GridPen, this.PlatformLine.X, this.PlatformLine.Y, this.PlatformLine.Width, this.PlatformLine.Height);

            //Draw Horizontal Registrations along the axe
            Rectangle Rect = System.Windows.Forms.Screen.PrimaryScreen.Bounds;

            // Tabs along the top or bottom split the form horizontally, so only the horizontal
            // grid lines need to skip the tab strip.
            bool LeftRight = (TabAlign == TabAlignment.Bottom) | (TabAlign == TabAlignment.Top);
            bool UpDown = (TabAlign == TabAlignment.Left) | (TabAlign == TabAlignment.Right);

            float D = BlockWidth * ScaleFactor / myGrid;
            int x = myGrid;

            for (float g = Space / 2f; g < Rect.Width; g += D)
            {
                int coord = (int)g;
                // Vertical lines past the separator are pushed right by Space so the grid on the
                // working area does not run through the tab strip gap.
                if (UpDown && coord > PlatformLine.X)
                    coord += Space;
                //Draw the Lines
                if (x == myGrid)
                {
                    x = 1;
                    e.Graphics.DrawLine(GridPen, coord, 0, coord, Rect.Height);
                }
                else
                {
                    x += 1;
                    e.Graphics.DrawLine(GridPen2, coord, 0, coord, Rect.Height);
                }
            }

            //Draw Vertical Registrations along the axe
            D = BlockHeight * ScaleFactor / myGrid;
            x = myGrid;

            for (float g = Space / 2f; g < Rect.Height; g += D)
            {
                int coord = (int)g;
                // Horizontal lines below the separator are pushed down by Space for tabs on the
                // top or bottom, mirroring the shift of the vertical lines.
                if (LeftRight && coord > PlatformLine.Y)
                    coord += Space;
                //Draw the Lines
                if (x == myGrid)
                {
                    x = 1;
                    e.Graphics.DrawLine(GridPen, 0, coord, Rect.Width, coord);
                }
                else
                {
                    x += 1;
                    e.Graphics.DrawLine(GridPen2, 0, coord, Rect.Width, coord);
                }
            }
        }

        /// <summary>
        /// Context menu handler in edit mode; items are matched by their displayed text, so
        /// renaming a menu item silently disables its case here.
        /// </summary>
        private void PlatformRCBase_Click(object sender, EventArgs e)
        {
            ToolStripDropDownItem Control = (ToolStripDropDownItem)sender;

            switch (Control.Text)
            {
                case "Add Button":
                    // The element's registry key is written first and the display rebuilt
                    // afterwards, so the new element is created from the values just stored.
                    AddButton(GetEName());
                    ReBuildDisplay();
                    break;
                case "Add Toggle":
                    AddToggle(GetEName());
                    ReBuildDisplay();
                    break;
                case "Add Check Box":
                    AddCheckBox(GetEName());
                    ReBuildDisplay();
                    break;
                case "Add Label":
                    AddLabel(GetEName());
                    ReBuildDisplay();
                    break;
                case "Add Value":
                    AddValue(GetEName());
                    ReBuildDisplay();
                    break;
                case "Add Signal":
                    AddSignal(GetEName());
                    ReBuildDisplay();
                    break;
                case "Add Scroll":
                    AddScroll(GetEName());
                    ReBuildDisplay();
                    break;
                case "Add Location":
                    AddLocation(GetEName());
                    ReBuildDisplay();
                    break;
                case "Add G-Code":
                    AddGCode(GetEName());
                    ReBuildDisplay();
                    break;
                case "Add Gage":
                    AddGage(GetEName());
                    ReBuildDisplay();
                    break;
                case "Add FilePart":
                    AddFilePart(GetEName());
                    ReBuildDisplay();
                    break;
                case "Add Tool Path":
                    AddToolPath(GetEName());
                    ReBuildDisplay();
                    break;
                case "Add Progress Bar":
                    AddProgressBar(GetEName());
                    ReBuildDisplay();
                    break;
                case "Add Setting Box":
                    AddSetting(GetEName());
                    ReBuildDisplay();
                    break;
                case "Add Tab":
                    // ECX arrives as a pixel position on the tab strip and is turned into a
                    // zero-based tab index; e.g. with TabWidth 80 a click at x 170 gives (169)/80
                    // = 2. The index is then written back into ECX.
                    ECX = (ECX - 1) / TabWidth;
                    // A tab slot that already exists is left untouched, so clicking an occupied
                    // slot adds nothing.
                    if (Tab[ECX] == null)
                    {
                        // Tab keys are named one-based, so index 2 is stored under "Tab3".
                        AddTab(Display.CreateSubKey(string.Concat("Tab", ECX + 1)));
                        ReBuildDisplay();
                        // The new tab is activated only after the rebuild, when its panel exists.
                        SetActiveTab(ECX);
                    }
                    break;
                case "Main Setting":
                    InvokeCommand("OpenSetting", true);
                    ReBuildDisplay();
                    break;
                case "Properties":
                    // The properties dialog reads which key to edit from ElementReg, so it must be
                    // set before the dialog opens.
                    ElementReg = BaseKey;
                    if (new EPropertyForm().ShowDialog() == DialogResult.OK)
                        ReBuildDisplay();
                    break;
                case "Minimize":
                    Platform.WindowState = FormWindowState.Minimized;
                    break;
                case "Exit":
                    Application.Exit();
                    break;
            }
        }

        /// <summary>
        /// Each Add method writes the full set of values for one element type; empty strings mean
        /// "use the default" when the element is later built. Position and size come from ECX, ECY,
        /// ECW and ECH.
        /// </summary>
        private void AddButton(RegistryKey Reg)
        {
            Reg.SetValue("BackColor", "");
            Reg.SetValue("Border", "");
            Reg.SetValue("Click", "False");
            Reg.SetValue("Enabled", "True");
            Reg.SetValue("Flat", "False");
            Reg.SetValue("FitImage", "");
            Reg.SetValue("Font", "");
            Reg.SetValue("FontSize", "");
            Reg.SetValue("FontStyle", "");
            Reg.SetValue("ForeColor", "");
            Reg.SetValue("Height", ECH.ToString());
            Reg.SetValue("HighlightImage", "");
            Reg.SetValue("Image", "");
            Reg.SetValue("ImageAlign", "MiddleCenter");
            Reg.SetValue("ImageTextRelation", "");
            Reg.SetValue("Left", ECX.ToString());
            Reg.SetValue("Link", "");
            Reg.SetValue("Text", "B");
            Reg.SetValue("TextAlign", "MiddleCenter");
            Reg.SetValue("Top", ECY.ToString());
            Reg.SetValue("Type", "Button");
            Reg.SetValue("Width", ECW.ToString());
        }

        private void AddToggle(RegistryKey Reg)
        {
            Reg.SetValue("BackColor", "");
            Reg.SetValue("Border", "");
            Reg.SetValue("Enabled", "True");
            Reg.SetValue("Font", "");
            Reg.SetValue("FitImage", "");
            Reg.SetValue("Flat", "False");
            Reg.SetValue("FontSize", "");
            Reg.SetValue("FontStyle", "");
            Reg.SetValue("ForeColor", "");
            Reg.SetValue("Height", ECH.ToString());
            Reg.SetValue("HighlightImage", "");
            Reg.SetValue("HighlightColor", "");
            Reg.SetValue("HighlightText", "");
            Reg.SetValue("Image", "");
            Reg.SetValue("ImageAlign", "MiddleCenter");
            Reg.SetValue("ImageTextRelation", "");
            Reg.SetValue("Left", ECX.ToString());
            Reg.SetValue("Link", "");
            Reg.SetValue("Text", "T");
            Reg.SetValue("TextAlign", "MiddleCenter");
            Reg.SetValue("Top", ECY.ToString());
            Reg.SetValue("Type", "Toggle");
            Reg.SetValue("Width", ECW.ToString());
        }

        private void AddCheckBox(RegistryKey Reg)
        {
            Reg.SetValue("BackColor", "");
            Reg.SetValue("Enabled", "True");
            Reg.SetValue("Font", "");
            Reg.SetValue("FontSize", "");
            Reg.SetValue("FontStyle", "");
            Reg.SetValue("ForeColor", "");
            Reg.SetValue("Height", ECH.ToString());
            Reg.SetValue("ImageAlign", "MiddleLeft");
            Reg.SetValue("Left", ECX.ToString());
            Reg.SetValue("Link", "");
            Reg.SetValue("Text", "T");
            Reg.SetValue("TextAlign", "MiddleCenter");
            Reg.SetValue("Top", ECY.ToString());
            Reg.SetValue("Type", "CheckBox");
            Reg.SetValue("Width", ECW.ToString());
        }

        private void AddLabel(RegistryKey Reg)
        {
            Reg.SetValue("BackColor", "");
            Reg.SetValue("Border", "");
            Reg.SetValue("Enabled", "True");
            Reg.SetValue("FitImage", false.ToString());
            Reg.SetValue("Font", "");
            Reg.SetValue("FontSize", "");
            Reg.SetValue("FontStyle", "");
            Reg.SetValue("ForeColor", "");
            Reg.SetValue("Height", ECH.ToString());
            Reg.SetValue("Image", "");
            Reg.SetValue("ImageAlign", "MiddleCenter");
            Reg.SetValue("Left", ECX.ToString());
            Reg.SetValue("Link", "");
            Reg.SetValue("Text", "B");
            Reg.SetValue("TextAlign", "MiddleCenter");
            Reg.SetValue("Top", ECY.ToString());
            Reg.SetValue("Type", "Label");
            Reg.SetValue("Width", ECW.ToString());
        }

        private void AddValue(RegistryKey Reg)
        {
            Reg.SetValue("BackColor", "");
            Reg.SetValue("Enabled", "True");
            Reg.SetValue("Font", "");
            Reg.SetValue("FontSize", "");
            Reg.SetValue("FontStyle", "");
            Reg.SetValue("ForeColor", "");
            Reg.SetValue("Height", ECH.ToString());
            Reg.SetValue("Left", ECX.ToString());
            Reg.SetValue("Link", "");
            Reg.SetValue("TextAlign", "MiddleCenter");
            Reg.SetValue("Top", ECY.ToString());
            Reg.SetValue("Type", "Value");
            Reg.SetValue("Width", ECW.ToString());
        }

        private void AddSignal(RegistryKey Reg)
        {
            Reg.SetValue("BackColor", "");
            Reg.SetValue("Enabled", "True");
            Reg.SetValue("Font", "");
            Reg.SetValue("FontSize", "");
            Reg.SetValue("FontStyle", "");
            Reg.SetValue("ForeColor", "");
            Reg.SetValue("Height", ECH.ToString());
            Reg.SetValue("Image", "");
            Reg.SetValue("ImageAlign", "LeftCenter");
            Reg.SetValue("Left", ECX.ToString());
            Reg.SetValue("Link", "");
            Reg.SetValue("SignalColor", "Green");
            Reg.SetValue("Text", "S");
            Reg.SetValue("TextAlign", "RightCenter");
            Reg.SetValue("Top", ECY.ToString());
            Reg.SetValue("Type", "Signal");
            Reg.SetValue("Width", ECW.ToString());
        }

        private void AddScroll(RegistryKey Reg)
        {
            Reg.SetValue("BackColor", "");
            Reg.SetValue("BackColor2", "");
            Reg.SetValue("Border", "");
            Reg.SetValue("Enabled", "True");
            Reg.SetValue("Flat", "False");
            Reg.SetValue("Font", "");
            Reg.SetValue("FontSize", "");
            Reg.SetValue("FontStyle", "");
            Reg.SetValue("ForeColor", "");
            Reg.SetValue("ForeColor2", "");
            // Taller elements are sized in whole multiples of the default cell so they still snap
            // to the grid.
            Reg.SetValue("Height", (2 * ECH).ToString());
            Reg.SetValue("Image", "");
            Reg.SetValue("ImageAlign", "MiddleCenter");
            Reg.SetValue("Left", ECX.ToString());
            Reg.SetValue("Link", "");
            Reg.SetValue("Text", "");
            Reg.SetValue("TextAlign", "MiddleCenter");
            Reg.SetValue("TextFormat", "#0");
            Reg.SetValue("Top", ECY.ToString());
            Reg.SetValue("Type", "Scroll");
            Reg.SetValue("Width", ECW.ToString());
        }

        private void AddLocation(RegistryKey Reg)
        {
            Reg.SetValue("Axes", "");
            Reg.SetValue("BackColor", "");
            Reg.SetValue("Enabled", "True");
            Reg.SetValue("Font", "Courier New");
            Reg.SetValue("FontSize", "");
            Reg.SetValue("FontStyle", "");
            Reg.SetValue("ForeColor", "");
            Reg.SetValue("Height", (2 * ECH).ToString());
            Reg.SetValue("Left", ECX.ToString());
            Reg.SetValue("Relative", "");
            Reg.SetValue("Text", "");
            Reg.SetValue("TextFormat", "0000.000000");
            Reg.SetValue("Top", ECY.ToString());
            Reg.SetValue("Type", "Location");
            Reg.SetValue("Width", (2 * ECW).ToString());
        }

        private void AddGCode(RegistryKey Reg)
        {
            Reg.SetValue("BackColor", "");
            Reg.SetValue("BackColor2", "");
            Reg.SetValue("Enabled", "True");
            Reg.SetValue("Font", "");
            Reg.SetValue("Font2", "");
            Reg.SetValue("FontSize", "");
            Reg.SetValue("FontSize2", "");
            Reg.SetValue("FontStyle", "");
            Reg.SetValue("FontStyle2", "");
            Reg.SetValue("ForeColor", "");
            Reg.SetValue("ForeColor2", "");
            Reg.SetValue("Height", (2 * ECH).ToString());
            Reg.SetValue("Image", "");
            Reg.SetValue("ImageAlign", "MiddleCenter");
            Reg.SetValue("ImageTextRelation", "");
            Reg.SetValue("Left", ECX.ToString());
            Reg.SetValue("LineFactor", "1");
            Reg.SetValue("Text", "");
            Reg.SetValue("TextAlign", "MiddleCenter");
            Reg.SetValue("Top", ECY.ToString());
            Reg.SetValue("Type", "GCode");
            Reg.SetValue("Width", (2 * ECW).ToString());
        }

        private void AddGage(RegistryKey Reg)
        {
            Reg.SetValue("BackColor", "");
            Reg.SetValue("Enabled", "True");
            Reg.SetValue("ForeColor", "");
            Reg.SetValue("Height", ECH.ToString());
            Reg.SetValue("Left", ECX.ToString());
            Reg.SetValue("Link", "");
            Reg.SetValue("Top", ECY.ToString());
            Reg.SetValue("Type", "Gage");
            Reg.SetValue("Width", ECW.ToString());
        }

        private void AddFilePart(RegistryKey Reg)
        {
            Reg.SetValue("BackColor", "");
            Reg.SetValue("BackColor2", "");
            Reg.SetValue("Enabled", "True");
            Reg.SetValue("Font", "");
            Reg.SetValue("Font2", "");
            Reg.SetValue("FontSize", "");
            Reg.SetValue("FontSize2", "");
            Reg.SetValue("FontStyle", "");
            Reg.SetValue("FontStyle2", "");
            Reg.SetValue("ForeColor", "");
            Reg.SetValue("ForeColor2", "");
            Reg.SetValue("Height", (2 * ECH).ToString());
            Reg.SetValue("Image", "");
            Reg.SetValue("ImageAlign", "MiddleCenter");
            Reg.SetValue("ImageTextRelation", "");
            Reg.SetValue("Left", ECX.ToString());
            Reg.SetValue("LineFactor", "1");
            Reg.SetValue("Text", "");
            Reg.SetValue("TextAlign", "MiddleCenter");
            Reg.SetValue("Top", ECY.ToString());
            Reg.SetValue("Type", "FilePart");
            Reg.SetValue("Width", (2 * ECW).ToString());
        }

        private void AddToolPath(RegistryKey Reg)
        {
            Reg.SetValue("BackColor", "");
            Reg.SetValue("Align", "BottomRight");
            Reg.SetValue("BorderColor", "");
            Reg.SetValue("DoneColor", "");
            Reg.SetValue("Enabled", "True");
            Reg.SetValue("Font", "");
            Reg.SetValue("FontSize", "");
            Reg.SetValue("FontStyle", "");
            Reg.SetValue("ForeColor", "");
            Reg.SetValue("FrameColor", "");
            Reg.SetValue("Grid", "100");
            Reg.SetValue("GridColor", "");
            Reg.SetValue("Height", (4 * ECH).ToString());
            Reg.SetValue("Left", ECX.ToString());
            Reg.SetValue("PointerColor", "");
            Reg.SetValue("ShowTime", "4000");
            Reg.SetValue("SmallPointer", "False");
            Reg.SetValue("Top", ECY.ToString());
            Reg.SetValue("TransparentEnabled", "False");
            Reg.SetValue("TraverseColor", "");
            Reg.SetValue("Type", "ToolPath");
            Reg.SetValue("Width", (4 * ECW).ToString());
            Reg.SetValue("WorkColor", "");

        }

        private void AddProgressBar(RegistryKey Reg)
        {
            Reg.SetValue("BackColor", "");
            Reg.SetValue("Enabled", "True");
            Reg.SetValue("Font", "");
            Reg.SetValue("FontSize", "");
            Reg.SetValue("FontStyle", "");
            Reg.SetValue("ForeColor", "");
            Reg.SetValue("Height", ECH.ToString());
            Reg.SetValue("Left", ECX.ToString());
            Reg.SetValue("Top", ECY.ToString());
            Reg.SetValue("Type", "ProgressBar");
            Reg.SetValue("Width", (4 * ECW).ToString());
        }

        private void AddSetting(RegistryKey Reg)
        {
            Reg.SetValue("BackColor", "");
            Reg.SetValue("Enabled", "True");
            Reg.SetValue("Font", "");
            Reg.SetValue("FontSize", "");
            Reg.SetValue("FontStyle", "");
            Reg.SetValue("ForeColor", "");
            Reg.SetValue("Height", (4 * ECH).ToString());
            Reg.SetValue("Left", ECX.ToString());
            Reg.SetValue("Registry", "");
            Reg.SetValue("Text", "");
            Reg.SetValue("Top", ECY.ToString());
            Reg.SetValue("Type", "SettingBox");
            Reg.SetValue("Width", (4 * ECW).ToString());

        }

        private void AddTab(RegistryKey Reg)
        {
            Reg.SetValue("BackColor", "");
            Reg.SetValue("Enabled", "True");
            Reg.SetValue("BackgroundImage", "");
            Reg.SetValue("BackgroundImageLayout", "Stretch");
            Reg.SetValue("FitImage", "None");
            Reg.SetValue("Font", "");
            Reg.SetValue("FontSize", "");
            Reg.SetValue("FontStyle", "");
            Reg.SetValue("ForeColor", "");
            Reg.SetValue("Image", "");
            Reg.SetValue("ImageAlign", "MiddleCenter");
            Reg.SetValue("ImageTextRelation", "");
            Reg.SetValue("Text", "T");
            Reg.SetValue("TextAlign", "MiddleCenter");
        }

        /// <summary>
        /// Builds a signal lamp from its registry key and, outside edit mode, binds it to its
        /// machine link.
        /// </summary>
        private void SetSignal(RegistryKey Reg, Control.ControlCollection Controls)
        {
            Signal Signal = new Signal();
            Controls.Add(Signal);
            // Sent to the back so overlapping elements drawn later stay on top of the lamp.
            Signal.SendToBack();
            Signal.Bounds = this.GetRect(Reg);

            Signal.BackColor = Registry.GetColor(Reg, "BackColor", Signal.BackColor);
            Signal.ForeColor = Registry.GetColor(Reg, "ForeColor", SystemColors.ControlText);

            Signal.Font = Registry.GetFont(Reg, Platform.Font);
            Signal.TextAlign = Registry.GetContentAlign(Reg, "TextAlign", ContentAlignment.MiddleLeft);
            Signal.ImageAlign = Registry.GetContentAlign(Reg, "ImageAlign", ContentAlignment.MiddleRight);

            Signal.Text = DIS(Registry.GetStr(Reg, "Text", ""));
            Signal.Image = GetImage(Reg, Signal.Size);

            Signal.Enabled = Registry.GetBool(Reg, "Enabled", true);

            Signal.SignalColors Value;
            // On an unrecognized name TryParse leaves Value as the enum default.
            Enum.TryParse(Registry.GetStr(Reg, "SignalColor", "Green", "Green,Red,Yellow"), true, out Value);
            Signal.SignalColor = Value;

            // Linking is done only when NormalMode accepts the element and it is enabled; a
            // missing link disables the lamp instead of failing.
            if (NormalMode(Signal, Reg, "[signal]"))
                if (Signal.Enabled)
                {
                    Link Link = GetLink(Reg, "[signal]");
                    if (Link == null)
                    {
                        Signal.Enabled = false;
                        return;
                    }
                    Link.Reg = Reg;
                    Link.Parent = Signal;
                    Signal.Tag = Link;
                }
        }

        /// <summary>
        /// Builds a vertical scroll bar whose value, once linked, is written to the machine through
        /// the link's command.
        /// </summary>
        private void SetScroll(RegistryKey Reg, Control.ControlCollection Controls)
        {
            VerticalScrollBar Scroll = new VerticalScrollBar();
            Controls.Add(Scroll);
            Scroll.BringToFront();
            Scroll.Bounds = this.GetRect(Reg);
            Scroll.TextFormat = Registry.GetStr(Reg, "TextFormat", "#0");

            Scroll.BackColor = Registry.GetColor(Reg, "BackColor", SystemColors.ScrollBar);
            Scroll.Slider.BackColor = Registry.GetColor(Reg, "BackColor2", SystemColors.Control);
            // Without a stored slider color the visual-style button color is used, so the default
            // look follows the system theme.
            if (!Registry.GetExist(Reg, "BackColor2"))
                Scroll.Slider.UseVisualStyleBackColor = true;

            Scroll.ForeColor = Registry.GetColor(Reg, "ForeColor", SystemColors.ControlText);
            Scroll.Slider.ForeColor = Registry.GetColor(Reg, "ForeColor2", Scroll.ForeColor);

            Scroll.Font = Registry.GetFont(Reg, Platform.Font);
            Scroll.Slider.TextAlign = Registry.GetContentAlign(Reg, "TextAlign", ContentAlignment.MiddleCenter);
            Scroll.Slider.ImageAlign = Registry.GetContentAlign(Reg, "ImageAlign", ContentAlignment.MiddleCenter);

            Scroll.Slider.Text = DIS(Registry.GetStr(Reg, "Text", ""));
            Scroll.Slider.Image = GetImage(Reg, Scroll.Size);
            Scroll.Slider.FlatStyle = (Registry.GetBool(Reg, "Flat", false) ? FlatStyle.Flat : FlatStyle.Standard);
            Scroll.Slider.FlatAppearance.BorderSize = Registry.GetInt(Reg, "Border", 1);

            // The range is fixed here, so any stored range value is not applied to the scroll bar.
            Scroll.SetRange(0, 100, 10, 0);

            Scroll.Enabled = Registry.GetBool(Reg, "Enabled", true);

            if (NormalMode(Scroll, Reg, "[value]"))
                if (Scroll.Enabled)
                {
                    Link Link = GetLink(Reg, "[value]");
                    if (Link == null)
                    {
                        Scroll.Enabled = false;
                        return;
                    }
                    Link.Reg = Reg;
                    Link.Parent = Scroll;
                    Scroll.Tag = Link;
                    // The handler is attached only after Tag holds the link, since it reads the
                    // link from Tag.
                    Scroll.ValueChanged += ScrollValueChanged;
                }
        }

        /// <summary>
        /// Sends the new value through the link command and then shows the value the link holds
        /// afterwards, so the bar reflects what the command accepted.
        /// </summary>
        private void ScrollValueChanged(VerticalScrollBar sender, double Value)
        {
            if (sender.Tag != null)
            {
                Link Link = (Link)sender.Tag;
                Link.Value = Value;
                Platform.Invoke(Link.Command.Method, Link, Flag.Set);
                sender.Value = (double)Link.Value;
            }
        }

        /// <summary>
        /// In edit mode a fresh box is created so the shared run-time G-code box is left alone; at
        /// run time the single shared box is reparented into this tab.
        /// </summary>
        private void SetGCodeBox(RegistryKey Reg, Control.ControlCollection Controls, Tabs ParentTab)
        {
            GCodeBox NGCodeBox = EditMode ? new GCodeBox() : this.GCodeBox;
            NGCodeBox.LineFactor = Registry.GetFloat(Reg, "LineFactor", 1f);
            Controls.Add(NGCodeBox);
            // The bounds are kept on the active tab so the shared box can be placed again when
            // that tab is shown.
            myActiveTab.GCodeBoxBound = GetRect(Reg);
            NGCodeBox.Bounds = myActiveTab.GCodeBoxBound;
            NGCodeBox.BringToFront();

            NGCodeBox.BackColor = Registry.GetColor(Reg, "BackColor", SystemColors.ScrollBar);
            NGCodeBox.Slider.BackColor = Registry.GetColor(Reg, "BackColor2", SystemColors.Control);
            if (!Registry.GetExist(Reg, "BackColor2"))
                NGCodeBox.Slider.UseVisualStyleBackColor = true;

            NGCodeBox.ForeColor = Registry.GetColor(Reg, "ForeColor", SystemColors.ControlText);
            NGCodeBox.Slider.ForeColor = Registry.GetColor(Reg, "ForeColor2", NGCodeBox.ForeColor);

            NGCodeBox.Slider.TextAlign = Registry.GetContentAlign(Reg, "TextAlign", ContentAlignment.MiddleCenter);
            NGCodeBox.Slider.ImageAlign = Registry.GetContentAlign(Reg, "ImageAlign", ContentAlignment.MiddleCenter);
            NGCodeBox.Slider.Text = DIS(Registry.GetStr(Reg, "Text", ""));
            // Line numbering is read from the G-code settings key, not from the element's own key,
            // so it is the same for every G-code box.
            NGCodeBox.ShowLineNumber = Registry.GetBool(GCodeReg, "ShowLineNumber", true);
            switch (Registry.GetStr(Reg, "ImageTextRelation", "imagebeforetext", "ImageBeforeText,TextBeforeImage").ToLower(Registry.Culture))
            {
                case "imagebeforetext":
                    NGCodeBox.Slider.TextImageRelation = TextImageRelation.ImageBeforeText;
                    break;
                case "textbeforeimage":
                    NGCodeBox.Slider.TextImageRelation = TextImageRelation.TextBeforeImage;
                    break;
            }
            NGCodeBox.Slider.Image = GetImage(Reg, NGCodeBox.Size);

            NGCodeBox.Font = Registry.GetFont(Reg, Platform.Font);
            NGCodeBox.Slider.Font = Registry.GetFont2(Reg, NGCodeBox.Font);

            NGCodeBox.Enabled = Registry.GetBool(Reg, "Enabled", true);

            // Initialize runs after all appearance values are set.
            NGCodeBox.Initialize();
            if (NormalMode(NGCodeBox, Reg, ""))
                if (NGCodeBox.Enabled)
                {
                    // Events are hooked only for an enabled box at run time; each pointer or focus
                    // exit goes through GCodeBox_Leave.
                    ParentTab.GCodeBox = NGCodeBox;
                    // The shared box comes back on every rebuild, so its handlers are taken off
                    // before they are added.
                    NGCodeBox.RunFromHere -= GCodeBox_RunFromHere;
                    NGCodeBox.BlockChanged -= GCodeBox_BlockChanged;
                    NGCodeBox.GetInformation -= GCodeBox_GetInformation;
                    NGCodeBox.Leave -= GCodeBox_Leave;
                    NGCodeBox.MouseLeave -= GCodeBox_Leave;
                    NGCodeBox.Slider.Leave -= GCodeBox_Leave;
                    NGCodeBox.Slider.MouseLeave -= GCodeBox_Leave;
                    NGCodeBox.RunFromHere += GCodeBox_RunFromHere;
                    NGCodeBox.BlockChanged += GCodeBox_BlockChanged;
                    NGCodeBox.GetInformation += GCodeBox_GetInformation;
                    NGCodeBox.Leave += GCodeBox_Leave;
                    NGCodeBox.MouseLeave += GCodeBox_Leave;
                    NGCodeBox.Slider.Leave += GCodeBox_Leave;
                    NGCodeBox.Slider.MouseLeave += GCodeBox_Leave;
                }
        }

        /// <summary>
        /// Hands the progress bar back to normal updates once the pointer or focus leaves the
        /// G-code box, unless the controller is working or the box or its slider still holds mouse
        /// capture.
        /// </summary>
        private void GCodeBox_Leave(object sender, EventArgs e)
        {

            if ((SolteZa.Status.Control & JalreRio.Driver.ControlStatus.Working) == 0 && !GCodeBox.Capture && !GCodeBox.Slider.Capture)
                this.ProgressBar.Changed = true;
        }

        /// <summary>
        /// While the user inspects a block, normal progress updates are paused and the bar shows
        /// that block's information instead.
        /// </summary>
        private void GCodeBox_GetInformation(int Block)
        {
            this.ProgressBar.Changed = false;
            this.ProgressBar.SetImmidiateText(GetInformation(Block));
        }
    }
}
