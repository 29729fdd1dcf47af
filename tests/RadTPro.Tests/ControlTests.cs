/*
 * Tests of single RadTPro controls: the tool path drawing, the G-code list, the parameter editor,
 * the scroll bar, the location box, and the Registry getters. Layout tests start an Interface
 * through Env.Start, describing a Display tab whose elements are registry subkeys that hold a Type
 * and grid Left/Top/Width/Height values. The editor and registry tests work on a fresh
 * Machine\General key instead. Reading Handle creates a control's window so that it can lay itself
 * out and draw without being shown.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Microsoft.Win32;
using Xunit;
using static RadTPro.Tests.Env;

namespace RadTPro.Tests
{
    public class ControlTests
    {
        /// <summary>
        /// A 50×50 square from (10,10) to (60,60), cut at feed 600.
        /// </summary>
        const string Square = "G0 X10 Y10\nG1 X60 Y10 F600\nG1 X60 Y60\nG1 X10 Y60\nG1 X10 Y10\n";

        static Interface WithPathTab()
        {
            return Start(M =>
            {
                RegistryKey T = Element(M.CreateSubKey("Display"), "Tab1", "Text", "Main", "Enabled", "True");
                // The tool path box takes grid columns 1–6 and the G-code list columns 7–10 of the
                // same tab.
                Element(T, "Element110", "Type", "ToolPath", "Left", "1", "Top", "1", "Width", "6", "Height", "6");
                Element(T, "Element120", "Type", "GCode", "Left", "7", "Top", "1", "Width", "4", "Height", "6");
            });
        }

        [Fact]
        public void ToolPathBoxDrawsTheOpenedPath()
        {
            Interface I = WithPathTab();
            I.OpenFile(File("square.nc", Square));
            ToolPathBox Box = Get<ToolPathBox>(I, "ToolPathBox");
            // Reading Handle creates the window; the value itself is never used.
            IntPtr H = Box.Handle;
            Box.SetPathLimit();
            Box.SetToolPath();
            using (Bitmap B = new Bitmap(Box.Width, Box.Height))
            {
                Box.DrawToBitmap(B, new Rectangle(Point.Empty, B.Size));
                int Work = 0, Back = 0;
                for (int x = 0; x < B.Width; x++)
                    for (int y = 0; y < B.Height; y++)
                    {
                        Color C = B.GetPixel(x, y);
                        // Pure white counts as the work colour and pure black as the back colour;
                        // every other colour is ignored.
                        if (C.R == 255 && C.G == 255 && C.B == 255) Work++;
                        else if (C.R == 0 && C.G == 0 && C.B == 0) Back++;
                    }
                Assert.True(Work > 50, "pixels of the work colour: " + Work);
                // More black than white shows that only the outline was drawn, not a filled area.
                Assert.True(Back > Work, "the rest stays the back colour");
            }
        }

        [Fact]
        public void GCodeBoxListsAndSelectsLines()
        {
            Interface I = WithPathTab();
            I.OpenFile(File("square.nc", Square));
            GCodeBox G = Get<GCodeBox>(I, "GCodeBox");
            int Changed = 0;
            G.BlockChanged += B => Changed = B;
            G.BlockNumber = 3;
            Assert.Equal(3, Changed);
            // Setting the line in the G-code list also selects the same block in the tool path
            // box.
            Assert.Equal(3, Get<ToolPathBox>(I, "ToolPathBox").SelectedBlock);
            Assert.Contains("X60 Y10", Interface.SolteZa.MainPath.BlockArray[2].Text);
        }

        [Fact]
        public void ParameterEditorShowsAndSetsEachType()
        {
            RegistryKey M = Fresh().CreateSubKey("Machine");
            RegistryKey K = M.CreateSubKey("General");
            // Each getter writes its default when the value is missing. That creates the entries
            // the editor lists, and it records their types.
            RadTPro.Registry.GetInt(K, "Count", 5);
            RadTPro.Registry.GetDbl(K, "Ratio", 1.5);
            RadTPro.Registry.GetBool(K, "Flag", false);
            RadTPro.Registry.GetColor(K, "Back", Color.Empty);
            RadTPro.Registry.GetStr(K, "Name", "A");
            ParameterEditor P = new ParameterEditor();
            IntPtr H = P.Handle;
            P.PartReg = M;
            TreeView List = Get<TreeView>(P, "ParameterList");
            ComboBox Box = Get<ComboBox>(P, "ValueBox");
            Button Set = Get<Button>(P, "SetButton");
            // Each row holds the value name, the text shown for it, the text typed in, and the
            // text stored. For example, 12.6 typed into an int is stored as 13, and "red" is
            // stored as the colour name "Red".
            foreach (var c in new[] { new[] { "Count", "5", "12.6", "13" }, new[] { "Ratio", "1.5", "2.50", "2.5" },
                new[] { "Flag", "False", "True", "True" }, new[] { "Back", "", "red", "Red" }, new[] { "Name", "", "Spindle", "Spindle" } })
            {
                // Node names end in "\" plus the value name, under the first root node.
                List.SelectedNode = List.Nodes[0].Nodes.Cast<TreeNode>().First(n => n.Name.EndsWith("\\" + c[0]));
                Assert.Equal(c[1], Box.Text);
                Box.Text = c[2];
                Set.PerformClick();
                Assert.Equal(c[3], K.GetValue(c[0]));
            }
            Assert.True(P.Changed);
        }

        [Fact]
        public void ScrollSnapsToItsSteps()
        {
            VerticalScrollBar S = new VerticalScrollBar { Size = new Size(60, 300), TextFormat = "0" };
            // The step of 10 makes 37 snap to 40. Then 41 also snaps to 40, which is no change, so
            // exactly one ValueChanged is raised.
            S.SetRange(0, 100, 10, 0);
            double Last = -1;
            int Count = 0;
            S.ValueChanged += (s, v) => { Last = v; Count++; };
            S.Value = 37;
            S.Value = 41;
            Assert.Equal(40, S.Value);
            Assert.Equal(1, Count);
            Assert.Equal(40, Last);
            // The slider's text uses TextFormat "0".
            Assert.Equal("40", S.Slider.Text);
            int Top = S.Slider.Top;
            S.Value = 100;
            // A smaller Top pixel means higher on screen, so larger values sit higher.
            Assert.True(S.Slider.Top < Top, "a higher value sits higher");
        }

        [Fact]
        public void LocationBoxKeepsOnlyKnownAxes()
        {
            Interface I = Start(M => Element(Element(M.CreateSubKey("Display"), "Tab1", "Enabled", "True"), "Element110",
                "Type", "Location", "Axes", "X,Q,Y", "Width", "4", "Height", "3"));
            Control L = Controls(Interface.Platform).First(c => c.GetType().Name == "LocationBox");
            Assert.Equal(2, Get<int>(L, "ItemsCount"));
        }

        [Fact]
        public void RegistryGettersWriteTheirDefaults()
        {
            RegistryKey K = Fresh().CreateSubKey("Machine").CreateSubKey("General");
            // The type tag is recorded in Types under the lower-cased key path after the
            // Software\RadTPro prefix, with the lower-cased value name appended:
            // "\machine\general" + "i".
            Assert.Equal(7, RadTPro.Registry.GetInt(K, "I", 7, "[int+]"));
            Assert.Equal("7", K.GetValue("I"));
            // An infinite default comes back as infinity but is stored as an empty string; the
            // string default is stored as empty too.
            Assert.Equal(double.PositiveInfinity, RadTPro.Registry.GetDbl(K, "D", double.PositiveInfinity));
            Assert.Equal("", K.GetValue("D"));
            Assert.Equal("x", RadTPro.Registry.GetStr(K, "S", "x"));
            Assert.Equal("", K.GetValue("S"));
            K.SetValue("B", "1");
            Assert.True(RadTPro.Registry.GetBool(K, "B", false));
            // A comma is accepted as the decimal separator, so "2,5" reads as 2.5.
            K.SetValue("F", "2,5");
            Assert.Equal(2.5f, RadTPro.Registry.GetFloat(K, "F", 0));
            // A colour name that is not recognised falls back to the given default.
            K.SetValue("C", "NoSuchColour");
            Assert.Equal(Color.Blue, RadTPro.Registry.GetColor(K, "C", Color.Blue));
            Assert.Equal("[int+]", RadTPro.Registry.Types["\\machine\\generali"]);
        }
    }
}
