/*
 * Builds the main window from registry keys and switches between its tabs. SetDisplay clears
 * Platform and derives a block grid, tab-button geometry and outline polygons from the form size
 * and the Display key. It then walks Display's subkeys: "tab" keys become a hidden panel plus
 * button through SetTab, and "element" keys are placed by SetElements on the platform or inside a
 * tab panel. SetActiveTab later shows one panel, enlarges and flattens its button, moves the
 * tool-path and G-code boxes into it and forces a refresh. Paint handlers read the shared
 * TabP1–TabP3 and PlatformLine values that SetDisplay computes.
 */
using System;
using System.Drawing;
using MelneNex;
using RadGCPro;
using System.Windows.Forms;
using System.Collections.Generic;
using RegistryKey = Microsoft.Win32.RegistryKey;

namespace RadTPro
{
    public partial class Interface
    {
        public static bool Simulation = false;

        public static bool Online = false;

        public static bool RemoteP = true;

        public static float[] MinCG =   new float[8];
        public static float[] MaxCG =   new float[8];

        public static RegistryKey[] SystemAxis = new RegistryKey[6];

        public static string Password = "";

        public struct LAxis
        {
            public int Index;
            public int PIndex;
            public int Sign;

            public LAxis(int Index, int PIndex, int Sign)
            {
                this.Index = Index;
                this.PIndex = PIndex;
                this.Sign = Sign;
            }
        }

        /// <summary>
        /// Binding record stored in a control's Tag; SetActiveTab and the right-click handler find
        /// it there by exact type. Index and PIndex start at -1, Precision at 1 and Format at
        /// "0.0".
        /// </summary>
        public class Link
        {
            public int Index = -1;
            public int PIndex = -1;
            public LAxis[] Axis;
            public JalreRio.Driver.AxisFlag Mask;
            public bool Enabled;
            public int Arg;
            public int Temp;
            public uint Code;
            public bool Wait;
            public string[] Args;
            public JalreRio.Driver.IOPin Port;
            public JalreRio.Driver.IOPin MPort;
            public int Precision = 1;
            public string Text = "";
            public string Format = "0.0";
            public bool NC;
            public double Value;
            public double Step;
            public double Max;
            public double Min;
            //
            public float Progress;
            public int Time;
            public Command Command;
            public Control Parent;
            public bool Interrupt;
            public bool Init;
            public Image UImage;
            public Image DImage;
            public CommandType Type;
            public RegistryKey Reg;

            public Link() { }
            /// <summary>
            /// The parameterless constructor leaves Command null, but SetActiveTab reads
            /// Command.Name from every Link found in a tab panel's top-level controls, so such tags
            /// need Command set first.
            /// </summary>
            public Link(Command Command)
            {
                this.Command = Command;
            }
        }

        public class Command
        {
            public int TempInt;
            public bool TempBool;
            public Method Method;
            public uint Code;
            public string Name = "";
            public bool Changed;
            public CommandLife Life;
            public CommandType Type;
            private int myTimerStart;
            /// <summary>
            /// Stores the current Environment.TickCount as the reference for RelativeTime.
            /// </summary>
            public void TimerStart()
            {
                myTimerStart = Environment.TickCount;
            } 
            /// <summary>
            /// Milliseconds since the last TimerStart, e.g. start at 5000 and read at 7500 gives
            /// 2500; before any TimerStart the reference is 0.
            /// </summary>
            public int RelativeTime
            {
                get { return Math.Abs(Environment.TickCount - myTimerStart); }
            }
            /// <summary>
            /// Backdates the reference by 3,600,000 ms (one hour), so RelativeTime reads at least
            /// that much right away and any shorter elapsed-time check counts as already passed.
            /// </summary>
            public void TimerJump()
            {
                myTimerStart = Environment.TickCount - 3600000;
            }
        }
        public enum CommandLife
        {
            None = 0x00,
            MultiStage = 0x01,
            Moment = 0x02,
        }
        /// <summary>
        /// Each nonzero member is a distinct power of two (0x40 and 0x80 are skipped), so values
        /// can be combined and tested with bit masks; None is 0.
        /// </summary>
        public enum CommandType
        {
            None = 0x0000,
            Function = 0x0001,
            InPortPin = 0x0002,
            OutPortPin = 0x0004,
            Parameter = 0x0008,
            Status = 0x0010,
            AnalogPin = 0x0020,
            Data = 0x0100,
            NewParameter = 0x0200,
            AFunction = 0x0400,
            MachAnalogPin = 0x0800,
            Toggle = 0x1000,
            Pulse = 0x2000,
            Select = 0x4000,
            Value = 0x8000,
            PosValue = 0x10000,
            ValueWrite = 0x20000,
            Signal = 0x40000,
            Sensor = 0x80000
        }

