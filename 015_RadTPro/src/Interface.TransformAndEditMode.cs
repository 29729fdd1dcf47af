/*
 * Transforms the active tool path's X/Y points and runs the edit-mode designer, in which controls
 * on the platform and in tab panels are added, moved, resized, restyled and deleted through the
 * registry keys that hold their layout. TransformXY mirrors or scales the path, then rotates it,
 * then can shift it back against the origin, using GetMinMax for bounds that include arc bulges.
 * InitEditMode builds the two context menus and calls SetEvents, which hooks the mouse handlers
 * onto every control. Those handlers fill the shared state (SelectedControl, BaseKey, MouseDown,
 * MouseX/Y, LX/LY, Pan) that the menu clicks and EditControl_MouseMove read. Edits are written to
 * the registry first, and ReBuildDisplay rebuilds the controls from it and hooks the handlers
 * again.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.Data;
using System.Drawing;

using Microsoft.Win32;

namespace RadTPro
{
    public partial class Interface
    {
        /// <summary>
        /// Changes the active path's X/Y values in place in three steps: mirror or scale, then
        /// rotate about the origin by TransformXYAngle degrees, then shift when TransformXYCentral
        /// is set. Block 0 is never moved. A block is skipped when its Length equals that of the
        /// last block handled, so leading blocks at Length 0 also stay as they are.
        /// </summary>
        public void TransformXY()
        {
            // Without both an X and a Y axis index there is no plane to transform.
            if (PXIndex == -1 || PYIndex == -1) { return; }
            // IEEERemainder folds the angle into -180..180 before it is turned into radians: 450
            // gives 90 (pi/2), and 270 gives -90.
            double Angle = (Math.IEEERemainder(TransformXYAngle, 360) * Math.PI) / 180;
            bool Rotate = (Angle != 0);
            bool _Transform = (TransformXYScale.X != 1 || TransformXYScale.Y != 1);
            // Scale (1, 1) with an angle that folds to 0, such as 360, leaves nothing to do.
            if (!Rotate & !_Transform) { return; }

            JalreRio.ToolPath TP = SolteZa.ActivePath;
            double MinX, MaxX, MinY, MaxY; bool Arc;
            // These bounds are taken before any change and are used only to pick CenterMethod.
            GetMinMax(TP, out MinX, out MaxX, out MinY, out MaxY, out Arc);

            // CenterMethod records which corner of the path lay on the origin: 1 for min X and min
            // Y both 0, 2 for min X 0 and max Y 0, 3 for max X and max Y both 0, 4 for max X 0 and
            // min Y 0, and 0 when none matches. The centering step later puts that same corner
            // back on the origin.
            int CenterMethod = 0;
            if (MinX == 0 && MaxX > 0)
            {
                if (MinY == 0 && MaxY > 0) { CenterMethod = 1; } 
                else if (MinY < 0 && MaxY == 0) { CenterMethod = 2; }
            }
            else if (MinX < 0 && MaxX == 0) {
                if (MinY == 0 && MaxY > 0) { CenterMethod = 4; } 
                else if (MinY < 0 && MaxY == 0) { CenterMethod = 3; }
            }

            if (_Transform)
            {
                double MX = TransformXYScale.X, MY = TransformXYScale.Y;
                double Length = 0;
                // Pure mirrors (each factor 1 or -1) keep arcs circular, so arcs are mirrored by
                // editing their stored start angle, turning sense and center; the radius needs no
                // change.
                if (Math.Abs(TransformXYScale.X) == 1 && Math.Abs(TransformXYScale.Y) == 1 && Arc == true)
                {
                    bool Flip_X = TransformXYScale.X == -1, Flip_Y = TransformXYScale.Y == -1;
                    for (int i = 1; i < TP.BlockCount; i++)
                    {
                        JalreRio.ToolPath.Blocks Block = TP.BlockArray[i];
                        if (Block.Length != Length)
                        {
                            Length = Block.Length;
                            double[] Loc = Block.Location;
                            Loc[PXIndex] *= MX; Loc[PYIndex] *= MY;
                            // A Location longer than AxisCount marks an arc block. After the axes
                            // it holds a factor at AxisCount+1 that, multiplied by the growth in
                            // Length, gives the swept angle, then the radius, the start angle and
                            // the center X and Y.
                            if (Loc.Length > TP.AxisCount)
                            {
                                // Mirroring X maps an angle a to pi - a, so a start point right of
                                // the center (0) moves to the left of it (pi).
                                if (Flip_X) { Loc[TP.AxisCount + 3] = Math.PI - Loc[TP.AxisCount + 3]; }
                                // Mirroring Y maps a to -a.
                                if (Flip_Y) { Loc[TP.AxisCount + 3] = -Loc[TP.AxisCount + 3]; }
                                //Arc Direction
                                if (Flip_X != Flip_Y) { Loc[TP.AxisCount + 1] = -Loc[TP.AxisCount + 1]; }
                                // The center is scaled by the same factors as the end point.
                                Loc[TP.AxisCount + 4] *= MX; Loc[TP.AxisCount + 5] *= MY;
                            }
                        }
                    }
                }
                else
                {
                    // Other factors do not map an arc's stored radius and angles to new values. So
                    // when the path has arcs, each arc block is first replaced by a chain of plain
                    // points, which the loop below scales like the rest.
                    if (Arc == true)
                    {
                        List<JalreRio.ToolPath.Blocks> Blocks = new List<JalreRio.ToolPath.Blocks>();
                        JalreRio.ToolPath.Blocks PreviousBlock = TP.BlockArray[0];
                        // This pass starts at block 0 and copies non-arc blocks unchanged, so the
                        // new list keeps the path's order. PreviousBlock supplies the start Length
                        // and start Z of each arc.
                        for (int i = 0; i < TP.BlockCount; i++)
                        {
                            JalreRio.ToolPath.Blocks Current = TP.BlockArray[i];
                            double[] Loc = Current.Location;
                            if (Loc.Length > TP.AxisCount)
                            {
                                double R = Loc[TP.AxisCount + 2], Angle2 = Loc[TP.AxisCount + 3];
                                double cx = Loc[TP.AxisCount + 4], cy = Loc[TP.AxisCount + 5];
                                // S is the swept angle, and its sign is the turning sense.
                                double S = Loc[TP.AxisCount + 1] * (Current.Length - PreviousBlock.Length);
                                // The arc gets one part for each started 2 degrees of sweep: a 90
                                // degree arc gives 45 parts, a 91 degree arc gives 46. With zero
                                // sweep, Parts is 0 and nothing is added for that block.
                                int Parts = (int)Math.Ceiling(Math.Abs(S) / (2 * Math.PI / 180));
                                double dAngle = S / Parts;
                                // Length, and Z when a Z index is set, advance in equal steps per
                                // part.
                                double dLength = (Current.Length - PreviousBlock.Length) / Parts;
                                
                                double Z1 = PZIndex < 0 ? 0 : PreviousBlock.Location[PZIndex];
                                double dZ = PZIndex < 0 ? 0 : (Loc[PZIndex] - PreviousBlock.Location[PZIndex]) / Parts;
                                for (int j = 1; j <= Parts; j++)
                                {
                                    JalreRio.ToolPath.Blocks Add = new JalreRio.ToolPath.Blocks();
                                    Add.Extra = Current.Extra;
                                    Add.Index = Current.Index;
                                    Add.Interrupt = Current.Interrupt;
                                    Add.JVelocity = Current.Velocity;
                                    Add.Velocity = Current.Velocity;
                                    Add.Text = Current.Text;
                                    // When j equals Parts, the point lands on the arc's own end
                                    // Length.
                                    Add.Length = PreviousBlock.Length + (j * dLength);
                                    double PartAngle = Angle2 + (j * dAngle);
                                    // New points hold only the axis values, so they no longer
                                    // count as arcs in later passes. Axes other than X, Y and Z
                                    // keep the values of the arc's end point.
                                    Add.Location = new double[TP.AxisCount];
                                    Array.Copy(Loc, Add.Location, TP.AxisCount);
                                    // Point j lies on the circle at the start angle plus j steps,
                                    // so the last point falls on the arc's end angle.
                                    Add.Location[PXIndex]= cx+R*Math.Cos(PartAngle);
                                    Add.Location[PYIndex] = cy + R * Math.Sin(PartAngle);
                                    if (PZIndex > 0) { Add.Location[PZIndex] = Z1 + j * dZ; }
                                    Blocks.Add(Add);
                                }
                            }
                            else { Blocks.Add(Current); }
                            // PreviousBlock moves on after every block, whether arc or not.
                            PreviousBlock = Current;
                        }
                        // The flattened list replaces the path's blocks. UpdateBlockCount is
                        // called before the scaling loop because that loop is bounded by
                        // BlockCount.
                        TP.BlockArray = Blocks;
                        TP.UpdateBlockCount();
                    }
                    // Plain points are scaled by the factors directly; block 0 is left as it is.
                    for (int i = 1; i < TP.BlockCount; i++)
                    {
                        JalreRio.ToolPath.Blocks Block = TP.BlockArray[i];
                        if (Block.Length != Length)
                        {
                            Length = Block.Length;
                            Block.Location[PXIndex] *= MX;
                            Block.Location[PYIndex] *= MY;
                        }
                    }
                }
            }
            if (Rotate)
            {
                // This is a counter-clockwise rotation about the origin: at 90 degrees the point
                // (1, 0) becomes (0, 1).
                double Cos = Math.Cos(Angle), Sin = Math.Sin(Angle);
                double Length = 0;
                for (int i = 1; i < TP.BlockCount; i++)
                {
                    JalreRio.ToolPath.Blocks Block = TP.BlockArray[i];
                    if (Block.Length != Length)
                    {
                        Length = Block.Length;
                        double[] Loc = Block.Location;
                        double X0 = Loc[PXIndex], Y0 = Loc[PYIndex];
                        Loc[PXIndex] = Cos * X0 - Sin * Y0;
                        Loc[PYIndex] = Sin * X0 + Cos  * Y0;
                        if (Block.Location.Length > TP.AxisCount)
                        {
                            // An arc's start angle turns by the same amount, and its center is
                            // rotated like any other point. The radius and turning sense stay the
                            // same.
                            Loc[TP.AxisCount + 3] += Angle;
                            X0 = Loc[TP.AxisCount + 4]; Y0 = Loc[TP.AxisCount + 5];
                            Loc[TP.AxisCount + 4] = Cos * X0 - Sin * Y0;
                            Loc[TP.AxisCount + 5] = Sin * X0 + Cos * Y0;
                        }
                    }
                }
            }
            if (TransformXYCentral)
            {
                // The bounds are taken again after scaling and rotation, with arcs included.
                GetMinMax(TP, out MinX, out MaxX, out MinY, out MaxY, out Arc);
                // Cases 0 and 1 subtract the minima, which puts the lower-left corner on the
                // origin. The other cases swap in the maxima for the axes whose corner was at the
                // top or right. For example, a path that spanned X 0..10 and Y -5..0 (method 2)
                // has its new min X and max Y subtracted, so it again starts at X 0 and ends at Y
                // 0.
                switch (CenterMethod)
                {
                    case 2: MinY = MaxY; break;
                    case 3: MinY = MaxY; MinX = MaxX; break;
                    case 4: MinX = MaxX; break;
                }
                double Length = 0;
                for (int i = 1; i < TP.BlockCount; i++)
                {
                    JalreRio.ToolPath.Blocks Block = TP.BlockArray[i];
                    if (Block.Length != Length)
                    {
                        Length = Block.Length;
                        Block.Location[PXIndex] -= MinX;
                        Block.Location[PYIndex] -= MinY;
                        if (Block.Location.Length > TP.AxisCount)
                        {
                            // Arc centers move together with their points.
                            Block.Location[TP.AxisCount + 4] -= MinX;
                            Block.Location[TP.AxisCount + 5] -= MinY;
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Finds the X/Y bounding box of a path, skipping blocks by Length in the same way as
        /// TransformXY. Arc reports whether any counted block carries arc data. If no block is
        /// counted, the minima stay at double.MaxValue and the maxima at double.MinValue.
        /// </summary>
        private void GetMinMax(JalreRio.ToolPath TP, out double MinX, out double MaxX, out double MinY, out double MaxY, out bool Arc)
        {
            MaxX = double.MinValue; MinX = double.MaxValue; MaxY = double.MinValue; MinY = double.MaxValue; Arc = false;
            double Length = 0;
            for (int i = 1; i < TP.BlockCount; i++)
            {
                JalreRio.ToolPath.Blocks Block = TP.BlockArray[i];
                if (Block.Length != Length)
                {
                    double[] Loc = Block.Location;
                    if (MaxX < Loc[PXIndex]) { MaxX = Loc[PXIndex]; }
                    if (MinX > Loc[PXIndex]) { MinX = Loc[PXIndex]; }
                    if (MaxY < Loc[PYIndex]) { MaxY = Loc[PYIndex]; }
                    if (MinY > Loc[PYIndex]) { MinY = Loc[PYIndex]; }
                    // Arc blocks also add points on their circle: the lower of the two angles, and
                    // each multiple of 90 degrees above it and below the higher one. At those
                    // multiples the circle reaches an extreme X or Y.
                    if (Loc.Length > TP.AxisCount)
                    {
                        Arc = true;
                        // The end angle is the start angle plus the factor at AxisCount+1 times
                        // the growth in Length. TransformXY uses the same sweep when it flattens
                        // arcs.
                        double A1 = Loc[TP.AxisCount + 3], A2 = A1 + Loc[TP.AxisCount + 1] * (Block.Length - Length);
                        
                        if (A1 > A2) { double Tmp = A1; A1 = A2; A2 = Tmp; }
                        
                        double R = Block.Location[TP.AxisCount + 2];
                        double cx = Block.Location[TP.AxisCount + 4], cy = Block.Location[TP.AxisCount + 5];

                        // The step moves A1 to the next multiple of pi/2 strictly above it: from
                        // 0.3 it goes to pi/2 (about 1.571), and from exactly pi/2 it goes to pi.
                        for (; A1 < A2; A1 = (Math.Floor(1 + A1 / (Math.PI / 2)) * (Math.PI / 2)))
                        {
                            double Tmp = cx + R * Math.Cos(A1);
                            if (Tmp > MaxX) { MaxX = Tmp; }
                            if (Tmp < MinX) { MinX = Tmp; }
                            Tmp = cy + R * Math.Sin(A1);
                            if (Tmp > MaxY) { MaxY = Tmp;}
                            if (Tmp < MinY) { MinY = Tmp; }
                        }
                    }
                    // Length advances only on counted blocks, so a block with the same Length as
                    // the last counted one is skipped.
                    Length = Block.Length;
                }
            }
        }
        #region "Interface Control Design"
        /// <summary>
        /// Sets up edit mode: hooks the keyboard, builds the right-click menu for elements and the
        /// one for empty platform or panel space, wires the mouse handlers, and pulls every control
        /// back inside its area.
        /// </summary>
        private void InitEditMode()
        {
            #region "For Keyboard"
            Platform.KeyDown += new KeyEventHandler(EditPlatform_KeyDown);
            #endregion

            // PlatformRCControls_Click tells these items apart by their text.
            // PlatformRCControls_Opening expects Paste Style at index 1.
            PlatformRCControls = new ContextMenuStrip();
            PlatformRCControls.Items.Add(new ToolStripMenuItem("Copy Style", null, new EventHandler(PlatformRCControls_Click)));
            PlatformRCControls.Items.Add(new ToolStripMenuItem("Paste Style", null, new EventHandler(PlatformRCControls_Click)));
            PlatformRCControls.Items.Add("-");
            PlatformRCControls.Items.Add(new ToolStripMenuItem("Delete", null, new EventHandler(PlatformRCControls_Click)));
            PlatformRCControls.Items.Add("-");
            PlatformRCControls.Items.Add(new ToolStripMenuItem("Properties", null, new EventHandler(PlatformRCControls_Click)));
            PlatformRCControls.Opening+=new System.ComponentModel.CancelEventHandler(PlatformRCControls_Opening);
            
            PlatformRCBase = new ContextMenuStrip();
            PlatformRCBase.Items.Add("Add Button").Click += new EventHandler(PlatformRCBase_Click);
            PlatformRCBase.Items.Add("Add Toggle").Click += new EventHandler(PlatformRCBase_Click);
            PlatformRCBase.Items.Add("Add Check Box").Click += new EventHandler(PlatformRCBase_Click);
            PlatformRCBase.Items.Add("Add Label").Click += new EventHandler(PlatformRCBase_Click);
            PlatformRCBase.Items.Add("Add Value").Click += new EventHandler(PlatformRCBase_Click);
            PlatformRCBase.Items.Add("Add Signal").Click +=new EventHandler(PlatformRCBase_Click);
            PlatformRCBase.Items.Add("Add Scroll").Click+=new EventHandler(PlatformRCBase_Click);
            PlatformRCBase.Items.Add("Add Location").Click += new EventHandler(PlatformRCBase_Click);
            PlatformRCBase.Items.Add("Add G-Code").Click += new EventHandler(PlatformRCBase_Click);
            PlatformRCBase.Items.Add("Add Tool Path").Click += new EventHandler(PlatformRCBase_Click);
            PlatformRCBase.Items.Add("Add Progress Bar").Click += new EventHandler(PlatformRCBase_Click);
            PlatformRCBase.Items.Add("Add Setting Box").Click += new EventHandler(PlatformRCBase_Click);
            PlatformRCBase.Items.Add("-");
            // Add Tab is named TSI so the mouse-up handlers can enable it on the platform and
            // disable it inside a tab panel.
            ToolStripItem TSI = PlatformRCBase.Items.Add("Add Tab");
            TSI.Name = "TSI"; TSI.Click += new EventHandler(PlatformRCBase_Click);
            PlatformRCBase.Items.Add("-");

            PlatformRCBase.Items.Add("Refresh").Click+=new EventHandler(Interface_Refresh);
            PlatformRCBase.Items.Add("Properties").Click += new EventHandler(PlatformRCBase_Click);
            PlatformRCBase.Items.Add("Main Setting").Click += new EventHandler(PlatformRCBase_Click);
            PlatformRCBase.Items.Add("-");
            // The three grid entries are kept in Grid so Grid_Click can check exactly one of them;
            // / 4 starts checked.
            Grid[0] = (new ToolStripMenuItem("Grid / 1", null, new EventHandler(Grid_Click)));
            Grid[1] = (new ToolStripMenuItem("Grid / 2", null, new EventHandler(Grid_Click)));
            Grid[2] = (new ToolStripMenuItem("Grid / 4", null, new EventHandler(Grid_Click)));
            foreach (ToolStripMenuItem Item in Grid) { PlatformRCBase.Items.Add(Item); }
            Grid[2].Checked = true;
            PlatformRCBase.Items.Add("-");
            PlatformRCBase.Items.Add("Minimize").Click += new EventHandler(PlatformRCBase_Click);
            PlatformRCBase.Items.Add("Exit").Click += new EventHandler(PlatformRCBase_Click);

            SetEvents();
            Platform.MouseUp+=new MouseEventHandler(PlatformBase_MouseUp);
            Platform.MouseDown +=new MouseEventHandler(PlatformBase_MouseDown);
            
            if (EditMode)
            {
                // When the stored EditMode value is anything other than -1, it is overwritten with
                // an empty string.
                if (Registry.GetInt(Brineto, "EditMode", 0) != -1) { Brineto.SetValue("EditMode", ""); }
            }
            // Platform controls are clamped to the primary screen. For example, a 100 px wide
            // control whose right edge is at 2000, on a screen ending at 1920, gets Left 1820. The
            // left and top checks run first, so a control wider than the area ends up aligned to
            // the right edge.
            Rectangle Boundary = Screen.PrimaryScreen.Bounds;
            foreach (Control C in Platform.Controls)
            {
                if (C.Left < 0) { C.Left = 0; }
                if (C.Top < 0) { C.Top = 0; }
                if (C.Right > Boundary.Right) { C.Left = Boundary.Right - C.Width; }
                if (C.Bottom > Boundary.Bottom) { C.Top = Boundary.Bottom - C.Height; }
            }
            // Controls in the active tab's panel are clamped to TabPanelBound in the same way.
            foreach (Control C in myActiveTab.Panel.Controls)
            {
                if (C.Left < 0) { C.Left = 0; }
                if (C.Top < 0) { C.Top = 0; }
                if (C.Right > TabPanelBound.Right) { C.Left = TabPanelBound.Right - C.Width; }
                if (C.Bottom > TabPanelBound.Bottom) { C.Top = TabPanelBound.Bottom - C.Height; }
            }
        }
        private void Interface_Refresh(object sender, EventArgs e)
        {
            ReBuildDisplay();
        }
        /// <summary>
        /// Sets myGrid, the number of snap steps per block used by EditControl_MouseMove, from the
        /// item text. Any text other than Grid / 2 or Grid / 4 gives 1.
        /// </summary>
        private void Grid_Click(object sender, EventArgs e)
        {
            ToolStripMenuItem Item = (ToolStripMenuItem)sender;
            int Selected = 0;
            if (Item.Text == "Grid / 2") { Selected = 1; myGrid = 2; } else if (Item.Text == "Grid / 4") { Selected = 2; myGrid = 4; } else { Selected = 0; myGrid = 1; }
            for (int i = 0; i < Grid.Length; i++) { Grid[i].Checked = (Selected == i); }
            Platform.Refresh();
        }
        /// <summary>
        /// Enables Paste Style only when a style has been copied and the clicked control's Tag is a
        /// RegistryKey. Both keys must also have the same non-empty Type, compared without regard
        /// to case.
        /// </summary>
        private void PlatformRCControls_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            bool Pasteable = false;
            if (CopyStyle != null)
            {
                if (SelectedControl.Tag != null)
                {
                    if (SelectedControl.Tag.GetType()== typeof(RegistryKey))
                    {
                        RegistryKey Rk = (RegistryKey)SelectedControl.Tag;
                        string Type1 = Registry.GetStr(CopyStyle, "Type", "").ToLower();
                        string Type2 = Registry.GetStr(Rk, "Type", "").ToLower();
                        if (Type1.Length > 0 && Type1 == Type2) { Pasteable = true; }
                    }
                }
            }
            PlatformRCControls.Items[1].Enabled = Pasteable;
        }
        /// <summary>
        /// Hooks the designer's mouse handlers onto every control in every tab panel and on the
        /// platform. Where a handler is removed before it is added, calling this again after a
        /// rebuild does not make it fire twice.
        /// </summary>
        private void SetEvents()
        {
            #region "Set Mousemove,MouseDoan,MouseUp Event's For Tab Control's"
            for (int i = 0; i < Tab.Length; i++)
            {
                Tabs Tab = this.Tab[i];
                if (Tab != null)
                {
                    for (int j = 0; j < Tab.Panel.Controls.Count; j++)
                    {
                        Control C = Tab.Panel.Controls[j];
                        // The shared progress bar comes back on every rebuild: its handlers are
                        // taken off before they are added.
                        C.MouseDown -= EditControl_MouseDown; C.MouseMove -= EditControl_MouseMove; C.MouseUp -= PlatformRCControls_MouseUp;
                        C.MouseDown += new MouseEventHandler(EditControl_MouseDown);
                        C.MouseMove += new MouseEventHandler(EditControl_MouseMove);
                        C.MouseUp += new MouseEventHandler(PlatformRCControls_MouseUp);
                    }
                }
            }
            #endregion
            #region "Set Mousemove,MouseDoan,MouseUp Event's For Main Control's"
            for (int i = 0; i < Platform.Controls.Count; i++)
            {
                Control c = Platform.Controls[i];
                // Panels on the platform get the empty-space handlers, which point BaseKey at the
                // active tab and open the add menu.
                if (c.GetType() == typeof(Panel))
                {
                    c.MouseUp+=new MouseEventHandler(PlatformPanelBase_MouseUp);
                    c.MouseDown +=new MouseEventHandler(PlatformPanelBase_MouseDown);
                }
                else
                    if (c.Tag == null || !c.Tag.GetType().IsValueType)
                    {
                        c.MouseDown -= EditControl_MouseDown; c.MouseMove -= EditControl_MouseMove; c.MouseUp -= PlatformRCControls_MouseUp;
                        c.MouseDown +=new MouseEventHandler(EditControl_MouseDown);
                        c.MouseMove +=new MouseEventHandler( EditControl_MouseMove);
                        c.MouseUp+=new MouseEventHandler(PlatformRCControls_MouseUp);
                    }
                    else if (c.Tag.GetType().IsValueType)
                    {
                        c.MouseDown += new MouseEventHandler(EditControl_MouseDown);
                        c.MouseUp += new MouseEventHandler(PlatformRCControls_MouseUp);
                    }
            }
            #endregion
        }
        /// <summary>
        /// Creates and returns the first free element key under BaseKey, trying Element110,
        /// Element120 and so on up to Element1990. Names are compared without regard to case, so if
        /// Element110 and Element120 exist, Element130 is created. When all are taken, BaseKey
        /// itself is returned.
        /// </summary>
        private RegistryKey GetEName()
        {
            RegistryKey RK = BaseKey;
            string[] EList = RK.GetSubKeyNames();
            for (int i = 110; i < 2000; i += 10)
            {
                string V = "Element" + i.ToString();
                int j = 0;
                for (; j < EList.Length; j++)
                {
                    if (String.Equals(EList[j], V, StringComparison.OrdinalIgnoreCase)) { break; }
                }
                if (j == EList.Length) { RK = RK.CreateSubKey(V); break; }
            }
            return RK;
        }
        #endregion 
        #region "Radical Design"
        #region "Design Interface"
        #region "General"
        #region "MouseEvent"
        /// <summary>
        /// A right-click on the platform's own surface sends new elements under Display and offers
        /// Add Tab.
        /// </summary>
        private void PlatformBase_MouseUp(object sender, MouseEventArgs e)
        {
            BaseKey = Display;
            if (e.Button == MouseButtons.Right)
            {
                PlatformRCBase.Items["TSI"].Enabled = true;
                SelectedControl = (Control)sender;
                PlatformRCBase.Show(e.X + SelectedControl.Left, e.Y + SelectedControl.Top);
            }
        }
        /// <summary>
        /// A right-click on a tab panel sends new elements under the active tab's key, and Add Tab
        /// is disabled there.
        /// </summary>
        private void PlatformPanelBase_MouseUp(object sender, MouseEventArgs e)
        {
            BaseKey = myActiveTab.Reg;
            if (e.Button == MouseButtons.Right)
            {
                PlatformRCBase.Items["TSI"].Enabled = false;
                SelectedControl = (Control)sender;
                PlatformRCBase.Show(e.X + SelectedControl.Left, e.Y + SelectedControl.Top);
            }
        }
        private void PlatformBase_MouseDown(object sender, MouseEventArgs e)
        {
            // Pressing the bare platform clears the active tab.
            SetActiveTab(-1);
            // ECX and ECY keep the pressed grid cell, counted from 1: with BlockWidth 20, a press
            // at X 45 gives cell 3.
            ECX = (int)(e.X/BlockWidth)+1; ECY=(int)(e.Y/BlockHeight)+1;
        }
        private void PlatformPanelBase_MouseDown(object sender, MouseEventArgs e)
        {ECX = (int)(e.X/BlockWidth)+1; ECY=(int)(e.Y/BlockHeight)+1;}
        #endregion
        #region "ContextMenuStrip"
        #region "RightClick On Control"
        /// <summary>
        /// Applies the chosen element-menu item to SelectedControl, picking the action by the
        /// item's text.
        /// </summary>
        private void PlatformRCControls_Click(object sender, EventArgs e)
        {
            ToolStripDropDownItem TSDDI = (ToolStripDropDownItem)sender;
            switch (TSDDI.Text)
            {
                // Only the key reference is kept, so a paste copies whatever that key holds at
                // paste time.
                case "Copy Style":
                    CopyStyle = null;
                    if (SelectedControl.Tag == null) { break; }
                    if (SelectedControl.Tag.GetType() == typeof(RegistryKey))
                    {
                        CopyStyle = (RegistryKey)SelectedControl.Tag;
                    }
                    break;
                case "Paste Style":
                    if (SelectedControl.Tag == null || CopyStyle == null) { break; }
                    if (SelectedControl.Tag.GetType() == typeof(RegistryKey))
                    {
                        RegistryKey Rk = (RegistryKey)SelectedControl.Tag;
                        string Type1 = Registry.GetStr(CopyStyle, "Type", "").ToLower();
                        string Type2 = Registry.GetStr(Rk, "Type", "").ToLower();
                        if (Type1.Length > 0 && Type1 == Type2)
                        {
                            string[] Names = CopyStyle.GetValueNames();
                            foreach (string Name in Names)
                            {
                                string _Name = Name;
                                switch (_Name.ToLower())
                                {
                                    // Left and Top are not copied, so the target stays where it is
                                    // while taking every other value of the source, its size
                                    // included.
                                    case "left": case "top": break;
                                    default: Rk.SetValue(_Name, CopyStyle.GetValue(_Name, "")); break;
                                }
                            }
                            ReBuildDisplay();
                        }
                    }
                    break;
                case "Delete":
                    if (SelectedControl.Tag == null) { break; }
                    if (SelectedControl.Tag.GetType() == typeof(RegistryKey))
                    {
                        RegistryKey Rk = (RegistryKey)SelectedControl.Tag;
                        // The key path, with the Brineto prefix removed and lower-cased, is the
                        // prefix for the cached type entries of this element and its children.
                        // These are removed back to front so removal does not shift indexes still
                        // to be read.
                        string FullName = Rk.ToString().Substring(BrinetoLength).ToLower();
                        string[] C = Registry.Types.Keys.ToArray();
                        for (int i = C.Length - 1; i >= 0; i--){if (C[i].StartsWith(FullName)) { Registry.Types.Remove(C[i]); }}
                        // The part of the path from the last "element" on is the subkey to delete:
                        // a name ending in \tab1\element130 gives element130.
                        string Name = Rk.Name.ToLower();
                        // Elements in a tab panel other than ActiveTab0 are deleted from that
                        // tab's key. Elements sitting on the platform are deleted from Display.
                        if (myActiveTab != ActiveTab0 && myActiveTab.Panel.Controls.Contains(SelectedControl))
                        {
                            myActiveTab.Reg.DeleteSubKeyTree(Name.Substring(Name.LastIndexOf("element")));
                            myActiveTab.Panel.Controls.Remove(SelectedControl);
                        }
                        else if (Platform.Controls.Contains(SelectedControl))
                        {
                            Display.DeleteSubKeyTree(Name.Substring(Name.LastIndexOf("element")));
                            Platform.Controls.Remove(SelectedControl);
                        }
                    }
                    else
                    {
                        // Any other tag is read as a zero-based tab number whose key name is one
                        // higher, so tag 0 deletes Tab1.
                        int Ti = 0;
                        if (int.TryParse(SelectedControl.Tag.ToString(), out Ti))
                        {
                            Tab[Ti] = null;
                            Display.DeleteSubKeyTree("Tab" + (Ti + 1).ToString());
                            ReBuildDisplay();
                        }
                    }
                    break;
                case "Properties":
                    ShowProperties();
                    break;
            }
        }
        /// <summary>
        /// Opens the property dialog for SelectedControl, and does nothing when the control or its
        /// Tag is null. ElementReg holds the key being edited while the dialog is open.
        /// </summary>
        private void ShowProperties()
        {
            if (SelectedControl == null) { return; }
            if (SelectedControl.Tag == null) { return; }
            if (SelectedControl.Tag.GetType() == typeof(RegistryKey))
            {
                ElementReg = (RegistryKey)SelectedControl.Tag;
                // A blue frame one pixel outside the element marks it during the modal dialog.
                // Afterwards the frame is painted over in the control's back color.
                Graphics G = SelectedControl.Parent.CreateGraphics();
                Rectangle H = SelectedControl.Bounds;
                G.DrawRectangle(Pens.Blue, H.Left - 1, H.Top - 1, H.Width + 2, H.Height + 2);
                if (new EPropertyForm().ShowDialog() == DialogResult.OK) {ReBuildDisplay();}
                G.DrawRectangle(new Pen(SelectedControl.BackColor), H.Left - 1, H.Top - 1, H.Width + 2, H.Height + 2);
            }
            else if (SelectedControl.Tag.GetType().IsValueType)
            {
                // A value-type tag is an index into StaticTab; an empty slot opens nothing.
                if (StaticTab[(int)SelectedControl.Tag] == null) { return; }
                ElementReg = StaticTab[(int)SelectedControl.Tag].Reg;
                if (new EPropertyForm().ShowDialog() == DialogResult.OK){ReBuildDisplay();}
            }
        }
        /// <summary>
        /// Rebuilds the display from the registry and hooks the mouse handlers again; T2S is reset
        /// first.
        /// </summary>
        private void ReBuildDisplay()
        {
            T2S = 100;
            if (BaseKey == Display)
            { 
                SetDisplay(); 
                SetEvents();
            }
            else
            {
                // Inside a tab, that tab's index is saved before SetDisplay, and the tab is made
                // active again afterwards.
                int Tn = myActiveTab.Index;
                SetDisplay(); 
                SetEvents(); 
                SetActiveTab(Tn);
            }
        }
        #endregion
        #region "General"

        /// <summary>
        /// A right-click on an element opens the element menu. MouseDown is cleared on every button
        /// release, which ends a drag or resize and lets EditControl_MouseMove pick a new zone.
        /// </summary>
        private void PlatformRCControls_MouseUp(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Right)
            {
                SelectedControl = (Control)sender;
                PlatformRCControls.Show(e.X + SelectedControl.Left, e.Y + SelectedControl.Top);
            }
            MouseDown = false;
        }
        #endregion
        #endregion
        #region "Keyboard Event"
        private void EditPlatform_KeyDown(object sender, KeyEventArgs e)
        {
            // Key presses with Ctrl, Alt and Shift all held down are ignored.
            if (e.Alt & e.Control & e.Shift) { return; }
            switch (e.KeyCode)
            {
                // End falls through to F10, so both keys exit the application. F5 rebuilds the
                // display like the Refresh item.
                case Keys.End: 
                case Keys.F10: Application.Exit(); break;
                case Keys.F5: Interface_Refresh(null, null); break;
            }
        }
        #endregion
        #region "Element Design"
        /// <summary>
        /// While no button is held, picks the edge or corner zone under the cursor and shows the
        /// matching sizing cursor. While the left button is held, moves or resizes the element in
        /// its registry key in steps of 1/myGrid block, then sets its bounds again.
        /// </summary>
        private void EditControl_MouseMove(object sender, MouseEventArgs e)
        {
            Control C = (Control)sender;
            // Edge zones are at most 8 px deep. For a 20 px high control, LN is 5 and HN is 12, so
            // Y below 5 is the top zone and Y above 12 is the bottom zone; at 100 px the limits
            // are 8 and 92.
            UInt16 LN = (UInt16)Math.Min(C.Height / 4, 8), HN = (UInt16)Math.Max(0, C.Height - 8);
            UInt16 LC = (UInt16)Math.Min(C.Width / 4, 8), HC = (UInt16)Math.Max(0, C.Width - 8);
            if (!MouseDown)
            {
                Pan = 0;
                if (e.X < LC)
                {
                    Pan |= Pans.Left;
                    if (e.Y < LN) { Pan |= Pans.Top; C.Cursor = Cursors.SizeNWSE; }
                    else if (e.Y > HN) { Pan |= Pans.Bottom; C.Cursor = Cursors.SizeNESW; }
                    else { Pan |= Pans.Middle; C.Cursor = Cursors.SizeWE; }
                }
                else if (e.X > HC)
                {
                    Pan |= Pans.Right;
                    if (e.Y < LN) { Pan |= Pans.Top; C.Cursor = Cursors.SizeNESW; }
                    else if (e.Y > HN) { Pan |= Pans.Bottom; C.Cursor = Cursors.SizeNWSE; }
                    else { Pan |= Pans.Middle; C.Cursor = Cursors.SizeWE; }
                }
                else
                {
                    Pan |= Pans.Center;
                    if (e.Y < LN) { Pan |= Pans.Top; C.Cursor = Cursors.SizeNS; }
                    else if (e.Y > HN) { Pan |= Pans.Bottom; C.Cursor = Cursors.SizeNS; }
                    else { Pan |= Pans.Middle; C.Cursor = Cursors.SizeAll; }
                }
            }
            // X and Y are the cursor's offset from the press point in blocks, snapped to 1/myGrid:
            // with myGrid 4 and BlockWidth 20, a 25 px move gives 5/4 = 1.25 blocks. Nothing is
            // written until one of them changes.
            float X = (float)Convert.ToInt32(myGrid * (e.X - MouseX) / BlockWidth) / myGrid;
            float Y = (float)Convert.ToInt32(myGrid * (e.Y - MouseY) / BlockHeight) / myGrid;
            float Min = 1f / myGrid;
            if (X != LX | Y != LY)
            {
                if (e.Button == MouseButtons.Left)
                {
                    float Tmp;
                    RegistryKey RK = (RegistryKey)C.Tag;
                    // Center and Middle together mean the body was grabbed, so the element moves
                    // instead of resizing.
                    if ((Pan & (Pans.Center | Pans.Middle)) == (Pans.Center | Pans.Middle))
                    {
                        // Left is first held between 1 - TabWidth and Column + TabWidth, then
                        // offset by X, kept at 1 or more and snapped to the grid.
                        Tmp = Math.Max(Math.Min(Registry.GetFloat(RK, "Left", 1), Column + TabWidth), 1 - TabWidth);
                        Tmp = Convert.ToInt32(Math.Max(Tmp + X, 1) * myGrid) * Min;
                        RK.SetValue("Left", Tmp.ToString());
                        Tmp = Math.Max(Math.Min(Registry.GetFloat(RK, "Top", 1), Row + TabHeight), 1 - TabHeight);
                        Tmp = Convert.ToInt32(Math.Max(Tmp + Y, 1) * myGrid) * Min;
                        RK.SetValue("Top", Tmp.ToString());
                    }
                    else
                    {
                        if ((Pan & Pans.Left) > 0)
                        {
                            // Dragging the left edge widens the element by -X and moves Left by X.
                            // This happens only while the width stays at least one grid step.
                            Tmp = Registry.GetFloat(RK, "Width", 1) - X;
                            if (Tmp >= (1f / myGrid))
                            {
                                Tmp = Convert.ToInt32(Math.Max(Tmp, Min) * myGrid) * Min;
                                RK.SetValue("Width", Tmp.ToString());
                                Tmp = Convert.ToInt32(Math.Max(Registry.GetFloat(RK, "Left", 1) + X, Min) * myGrid) * Min;
                                RK.SetValue("Left", Tmp.ToString());
                            }
                        }
                        else if ((Pan & Pans.Right) > 0)
                        {
                            // The right edge leaves the control's origin in place, so X keeps
                            // counting from the press and the last applied LX is subtracted to get
                            // this step. Moves and left or top resizes shift the control, so their
                            // X is already measured from its new place.
                            Tmp = Convert.ToInt32(Math.Max(Registry.GetFloat(RK, "Width", 1) + X - LX, Min) * myGrid) * Min;
                            RK.SetValue("Width", Tmp.ToString());
                        }
                        if ((Pan & Pans.Top) > 0)
                        {
                            Tmp = Registry.GetFloat(RK, "Height", 1) - Y;
                            if (Tmp >= Min)
                            {
                                Tmp = Convert.ToInt32(Math.Max(Registry.GetFloat(RK, "Height", 1) - Y, Min) * myGrid) * Min;
                                RK.SetValue("Height", Tmp.ToString());
                                Tmp = Convert.ToInt32(Math.Max(Registry.GetFloat(RK, "Top", 1) + Y, Min) * myGrid) * Min;
                                RK.SetValue("Top", Tmp.ToString());
                            }
                        }
                        else if ((Pan & Pans.Bottom) > 0)
                        {
                            Tmp = Convert.ToInt32(Math.Max(Registry.GetFloat(RK, "Height", 1) + Y - LY, Min) * myGrid) * Min;
                            RK.SetValue("Height", Tmp.ToString());
                        }
                    }
                    // The control's bounds are read back from the updated key.
                    Size L = GetSize(RK);
                    Point T = GetPoint(RK);
                    C.SetBounds(T.X, T.Y, L.Width, L.Height);
                    // A text box also has its text alignment set again for the new pixel height,
                    // which is BlockHeight times Height minus Space. MiddleLeft is used when
                    // TextAlign is unset.
                    if (C.GetType() == typeof(TextBox))
                    {
                        int H = Convert.ToInt32(BlockHeight * Registry.GetFloat(RK, "Height", 1) - Space);
                        ContentAlignment CA;
                        Enum.TryParse(Registry.GetStr(RK, "TextAlign", "MiddleLeft"), true, out CA);
                        GetTextAlign((TextBox)C, CA, H);
                    }
                }
                LX = X; LY = Y;
            }
        }
        /// <summary>
        /// A press starts a drag: MouseDown freezes the zone chosen by EditControl_MouseMove, the
        /// press point becomes the origin of X and Y, and LX and LY restart at 0.
        /// </summary>
        private void EditControl_MouseDown(object sender, MouseEventArgs e)
        {
            MouseDown = true;
            MouseX = e.X; MouseY = e.Y;
            LX = 0f; LY = 0f;
        }
        #endregion 
        #endregion
        #endregion
        #endregion
    }
}
