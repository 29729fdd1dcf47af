/*
 * End-to-end tests of the RadTPro Interface. Each test writes a machine layout into a fresh
 * registry through Env.Start, directly or via Prepared or Viewer, and lets a new Interface build
 * its Platform form from it. Private handlers are then called through Env.Call with synthetic
 * mouse, key and menu events, and the tests check registry values, control texts and the path held
 * by Interface.SolteZa. Platform, MachineReg, Admin and SolteZa are static, which is why Start
 * disposes the previous Platform and why the tests run one at a time. Find looks a control up by
 * its text. Menu and ElementMenu fire context-menu items as if clicked, and ElementMenu first sets
 * which element the menu acts on.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Win32;
using MelneNex.Controls;
using Xunit;
using static RadTPro.Tests.Env;

namespace RadTPro.Tests
{
    public class InterfaceTests
    {
        /// <summary>
        /// A single left click at pixel (5,5), reused wherever a handler only needs a left-button
        /// event.
        /// </summary>
        static readonly MouseEventArgs Left = new MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0);

        static Control Find(string Text)
        {
            // First throws when no control has the text, which makes a missing element fail the
            // test.
            return Controls(Interface.Platform).First(c => c.Text == Text);
        }

        static void Menu(Interface I, string Item)
        {
            ToolStripItem T = Get<ContextMenuStrip>(I, "PlatformRCBase").Items.Cast<ToolStripItem>().First(i => i.Text == Item);
            // The menu item is passed as the sender, as a real click would pass it.
            Call(I, "PlatformRCBase_Click", T, EventArgs.Empty);
        }

        static void ElementMenu(Interface I, Control C, string Item)
        {
            // SelectedControl is set through reflection, standing in for the right-click on the
            // element that would normally set it.
            I.GetType().GetField("SelectedControl", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).SetValue(I, C);
            ToolStripItem T = Get<ContextMenuStrip>(I, "PlatformRCControls").Items.Cast<ToolStripItem>().First(i => i.Text == Item);
            Call(I, "PlatformRCControls_Click", T, EventArgs.Empty);
        }

        [Fact]
        public void EmptyRegistryStartsInEditModeWithDefaults()
        {
            Interface I = Start();
            // With no Display layout in the registry, the Interface starts in edit mode and writes
            // the default grid of 18 × 10.
            Assert.True(I.EditMode);
            RegistryKey D = Interface.MachineReg.OpenSubKey("Display");
            Assert.Equal("10", D.GetValue("Height"));
            Assert.Equal("18", D.GetValue("Width"));
            Assert.True(Interface.SolteZa.AxisCount > 0);
            Assert.Contains(Get<ContextMenuStrip>(I, "PlatformRCBase").Items.Cast<ToolStripItem>(), i => i.Text == "Add Button");
        }

        static Interface Prepared(string Lock = "", string Password = "")
        {
            return Start(M =>
            {
                // The password is stored on the Software\RadTPro key, outside Machine. A non-empty
                // Lock in the tab's "%" value makes the tab ask for this password.
                Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\\RadTPro").SetValue("Password", Password);
                RegistryKey T = Element(M.CreateSubKey("Display"), "Tab1", "Text", "Main", "%", Lock, "Enabled", "True");
                // The button and the lamp share Output 1, so the lamp follows the button. Output 2
                // goes to the toggle, the G-code word M3 to Output 3, and the F2 key to Output 4.
                Element(T, "Element110", "Type", "Button", "Text", "Out", "Link", "Output 1", "Left", "1", "Top", "1", "Width", "2");
                Element(T, "Element120", "Type", "Signal", "Text", "Lamp", "Link", "Output 1", "Left", "3", "Top", "1", "Width", "2");
                Element(T, "Element130", "Type", "Value", "Text", "", "Link", "Velocity", "Left", "5", "Top", "1", "Width", "2");
                Element(T, "Element140", "Type", "Toggle", "Text", "Two", "Link", "Output 2", "Left", "7", "Top", "1", "Width", "2");
                Element(T, "Element150", "Type", "Label", "Text", "Feed", "Link", "Feed", "Format", "0", "Left", "9", "Top", "1");
                Element(M, "GCode\\M3", "Link", "Output 3");
                Element(M, "Keyboard\\F2", "Link", "Output 4");
            });
        }

        [Fact]
        public void PreparedRegistryBuildsTabsAndLinkedElements()
        {
            Interface I = Prepared();
            Assert.False(I.EditMode);
            Button B = (Button)Find("Out");
            // Each linked element carries its Interface.Link in Tag.
            Assert.Equal("Output", ((Interface.Link)B.Tag).Command.Name);
            Assert.Contains(Controls(Interface.Platform), c => c is Button && c.Text == "Main");
            Assert.Equal(0, I.ActiveTab);
        }

        [Fact]
        public void LinkedScrollAndTogglesShowTheirValuesAtStart()
        {
            Start(M =>
            {
                RegistryKey T = Element(M.CreateSubKey("Display"), "Tab1", "Enabled", "True");
                Element(T, "Element110", "Type", "Scroll", "Link", "Velocity", "Height", "6");
                Element(T, "Element120", "Type", "Toggle", "Text", "On", "Link", "Feed", "Left", "3");
                Element(T, "Element130", "Type", "CheckBox", "Text", "Line", "Link", "Feed", "Left", "3", "Top", "2");
            });
            VerticalScrollBar S = Controls(Interface.Platform).OfType<VerticalScrollBar>().First();
            // The scroll bar linked to Velocity shows 100 for a factor of 1; moving it to 50 sets
            // the factor to 0.5.
            Assert.Equal(100, S.Value);
            // Both the toggle and the check box linked to Feed start out checked.
            Assert.True(((CheckBox)Find("On")).Checked);
            Assert.True(((CheckBox)Find("Line")).Checked);
            S.Value = 50;
            Assert.Equal(0.5f, Interface.SolteZa.VelocityFactor);
        }

        [Fact]
        public void FirstTabThatExistsIsShownAtStartAndInEditMode()
        {
            Interface I = Start(M =>
            {
                // Only Tab2 exists, yet it is shown, because the first existing tab is the one
                // picked.
                Element(Element(M.CreateSubKey("Display"), "Tab2", "Text", "Main", "Enabled", "True"),
                    "Element110", "Type", "Label", "Text", "Feed", "Link", "Feed", "Format", "0");
                Element(M, "Keyboard\\F3", "Link", "EditMode");
            });
            Interface.Platform.Show();
            // In run mode the label shows its text followed by the Feed value in Format "0": "Feed
            // 10".
            Assert.True(Find("Feed 10").Visible);
            // So does the EditMode command, with the label's own text.
            Call(I, "KeyboardLink", new KeyEventArgs(Keys.F3), Interface.Flag.Down);
            Assert.True(I.EditMode);
            Assert.True(Find("Feed").Visible);
        }

        [Fact]
        public void RunModeElementsActOnTheirLinks()
        {
            Interface I = Prepared();
            Signal Lamp = (Signal)Find("Lamp");
            Call(I, "BMouseDown", Find("Out"), Left);
            Call(I, "BMouseUp", Find("Out"), Left);
            // One timer tick is needed for the lamp to pick up the new output state.
            Call(I, "RTimer_Tick", null, EventArgs.Empty);
            Assert.True(Lamp.SignalOn);
            ((CheckBox)Find("Two")).Checked = true;
            // Outputs is a bit mask with Output n at bit n-1. Output 1 plus Output 2 gives 1+2 =
            // 3, and F2's Output 4 then adds 8, giving 11.
            Assert.Equal(3u, Get<uint>(I, "Outputs"));
            Call(I, "KeyboardLink", new KeyEventArgs(Keys.F2), Interface.Flag.Down);
            Assert.Equal(11u, Get<uint>(I, "Outputs"));
            TextBox V = Controls(Interface.Platform).OfType<TextBox>().First();
            V.Text = "50";
            // Enter commits the typed 50 to Velocity. The Get call below reads the value back into
            // the link.
            Call(I, "ValueKeyPress", V, new KeyPressEventArgs('\r'));
            Interface.Link L = (Interface.Link)V.Tag;
            L.Command.Method(L, Interface.Flag.Get);
            Assert.Equal(50, L.Value);
            Call(I, "RTimer_Tick", null, EventArgs.Empty);
            Assert.Contains(Controls(Interface.Platform), c => c is Label && c.Text == "Feed 10");
        }

        [Fact]
        public void EditModeAddsMovesStylesAndDeletes()
        {
            Interface I = Start();
            // The right-button press records where the new element goes; the menu item then adds
            // it there.
            Call(I, "PlatformBase_MouseDown", Interface.Platform, new MouseEventArgs(MouseButtons.Right, 1, 2, 2, 0));
            Call(I, "PlatformBase_MouseUp", Interface.Platform, Left);
            Menu(I, "Add Button");
            // The second element goes at x = 3.5 block widths, which is stored one-based as Left
            // "4", as the check on Element120 further down shows.
            Call(I, "PlatformBase_MouseDown", Interface.Platform, new MouseEventArgs(MouseButtons.Right, 1, (int)(3.5 * Interface.BlockWidth), 2, 0));
            Menu(I, "Add Label");
            RegistryKey D = Interface.MachineReg.OpenSubKey("Display", true);
            Assert.Equal("Button", D.OpenSubKey("Element110").GetValue("Type"));
            Assert.Equal("Label", D.OpenSubKey("Element120").GetValue("Type"));

            // A newly added button has the default text "B".
            Control B = Find("B");
            Call(I, "EditControl_MouseMove", B, new MouseEventArgs(MouseButtons.None, 0, B.Width / 2, B.Height / 2, 0));
            Call(I, "EditControl_MouseDown", B, new MouseEventArgs(MouseButtons.Left, 1, B.Width / 2, B.Height / 2, 0));
            // Dragging one block width to the right moves the button from grid Left 1 to 2. Left
            // is one-based, so column 2 sits at Space + BlockWidth pixels.
            Call(I, "EditControl_MouseMove", B, new MouseEventArgs(MouseButtons.Left, 0, B.Width / 2 + (int)Interface.BlockWidth, B.Height / 2, 0));
            Assert.Equal("2", D.OpenSubKey("Element110").GetValue("Left"));
            Assert.InRange(B.Left, Interface.Space + (int)Interface.BlockWidth - 1, Interface.Space + (int)Interface.BlockWidth + 1);

            D.OpenSubKey("Element110", true).SetValue("BackColor", "Red");
            ElementMenu(I, Find("B"), "Copy Style");
            // Of finds an element's control by the name of the registry key in its Tag. Controls
            // are rebuilt by Refresh, so the lookup is repeated on every use.
            Func<string, Control> Of = E => Controls(Interface.Platform).First(c => (c.Tag as RegistryKey)?.Name.ToLower().EndsWith(E) == true);
            Func<Control> Second = () => Of("element120");
            ElementMenu(I, Second(), "Paste Style");
            // Pasting the button's style onto the Label copies nothing. After Element120 is turned
            // into a Button and refreshed, the same paste copies BackColor Red and leaves Left
            // unchanged.
            Assert.Equal("", D.OpenSubKey("Element120").GetValue("BackColor"));
            D.OpenSubKey("Element120", true).SetValue("Type", "Button");
            Menu(I, "Refresh");
            ElementMenu(I, Second(), "Paste Style");
            Assert.Equal("Red", D.OpenSubKey("Element120").GetValue("BackColor"));
            Assert.Equal("4", D.OpenSubKey("Element120").GetValue("Left"));
            // The timer closes the Properties dialog once it has checked that the editor lists
            // more than 10 parameters. Until then ElementMenu is blocked in the modal dialog.
            OnDialog<EPropertyForm>(F =>
            {
                Assert.True(Get<TreeView>(Get<ParameterEditor>(F, "PEditor"), "ParameterList").Nodes.Count > 10);
                F.Close();
            }, () => ElementMenu(I, Second(), "Properties"));

            foreach (string Kind in new[] { "Toggle", "Check Box", "Value", "Signal", "Scroll", "Location", "G-Code", "Tool Path", "Progress Bar", "Setting Box" })
                Menu(I, "Add " + Kind);
            // Two elements plus ten more kinds makes 12 elements, both as registry keys and as
            // controls on the form.
            Assert.Equal(12, D.GetSubKeyNames().Count(n => n.ToLower().StartsWith("element")));
            Assert.Equal(12, Controls(Interface.Platform).Count(c => c.Tag is RegistryKey));
            ElementMenu(I, Of("element110"), "Delete");
            Assert.Null(D.OpenSubKey("Element110"));

            Call(I, "PlatformBase_MouseDown", Interface.Platform, new MouseEventArgs(MouseButtons.Right, 1, 2, 2, 0));
            // The elements lay directly under Display until now; Add Tab creates Tab1 and fills
            // the first Tab slot.
            Menu(I, "Add Tab");
            Assert.NotNull(D.OpenSubKey("Tab1"));
            Assert.NotNull(Get<Array>(I, "Tab").GetValue(0));
        }

        [Fact]
        public void OpensGCodeAndDxfIntoThePathAndReports()
        {
            Interface I = Start(M =>
            {
                RegistryKey T = Element(M.CreateSubKey("Display"), "Tab1", "Enabled", "True");
                Element(T, "Element110", "Type", "ToolPath", "Width", "6", "Height", "6");
                Element(T, "Element120", "Type", "GCode", "Left", "7", "Width", "4", "Height", "6");
                Element(T, "Element130", "Type", "ProgressBar", "Top", "7", "Width", "10");
                Element(M, "GCode\\P", "Link", "Output 5");
            });
            // Trace for X: G0 to 10, then incremental X5 to 15, then absolute X30, then X0. The
            // path therefore spans X 0..30. P2 is linked to Output 5 through GCode\P.
            I.OpenFile(File("part.nc", "G0 X10 Y10\nG91\nG1 X5 F600\nG90\nG1 X30 Y20\nG4 P1\nP2\nG1 X0\n"));
            JalreRio.ToolPath P = Interface.SolteZa.MainPath;
            Assert.Equal(30, P.Max[0], 3);
            Assert.Equal(0, P.Min[0], 3);
            ProgBar Bar = Controls(Interface.Platform).OfType<ProgBar>().First();
            Assert.Contains("DX:30", Bar.Text.Replace(" ", ""));
            // The information for the last block lists the modal state, starting with G90, G98 and
            // G54, and includes the P2 word.
            Call(I, "GCodeBox_GetInformation", P.BlockCount);
            Assert.StartsWith("G90,G98,G54,", Bar.Text);
            Assert.Contains(",P2", Bar.Text);
            GCodeBox G = Controls(Interface.Platform).OfType<GCodeBox>().First();
            Call(I, "GCodeBox_RunFromHere", 3);
            Assert.Equal(3, P.BlockNumber);

            // The DXF holds a single LINE from (0,0) to (40,15). P still refers to MainPath, which
            // the reopen refills, so its extents become 40 × 15.
            I.OpenFile(File("part.dxf", "0\nSECTION\n2\nENTITIES\n0\nLINE\n8\n0\n10\n0\n20\n0\n11\n40\n21\n15\n0\nENDSEC\n0\nEOF\n"));
            Assert.Equal(40, P.Max[0] - P.Min[0], 3);
            Assert.Equal(15, P.Max[1] - P.Min[1], 3);
        }

        static Interface Viewer()
        {
            return Start(M =>
            {
                RegistryKey T = Element(M.CreateSubKey("Display"), "Tab1", "Enabled", "True");
                Element(T, "Element110", "Type", "ToolPath", "Width", "6", "Height", "6");
                Element(T, "Element120", "Type", "GCode", "Left", "7", "Width", "4", "Height", "6");
                Element(T, "Element130", "Type", "ProgressBar", "Top", "7", "Width", "10");
            });
        }

        [Fact]
        public void OpensADrillCycleIntoThePath()
        {
            Interface I = Viewer();
            Timer T = new Timer { Interval = 50 };
            // Every 50 ms the timer closes any form other than the Platform, so dialogs raised
            // while the file is read cannot block OpenFile.
            T.Tick += delegate { foreach (Form F in Application.OpenForms.Cast<Form>().Where(f => f != Interface.Platform).ToArray()) F.Close(); };
            T.Start();
            I.OpenFile(File("part2.nc", "G90\nG0 X10 Y10 Z5\nG81 X10 Y10 Z-5 R2 F200\nX30 Y10\nX30 Y30\nG80\nG0 X0 Y0 Z10\n"));
            JalreRio.ToolPath P = Interface.SolteZa.MainPath;
            // Each G81 hole becomes a feed down to Z-5 and a rise back to Z5, joined by the moves
            // between holes.
            Assert.Equal(new[] { "Z-5", "Z5", "X30 Y10", "Z-5", "Z5", "X30 Y30", "Z-5", "Z5" }, P.BlockArray.Skip(3).Take(8).Select(b => b.Text));
            Assert.Equal(new double[] { 30, 10, -5 }, P.BlockArray[6].Location);
            // The feed down to the hole bottom carries a positive Interrupt and the rise back a
            // negative one.
            Assert.True(P.BlockArray[6].Interrupt > 0 && P.BlockArray[7].Interrupt < 0);
            Assert.Equal(12, P.BlockCount);
            // After G80 a move is one rapid, not another hole, and the feed from before the cycle comes back.
            I.OpenFile(File("part3.nc", "G90\nG0 X10 Y10 Z5\nG1 F600\nG81 X10 Y10 Z-5 R2 F200\nG80\nX30 Y10\nG1 X40\n"));
            T.Stop();
            // BlockCount+1 entries are taken, so the last block is included.
            JalreRio.ToolPath.Blocks[] B = P.BlockArray.Take(P.BlockCount + 1).SkipWhile(b => b.Text != "G80").ToArray();
            Assert.Equal(new[] { "G80", "X30 Y10", "G1 X40" }, B.Select(b => b.Text));
            Assert.True(B[1].Interrupt < 0);
            // The F600 from before the cycle applies again, held as 10, that is 600 / 60.
            Assert.Equal(10, B[2].Velocity);
        }

        [Fact]
        public void ArcFileShowsWorkSizeFeedAndItsPath()
        {
            Interface I = Viewer();
            ToolPathBox B = Controls(Interface.Platform).OfType<ToolPathBox>().First();
            IntPtr H = B.Handle;
            I.OpenFile(File("arc.nc", "G90 G21\nG0 X0 Y0 Z5\nG1 Z-1 F300\nG1 X40 Y0\nG1 X40 Y30\nG2 X20 Y50 I-20 J0\nG1 X0 Y30\nG1 X0 Y0\nG0 Z5\nM30\n"));
            ProgBar Bar = Controls(Interface.Platform).OfType<ProgBar>().First();
            // The work spans X 0..40. The arc with centre (20,30) and radius 20 peaks at y = 50,
            // so Y spans 0..50.
            Assert.Contains("DX:40.0DY:50.0", Bar.Text.Replace(" ", ""));
            Call(I, "GCodeBox_BlockChanged", 4);
            Call(I, "GCodeBox_GetInformation", 4);
            Assert.EndsWith(",F300", Bar.Text);
            Bitmap Bm = new Bitmap(B.Width, B.Height);
            // OnPaint is called directly, drawing into the bitmap rather than on screen.
            Call(B, "OnPaint", new PaintEventArgs(Graphics.FromImage(Bm), B.ClientRectangle));
            Func<Color, int> Span = C =>
            {
                // DefaultIfEmpty yields a span of 0 when the colour never appears, so the checks
                // below fail instead of throwing.
                var Xs = (from x in Enumerable.Range(0, Bm.Width) from y in Enumerable.Range(0, Bm.Height) where Bm.GetPixel(x, y).ToArgb() == C.ToArgb() select x).DefaultIfEmpty();
                return Xs.Max() - Xs.Min();
            };
            Assert.True(Span(Color.White) > B.Width / 2, "the path");
            // Block 4, the cut from X0 to X40, is drawn in the selection colour and spans most of
            // the box's width.
            Assert.True(Span(Color.Blue) > B.Width / 2, "the selected line");
        }

        [Fact]
        public void SettingsTreeEditsAddsKeysAndOnlyAdminDeletes()
        {
            Interface I = Prepared();
            Interface.MachineReg.CreateSubKey("Timer");
            Interface.MachineReg.CreateSubKey("Keyboard");
            ParameterEditor P = new ParameterEditor();
            IntPtr H = P.Handle;
            P.PartReg = Interface.MachineReg;
            TreeView List = Get<TreeView>(P, "ParameterList");
            // Nodes are matched by text, ignoring case.
            Func<string, TreeNode> Node = T => List.Nodes.Cast<TreeNode>().First(n => string.Equals(n.Text, T, StringComparison.OrdinalIgnoreCase));
            List.SelectedNode = Node("GCode").Nodes.Cast<TreeNode>().First(n => n.Text.StartsWith("Feed ="));
            Get<ComboBox>(P, "ValueBox").Text = "12.5";
            Get<Button>(P, "SetButton").PerformClick();
            Assert.Equal("12.5", Interface.MachineReg.OpenSubKey("GCode").GetValue("Feed"));
            // Outside admin mode the Delete key leaves the value in place.
            Call(P, "ParameterList_KeyDown", List, new KeyEventArgs(Keys.Delete));
            Assert.Equal("12.5", Interface.MachineReg.OpenSubKey("GCode").GetValue("Feed"));

            List.SelectedNode = Node("Timer");
            OnDialog<TimerForm>(F => { Get<TextBox>(F, "TextBox").Text = "T1"; Get<Button>(F, "OK").PerformClick(); },
                () => Call(P, "AddKey_Click", null, EventArgs.Empty));
            // A timer added under the name T1 gets Interval 60000.
            Assert.Equal("60000", Interface.MachineReg.OpenSubKey("Timer\\T1").GetValue("Interval"));
            List.SelectedNode = Node("Keyboard");
            // Pressing F5 in the key dialog adds Keyboard\F5 with an empty Link and shows it in
            // the tree.
            OnDialog<KeyboardForm>(F => Call(F, "KeyboardForm_KeyDown", F, new KeyEventArgs(Keys.F5)),
                () => Call(P, "AddKey_Click", null, EventArgs.Empty));
            Assert.Equal("", Interface.MachineReg.OpenSubKey("Keyboard\\F5").GetValue("Link"));
            Assert.Contains(Node("Keyboard").Nodes.Cast<TreeNode>(), n => n.Text == "F5");
        }

        [Fact]
        public void LockedTabAsksForThePassword()
        {
            Interface I = null;
            // The locked tab asks for the password while the Interface is being built. The wrong
            // password 999 keeps OK disabled, and Cancel leaves the tab disabled.
            OnDialog<PasswordForm>(F =>
            {
                Get<Input>(F, "PasswordValue").Value = "999";
                Assert.False(Get<Button>(F, "OK").Enabled);
                Get<Button>(F, "Cancel").PerformClick();
            }, () => I = Prepared("Lock", "1234"));
            Assert.False(Interface.Admin);
            Assert.False(Find("Out").Parent.Enabled);
            OnDialog<PasswordForm>(F =>
            {
                Get<Input>(F, "PasswordValue").Value = "1234";
                Get<Button>(F, "OK").PerformClick();
            }, () => I.ActiveTab = 0);
            Assert.True(Interface.Admin);
            Assert.True(Find("Out").Parent.Enabled);
        }

        [Fact]
        public void ElementsOnTheFormFollowTheirLinksWithoutTabs()
        {
            Interface I = Start(M =>
            {
                // These elements sit directly under Display, with no tab key.
                Element(M, "Display\\Element110", "Type", "Signal", "Text", "Lamp", "Link", "Output 1", "Width", "2");
                Element(M, "Display\\Element120", "Type", "Label", "Text", "Run", "Link", "Running", "Format", "0", "Top", "2");
                Element(M, "Keyboard\\F2", "Link", "Output 1");
            });
            Call(I, "KeyboardLink", new KeyEventArgs(Keys.F2), Interface.Flag.Down);
            Signal Lamp = (Signal)Find("Lamp");
            // The lamp is polled for up to about 1 s, with messages pumped in between.
            for (int i = 0; i < 50 && !Lamp.SignalOn; i++) { Application.DoEvents(); System.Threading.Thread.Sleep(20); }
            Assert.True(Lamp.SignalOn);
            Assert.Contains(Controls(Interface.Platform), c => c is Label && c.Text == "Run 0");
        }

        [Fact]
        public void RemoveUnusedMovesTheOldFlatAxes()
        {
            // At start the Interface reads the old flat System\Axis1 key as axis 0.
            Interface I = Start(M => Element(M, "System\\Axis1", "Name", "X", "Step", "0.005"));
            Assert.Equal(0.005, Interface.SolteZa.Axes[0].Step, 6);
            // With true, RemoveUnused moves Axis1 under System\Axes, and SystemAxis then points at
            // the moved key.
            I.RemoveUnused(Interface.MachineReg, true);
            Assert.Null(Interface.StaticSystems.OpenSubKey("Axis1"));
            Assert.Equal("0.005", Interface.StaticSystems.OpenSubKey("Axes\\Axis1").GetValue("Step"));
            Assert.Equal("0.005", Interface.SystemAxis[0].GetValue("Step"));
        }

        [Fact]
        public void RemoveUnusedKeepsOnlyKnownSettings()
        {
            Interface I = Prepared();
            RegistryKey D = Interface.MachineReg.CreateSubKey("Display");
            D.SetValue("Junk", "1");
            D.CreateSubKey("Old").SetValue("Junk", "2");
            D.CreateSubKey("Tab1").CreateSubKey("Element110").SetValue("Stale", "x");
            // With false, RemoveUnused drops the unknown values and keys and keeps the known ones.
            // It also writes "%" = "Hide" on Display and records the element text "Out" under
            // Dictionary\Display.
            I.RemoveUnused(Interface.MachineReg, false);
            Assert.Null(D.GetValue("Junk"));
            Assert.Null(D.OpenSubKey("Old"));
            Assert.Null(D.OpenSubKey("Tab1\\Element110").GetValue("Stale"));
            Assert.Equal("Button", D.OpenSubKey("Tab1\\Element110").GetValue("Type"));
            Assert.Equal("Hide", D.GetValue("%"));
            Assert.Contains("Out", Interface.MachineReg.OpenSubKey("Dictionary\\Display").GetValueNames());
        }
    }
}