        /// <summary>
        /// Called with the Link being served and a Flag naming the requested operation.
        /// </summary>
        public delegate void Method(Link Link, Flag Flag);
        /// <summary>
        /// Members number sequentially from 0, so unlike CommandType they are not bit values and
        /// cannot be combined.
        /// </summary>
        public enum Flag
        {
            None,
            Enabled,
            Get,
            Set,
            Down,
            Up,
            Repeat,
            Load,
            Save
        }

        public struct IntStruct
        {
            public Link Link;
            public double Value;

            public IntStruct(Link Link, double Value)
            {
                this.Link = Link;
                this.Value = Value;
            }
            /// <summary>
            /// Value is NaN to mark "no value"; NaN never equals itself, so such a value has to be
            /// detected with double.IsNaN rather than ==.
            /// </summary>
            public IntStruct(Link Link)
            {
                this.Link = Link;
                this.Value = Double.NaN;
            }
        }
        public class InterruptsClass
        {
            public IntStruct[] LInt;
            public IntStruct[] CInt;

            /// <summary>
            /// Keeps the two arrays by reference, so later changes to their elements are seen
            /// through LInt and CInt.
            /// </summary>
            public InterruptsClass(IntStruct[] LInterrupts, IntStruct[] CInterrupts)
            {
                this.LInt = LInterrupts;
                this.CInt = CInterrupts;
            }
        }

        public struct DXFFeatures
        {
            public float FeedFactor;
            public string Code;
            public bool Traverse;
            public bool Enabled;
            public int Offset;
            public string Color;
        }

        public struct Extensions
        {
            public double[] Coefficient;
            public string Text;
            public bool Tangent;
            public bool AbsoluteIJK;
            public string[] Changes;
        }

        public delegate void FileOpenedEvent();
        public delegate void First1000msEvent();
        public delegate void ReferenceEvent(int ReferenceValue);
        public delegate void RunFromHereEvent(int Block);
        public delegate void T100msEvent();

        public struct KeyIndex
        {
            public string Key;
            public int Index;
        }

        /// <summary>
        /// All is 7, the OR of Enabled, Value and Signal, so Update(Updates.All) requests every
        /// kind of refresh.
        /// </summary>
        public enum Updates
        {
            Enabled = 1,
            Value = 2,
            Signal = 4,
            All = 7
        }

        /// <summary>
        /// ScaleFactor, BlockWidth and BlockHeight are overwritten by SetDisplay; the initial
        /// values only hold before the first layout.
        /// </summary>
        public static float ScaleFactor = 1;
        public static float BlockWidth = 64;
        public static float BlockHeight = 64;

        public static int BrinetoLength = 0;

        private static Dictionary<string, string> myMSGDic = new Dictionary<string, string>();
        private static Dictionary<string, string> myDISDic = new Dictionary<string, string>();
        private static Dictionary<string, string> myHLPDic = new Dictionary<string, string>();

        public static DebugForm DebugFrm = new DebugForm();

        /// <summary>
        /// Gap in pixels between blocks and around tabs; SetDisplay recomputes it as the Display
        /// "Space" value (default 8) times Registry.FontFactor.
        /// </summary>
        public static int Space = 8;

        /// <summary>
        /// State of one tab. ButtonBound is the normal button rectangle and ActiveButtonBound the
        /// enlarged one SetActiveTab swaps in; the ToolPathBox and GCodeBox bounds are reapplied
        /// whenever the tab is activated.
        /// </summary>
        internal class Tabs
        {
            public bool Locked;
            public int Index;
            public Panel Panel;
            public Button Button;
            public Rectangle ButtonBound;
            public Rectangle ActiveButtonBound;
            public LocationBox LocationBox;
            public LocationBox RelativeLocationBox;
            public GCodeBox GCodeBox;
            public Rectangle GCodeBoxBound;
            public ToolPathBox ToolPathBox;
            public Rectangle ToolPathBoxBound;
            public Link[] VelocityLinks;
            public RegistryKey Reg;
        }

        /// <summary>
        /// Builds one tab from its key: a hidden panel covering TabPanelBound and a button offset
        /// by Index steps of TabButtonFactor, then places the key's element subkeys into the panel.
        /// It needs SetDisplay's geometry computed first, and Index must lie within the Tab array.
        /// </summary>
        private void SetTab(RegistryKey Reg, int Index)
        {
            Panel cPanel;

            cPanel = new Panel();
            // Starts hidden; only SetActiveTab makes a tab panel visible.
            cPanel.Visible = false;
            Platform.Controls.Add(cPanel);

            cPanel.Bounds = TabPanelBound;
            cPanel.BackColor = Registry.GetColor(Reg, "BackColor", SystemColors.Control);
            cPanel.ForeColor = Registry.GetColor(Reg, "ForeColor", SystemColors.ControlText);
            cPanel.Font = Registry.GetFont(Reg, Platform.Font);
            GetBackgroundImage(Reg, cPanel);
            // Enabled defaults to false, and the button copies this value below.
            cPanel.Enabled = Registry.GetBool(Reg, "Enabled", false);
            cPanel.Tag = 0;

            Button cButton;

            cButton = new Button();
            Platform.Controls.Add(cButton);

            // With bottom tabs, TabButtonPoint.X 8 and a step of 75.39 px, tab 2 lands at x = 8 +
            // 151 = 159.
            cButton.Location = new Point(
                TabButtonPoint.X + Convert.ToInt32(TabButtonFactor.X * Index),
                TabButtonPoint.Y + Convert.ToInt32(TabButtonFactor.Y * Index)
                );
            cButton.Size = TabButtonSize;

            // The button takes the panel's colours, including hover and pressed colours, so the
            // flat active button blends into its panel with no highlight.
            cButton.BackColor = cPanel.BackColor;
            cButton.ForeColor = cPanel.ForeColor;
            cButton.FlatAppearance.BorderSize = 0;
            cButton.FlatAppearance.MouseOverBackColor = cPanel.BackColor;
            cButton.FlatAppearance.MouseDownBackColor = cPanel.BackColor;
            // With no explicit BackColor the button falls back to the visual-style background.
            if (!Registry.GetExist(Reg, "BackColor"))
                cButton.UseVisualStyleBackColor = true;
            cButton.Font = cPanel.Font;
            cButton.Text = DIS(Registry.GetStr(Reg, "Text", ""));
            cButton.TextAlign = Registry.GetContentAlign(Reg, "TextAlign", ContentAlignment.MiddleCenter);
            cButton.ImageAlign = Registry.GetContentAlign(Reg, "ImageAlign", ContentAlignment.MiddleCenter);

            // Only the two listed relations are recognised (compared in lower case under
            // Registry.Culture); any other value leaves the button's default relation.
            switch (Registry.GetStr(Reg, "ImageTextRelation", "imagebeforetext", "ImageBeforeText,TextBeforeImage").ToLower(Registry.Culture))
            {
                case "imagebeforetext":
                    cButton.TextImageRelation = TextImageRelation.ImageBeforeText;
                    break;
                case "textbeforeimage":
                    cButton.TextImageRelation = TextImageRelation.TextBeforeImage;
                    break;
            }

            cButton.Image = GetImage(Reg, cButton.Size);
            cButton.Enabled = cPanel.Enabled;

                // The new tab becomes myActiveTab for the rest of the build, so the element
                // placement below receives it as the parent tab.
                myActiveTab = Tab[Index] = new Tabs();

                myActiveTab.Reg = Reg;
                myActiveTab.Panel = cPanel;
                myActiveTab.Button = cButton;
                myActiveTab.Index = Index;
                myActiveTab.ButtonBound = cButton.Bounds;
                // The tab is locked only when the "%" value equals exactly "Lock"; this comparison
                // is case-sensitive, unlike the Type checks.
                myActiveTab.Locked = Registry.GetStr(Reg, "%", "") == "Lock";

                // Tab_Click casts this Tag back to int to find the tab.
                cButton.Tag = Index;

                // The active rectangle is the normal one shifted by TabAButtonL and enlarged by
                // TabAButtonS. For bottom tabs with Space 8, a 67×60 button at y 700 becomes 67×68
                // at y 692, reaching up to touch the panel.
                int x, y, w, h;
                x = TabButtonPoint.X + Convert.ToInt32(TabButtonFactor.X * Index + TabAButtonL.X);
                y = TabButtonPoint.Y + Convert.ToInt32(TabButtonFactor.Y * Index + TabAButtonL.Y);
                w = Convert.ToInt32(TabButtonSize.Width + TabAButtonS.X);
                h = Convert.ToInt32(TabButtonSize.Height + TabAButtonS.Y);

                myActiveTab.ActiveButtonBound = new Rectangle(x, y, w, h);

                cButton.Click += new EventHandler(Tab_Click);
                cButton.Paint += new PaintEventHandler(Tab_Paint);

                // In edit mode each tab panel also paints the EditPanel_Paint overlay.
                if (EditMode)
                    cPanel.Paint += new PaintEventHandler(EditPanel_Paint);

                // Points at the most recently built tab, so the first SetActiveTab with a
                // different index hides this one.
                LastActiveTab = myActiveTab;

                string[] S = Reg.GetSubKeyNames();
                foreach (string s in S)
                {
                    // Subkeys are matched on the Key part of the parsed name; only "element" keys
                    // are used here, and CreateSubKey opens them if they already exist.
                    switch (GetKeyIndex(s).Key)
                    {
                        case "element":
                            SetElements(Reg.CreateSubKey(s), myActiveTab.Panel.Controls, myActiveTab);
                            
                            break;
                    }
                }
        }

        /// <summary>
        /// Dispatches on the lowercase Type value; "lable" is accepted as an alias of "label", and
        /// an empty or unknown type places nothing. Location, tool-path and G-code elements also
        /// receive the owning tab.
        /// </summary>
        private void SetElements(RegistryKey Reg, Control.ControlCollection Controls, Tabs ParentTab)
        {
            switch (Registry.GetStr(Reg, "Type", "", "[element]").ToLower(Registry.Culture))
            {
                case "button":
                    SetButton(Reg, Controls); 
                    break;
                case "label":
                case "lable":
                    SetLabel(Reg, Controls); 
                    break;
                case "toggle":
                    SetToggle(Reg, Controls); 
                    break;
                case "checkbox":
                    SetCheckBox(Reg, Controls); 
                    break;
                case "signal":
                    SetSignal(Reg, Controls); 
                    break;
                case "value":
                    SetValue(Reg, Controls);
                    break; 
                case "scroll":
                    SetScroll(Reg, Controls); 
                    break;
                case "location":
                    SetLocation(Reg, Controls, ParentTab); 
                    break;
                case "toolpath":
                    SetToolPath(Reg, Controls, ParentTab); 
                    break;
                case "gcode":
                    SetGCodeBox(Reg, Controls, ParentTab); 
                    break;
                case "gage":
                    SetGage(Reg, Controls); 
                    break;
                case "progressbar":
                    SetProgressBar(Reg, Controls); 
                    break;
                case "settingbox":
                    SetSetting(Reg, Controls); 
                    break;
            }
        }

        enum Pans
        {
            Left   = 0x01,
            Right  = 0x02,
            Center = 0x04,
            Top    = 0x08,
            Bottom = 0x10,
            Middle = 0x20
        }

        #region Resize

        /// <summary>
        /// Rebuilds the whole display from the registry, discarding every control created by the
        /// previous layout.
        /// </summary>
        public void Resize()
        {
            SetDisplay();
        }

        #endregion

        private void SetDisplay()
        {
            Platform.Controls.Clear();

            // A borderless window is laid out over the full primary screen, any other one over its
            // client area.
            Rectangle FormSize = Platform.FormBorderStyle == FormBorderStyle.None ? Screen.PrimaryScreen.Bounds : Platform.ClientRectangle;

            // Scale relative to a 1366×768 reference, using the smaller ratio: 1920×1080 gives
            // min(1.4056, 1.4063) = 1.4056.
            Registry.FontFactor = Math.Min(FormSize.Width / 1366f, FormSize.Height / 768f);

            TabWidth = Registry.GetInt(Display, "TabWidth", 1, "[int+]");
            TabHeight = Registry.GetInt(Display, "TabHeight", 1, "[int+]");

            Row = Registry.GetInt(Display, "Height", 10, "[int+]");
            // Convert.ToInt32 rounds half to even: Row 15 gives ECH 2 but Row 25 also gives 2; the
            // result is never below 1. ECW follows the same rule with Column / 20.
            ECH = Math.Max(1, Convert.ToInt32(Row / 10d));
            Column = Registry.GetInt(Display, "Width", 18);
            ECW = Math.Max(1, Convert.ToInt32(Column / 20d));

            // The default 8 at FontFactor 1.4056 gives 11.24, stored as 11.
            Space = Convert.ToInt32(Registry.GetInt(Display, "Space", 8, "[int+]") * Registry.FontFactor);
            Platform.Font = Registry.GetFont(Display, new Font("Courier New", 14f * Registry.FontFactor, FontStyle.Regular));
            TabAlign = Registry.GetTabAlign(Display, "TabAlign", TabAlignment.Bottom);
            Platform.BackColor = Registry.GetColor(Display, "BackColor", SystemColors.AppWorkspace);
            Platform.ForeColor = Registry.GetColor(Display, "ForeColor", SystemColors.ControlText);

            ScaleFactor = Registry.GetFloat(Display, "ScaleFactor", 1f, "1,2,3,4", false);

            ToolPathBox.SetGrid(
                Registry.GetFloat(Display, "Grid1", 100f),
                Registry.GetFloat(Display, "Grid2", 100f));

            int w, h;

            // Each of the four alignments sets block size, tab button size and step, panel bounds,
            // active-button offsets, outline polygons and the separator line.
            switch (TabAlign)
            {
                case TabAlignment.Bottom:
                    // For bottom tabs the width is split into Column blocks and the height into
                    // Row + TabHeight blocks. At 1366×768 with Space 8, Column 18, Row 10 and
                    // TabHeight 1: 1357 / 18 = 75.39 and 751 / 11 = 68.27.
                    BlockWidth = (FormSize.Width - Space - 1) / (float)Column;
                    BlockHeight = (FormSize.Height - 2 * Space - 1) / (float)(Row + TabHeight);

                    // A button is its blocks minus Space, so 75.39 − 8 and 68.27 − 8 round to
                    // 67×60.
                    TabButtonSize = new Size(Convert.ToInt32(BlockWidth * TabWidth - Space), Convert.ToInt32(BlockHeight * TabHeight - Space));

                    w = Convert.ToInt32(BlockWidth * TabWidth);
                    h = Convert.ToInt32(BlockHeight * TabHeight);

                    // The panel fills everything above the button row: 768 − 8 − 68 = 692 px high,
                    // with buttons starting at (8, 700).
                    TabPanelBound = new Rectangle(0, 0, FormSize.Width, FormSize.Height - Space - h);
                    TabButtonPoint = new Point(Space, FormSize.Height - h);
                    TabButtonFactor = new PointF(BlockWidth * TabWidth, 0);

                    // The active button starts Space higher and is Space taller, so its lower edge
                    // stays put while it grows into the gap below the panel.
                    TabAButtonL = new PointF(0f, -Space);
                    TabAButtonS = new PointF(0f, Space);

                    // w and h are reused as the outline size in button coordinates, including the
                    // Space-high extension of the active button.
                    w = TabButtonSize.Width - 1;
                    h = TabButtonSize.Height + Space - 1;

                    // TabP1 and TabP2 are corner triangles that Tab_Paint draws in the platform
                    // colour to round the corners; TabP3 is the border, left open along y = 0
                    // where the tab joins the panel.
                    TabP1 = new Point[]
                    {
                        new Point(0, h-1),
                        new Point(1, h-0),
                        new Point(0, h-0)
                    };
                    TabP2 = new Point[]
                    {
                        new Point(w, h-1),
                        new Point(w-1, h-0),
                        new Point(w, h-0)
                    };
                    TabP3 = new Point[]
                    {
                        new Point(0,      0),
                        new Point(0,  h-2),
                        new Point(2,  h-0),
                        new Point(w-2, h-0),
                        new Point(w,  h-2),
                        new Point(w,      0)
                    };

                    // Platform_Paint treats this rectangle as two points, (X, Y) to (Width,
                    // Height), not as a size; here that is a horizontal line at the panel's bottom
                    // edge, y 692 in the example.
                    PlatformLine = new Rectangle(0, TabPanelBound.Height, FormSize.Width, TabPanelBound.Height);
                    break;

                // For top tabs the block sizes match the bottom case, but buttons sit at the top
                // and the panel starts h + Space below; the active button only grows downward by
                // Space.
                case TabAlignment.Top:
                    BlockWidth = (FormSize.Width - Space - 1) / (float)Column;
                    BlockHeight = (FormSize.Height - 2 * Space - 1) / (float)(Row + TabHeight);

                    TabButtonSize = new Size(Convert.ToInt32(BlockWidth * TabWidth - Space), Convert.ToInt32(BlockHeight * TabHeight - Space));

                    w = Convert.ToInt32(BlockWidth * TabWidth);
                    h = Convert.ToInt32(BlockHeight * TabHeight);

                    TabPanelBound = new Rectangle(0, h + Space, FormSize.Width, FormSize.Height - Space - h);
                    TabButtonPoint = new Point(Space, Space);
                    TabButtonFactor = new PointF(BlockWidth * TabWidth, 0);
                    TabAButtonL = new PointF(0f, 0);
                    TabAButtonS = new PointF(0f, Space);

                    w = TabButtonSize.Width - 1;
                    h = TabButtonSize.Height + Space - 1;

                    TabP1 = new Point[]
                    {
                        new Point(0, 1),
                        new Point(1, 0),
                        new Point(0, 0)
                    };
                    TabP2 = new Point[]
                    {
                        new Point(w, 1),
                        new Point(w-1, 0),
                        new Point(w, 0)
                    };
                    // The border is open along y = h, the side facing the panel below.
                    TabP3 = new Point[]
                    {
                        new Point(0,      h),
                        new Point(0,      2),
                        new Point(2,      0),
                        new Point(w-2, 0),
                        new Point(w,      2),
                        new Point(w,  h)
                    };

                    // Horizontal separator one pixel above the panel.
                    PlatformLine = new Rectangle(0, TabPanelBound.Top - 1, FormSize.Width, TabPanelBound.Top - 1);
                    break;

                // For left tabs the width is split into Column + TabWidth blocks and the height
                // into Row only; buttons stack downward, one tab height per step, and the active
                // one widens rightward by Space.
                case TabAlignment.Left:
                    BlockWidth = (FormSize.Width - 2 * Space - 1) / (float)(Column + TabWidth);
                    BlockHeight = (FormSize.Height - Space - 1) / (float)Row;

                    TabButtonSize = new Size(Convert.ToInt32(BlockWidth * TabWidth - Space), Convert.ToInt32(BlockHeight * TabHeight - Space));

                    w = Convert.ToInt32(BlockWidth * TabWidth);
                    h = Convert.ToInt32(BlockHeight * TabHeight);

                    TabPanelBound = new Rectangle(Space + w, 0, FormSize.Width - Space - w, FormSize.Height);
                    TabButtonPoint = new Point(Space, Space);
                    TabButtonFactor = new PointF(0, BlockHeight * TabHeight);
                    TabAButtonL = new PointF(0f, 0);
                    TabAButtonS = new PointF(Space, 0);

                    // The outline includes the extra Space width of the active button.
                    w = TabButtonSize.Width + Space - 1;
                    h = TabButtonSize.Height - 1;

                    TabP1 = new Point[]
                    {
                        new Point(0, 1),
                        new Point(1, 0),
                        new Point(0, 0)
                    };
                    TabP2 = new Point[]
                    {
                        new Point(0, h),
                        new Point(1, h),
                        new Point(0, h-1)
                    };
                    // The border is open along x = w, the side facing the panel on the right.
                    TabP3 = new Point[]
                    {
                        new Point(w,     0),
                        new Point(2,      0),
                        new Point(0,      2),
                        new Point(0,  h-2),
                        new Point(2,      h),
                        new Point(w, h)
                    };

                    // Vertical separator one pixel left of the panel.
                    PlatformLine = new Rectangle(TabPanelBound.Left - 1, 0, TabPanelBound.Left - 1, FormSize.Height);
                    break;

                // For right tabs the buttons sit at the right edge and stack downward; the active
                // button moves left by Space and widens by Space, so it reaches the panel while
                // its right edge stays fixed.
                case TabAlignment.Right:
                    BlockWidth = (FormSize.Width - 2 * Space - 1) / (float)(Column + TabWidth);
                    BlockHeight = (FormSize.Height - Space - 1) / (float)Row;

                    TabButtonSize = new Size(Convert.ToInt32(BlockWidth * TabWidth - Space), Convert.ToInt32(BlockHeight * TabHeight - Space));

                    w = Convert.ToInt32(BlockWidth * TabWidth);
                    h = Convert.ToInt32(BlockHeight * TabHeight);

                    TabPanelBound = new Rectangle(0, 0, FormSize.Width - Space - w, FormSize.Height);
                    TabButtonPoint = new Point(FormSize.Width - w, Space);
                    TabButtonFactor = new PointF(0, BlockHeight * TabHeight);
                    TabAButtonL = new PointF(-Space, 0);
                    TabAButtonS = new PointF(Space, 0);

                    w = TabButtonSize.Width + Space - 1;
                    h = TabButtonSize.Height - 1;

                    TabP1 = new Point[]
                    {
                        new Point(w,     1),
                        new Point(w-1, 0),
                        new Point(w,     0)
                    };
                    TabP2 = new Point[]
                    {
                        new Point(w,     h),
                        new Point(w-1, h),
                        new Point(w,     h-1)
                    };
                    TabP3 = new Point[]
                    {
                        new Point(0,          0),
                        new Point(w-2,     0),
                        new Point(w,          2),
                        new Point(w,     h-2),
                        new Point(w-2,     h),
                        new Point(0,  h)
                    };

                    // Vertical separator at the panel's right edge.
                    PlatformLine = new Rectangle(TabPanelBound.Width, 0, TabPanelBound.Width, FormSize.Height);
                    break;
            }

            string[] S;
            S = Display.GetSubKeyNames();

            // Each SetTab call replaces myActiveTab, so after the loop it refers to the last tab
            // built rather than ActiveTab0.
            myActiveTab = ActiveTab0;
            myActiveTab.Panel = new Panel();

            foreach (string s in S)
            {
                KeyIndex ki = GetKeyIndex(s);
                switch (ki.Key)
                {
                    case "tab":
                        // TabCount only grows here: it becomes the largest tab index plus one, so
                        // tab indices 0 and 3 give 4.
                        TabCount = Math.Max(TabCount, ki.Index + 1);
                        SetTab(Display.CreateSubKey(s), ki.Index);
                        break;
                    case "element":
                        // Elements directly under Display go onto the platform itself, with
                        // ActiveTab0 as their parent tab.
                        SetElements(Display.CreateSubKey(s), Platform.Controls, ActiveTab0);
                        break;
                }
            }

            // Labels with empty text go to the back first, then panels are sent behind everything;
            // because the later SendToBack ends lowest, tab panels lie beneath all platform-level
            // controls, including those labels.
            foreach (Control C in Platform.Controls)
                SendToBack(C);

            foreach (Control C in Platform.Controls)
                if (C.GetType() == typeof(Panel))
                    C.SendToBack();

            // Both handlers are removed before one is attached, so repeated Resize calls do not
            // stack duplicate paint handlers.
            Platform.Paint -= EditPlatform_Paint;
            Platform.Paint -= Platform_Paint;
            if (EditMode)
            {
                Platform.Paint += new PaintEventHandler(EditPlatform_Paint);
            }
            else
            {
                Platform.Paint += new PaintEventHandler(Platform_Paint);

                // Outside edit mode every Link-tagged control, at any depth, gets the right-click
                // diagnostic.
                foreach (Control C in Platform.Controls)
                    RightClick(C);
            }


        }

        /// <summary>
        /// Walks the control tree recursively; the Tag must be exactly a Link, so a subclass of
        /// Link would not match.
        /// </summary>
        private void RightClick(Control C)
        {
            if (C.Tag != null)
                if (C.Tag.GetType() == typeof(Link))
                {
                    C.MouseUp += RightClick_MouseUp;
                }
            if (C.Controls.Count > 0)
            {
                foreach (Control c in C.Controls)
                {
                    RightClick(c);
                }
            }
        }

        private void RightClick_MouseUp(object sender, MouseEventArgs e)
        {
            // Fires only for a right-button release with Shift, Ctrl and Alt all held and no other
            // modifier. It shows the link key's "Link" value, or an empty string if that value is
            // absent; the Link's Reg must be set.
            if (e.Button == MouseButtons.Right && Control.ModifierKeys == (Keys.Shift | Keys.Control | Keys.Alt))
            {
                Link l = (Link)((Control)sender).Tag;
                MessageBox.Show(l.Reg.GetValue("Link", "").ToString());
            }
        }

        /// <summary>
        /// Labels with empty text are sent back within their parent and their children are not
        /// visited; any other control is searched recursively.
        /// </summary>
        private void SendToBack(Control C)
        {
            if (C.GetType() == typeof(Label))
            {
                if (C.Text.Length == 0)
                    C.SendToBack();
                return;
            }
            if (C.Controls.Count > 0)
            {
                foreach (Control c in C.Controls)
                    SendToBack(c);
            }
        }

        void Platform_Paint(object sender, PaintEventArgs e)
        {
            e.Graphics.DrawLine(SystemPens.WindowFrame, PlatformLine.X, PlatformLine.Y, PlatformLine.Width, PlatformLine.Height);
        }

        /// <summary>
        /// Only flat buttons, which SetActiveTab uses for the active tab, get the custom outline:
        /// the corners are blanked in the platform colour, then the border is drawn in WindowFrame.
        /// </summary>
        private void Tab_Paint(object sender, PaintEventArgs e)
        {
            if (((Button)sender).FlatStyle == FlatStyle.Flat)
            {
                Pen p = new Pen(Platform.BackColor);

                e.Graphics.DrawLines(p, TabP1);
                e.Graphics.DrawLines(p, TabP2);
                e.Graphics.DrawLines(SystemPens.WindowFrame, TabP3);
            }
        }

        void Tab_Click(object sender, EventArgs e)
        {
            int i = (int)((Button)sender).Tag;
            SetActiveTab(i);
        }

        public int ActiveTab
        {
            set
            {
                SetActiveTab(value);
            }
            get
            {
                return myActiveTab.Index;
            }
        }

        /// <summary>
        /// Activates tab Index. An out-of-range index, such as -1, hides every tab and falls back
        /// to ActiveTab0; an empty slot in range changes nothing.
        /// </summary>
        private void SetActiveTab(int Index)
        {
            StaticTab = Tab;

            if (Index >= 0 && Index < Tab.Length)
            {
                Tabs Tab = this.Tab[Index];

                if (Tab == null)
                    return;

                // A locked tab opened without admin rights first shows the password form; the next
                // step then enables the panel only if Admin is true by that time, so a failed
                // login shows the tab disabled.
                if (Tab.Locked && !Admin)
                {
                    OpenPasswordForm();
                }

                Tab.Panel.Enabled = Tab.Locked ? Admin : true;

                BaseKey = Tab.Reg;

                // Adding the box to this panel moves it out of any other parent, and its stored
                // bounds are reapplied; the G-code box is also re-initialised.
                if (Tab.ToolPathBox != null)
                {
                    Tab.Panel.Controls.Add(Tab.ToolPathBox);
                    Tab.ToolPathBox.Bounds = Tab.ToolPathBoxBound;
                }

                if (Tab.GCodeBox != null)
                {
                    Tab.Panel.Controls.Add(Tab.GCodeBox);
                    Tab.GCodeBox.Bounds = Tab.GCodeBoxBound;
                    Tab.GCodeBox.Initialize();
                }

                myActiveTab = Tab;

                // The timer is stopped, a full Update and one immediate tick run so the new tab
                // shows current values without waiting for the interval, and the timer is then
                // restarted.
                RTimer.Enabled = false;
                Update(Updates.All);
                RTimer_Tick(RTimer, null);
                RTimer.Enabled = true;

                // The active button takes its enlarged bounds and flat style, which Tab_Paint
                // outlines, is raised above its neighbours and leaves the tab order.
                Tab.Button.Bounds = Tab.ActiveButtonBound;

                Tab.Button.FlatStyle = FlatStyle.Flat;
                Tab.Button.BringToFront();
                Tab.Button.TabStop = false;

                Tab.Panel.Visible = true;

                // Rebuilt on every activation from the panel's direct children only; nested
                // controls are not searched for "Velocity" links.
                List<Link> VelLinks = new List<Link>();
                foreach (Control C in Tab.Panel.Controls)
                {
                    if (C.Tag != null)
                        if (C.Tag.GetType() == typeof(Link))
                            if (((Link)C.Tag).Command.Name == "Velocity")
                            {
                                VelLinks.Add((Link)C.Tag);
                            }
                }
                Tab.VelocityLinks = VelLinks.ToArray();

                // Re-selecting the current tab skips the reset, so its panel stays visible.
                if (LastActiveTab.Index != Index)
                {
                    LastActiveTab.Panel.Visible = false;
                    LastActiveTab.Button.FlatStyle = FlatStyle.Standard;
                    LastActiveTab.Button.Bounds = LastActiveTab.ButtonBound;
                    LastActiveTab.Button.TabStop = true;
                }

                LastActiveTab = myActiveTab;
            }
            else
            {
                    // Hides every built panel and restores the last active button's normal look;
                    // LastActiveTab is left unchanged here.
                    for (int i = 0; i < Tab.Length; i++)
                        if (Tab[i] != null)
                            Tab[i].Panel.Visible = false;

                    if (LastActiveTab != null)
                    {
                        LastActiveTab.Panel.Visible = false;
                        LastActiveTab.Button.FlatStyle = FlatStyle.Standard;
                        LastActiveTab.Button.Bounds = LastActiveTab.ButtonBound;
                        LastActiveTab.Button.TabStop = true;
                    }

                    myActiveTab = ActiveTab0;
            }
        }
    }
}
