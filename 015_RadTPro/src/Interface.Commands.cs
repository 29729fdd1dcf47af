using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using MelneNex.Controls;
using RegistryKey = Microsoft.Win32.RegistryKey;

namespace RadTPro
{
    /// <summary>
    /// The core of the operator screen: the registry keys, the driver, the interpreters and the
    /// shared boxes, the element geometry, the links to the commands and the timer that keeps the
    /// screen up to date.
    /// </summary>
    public partial class Interface
    {
        public static Form Platform;
        public static JalreRio.Driver SolteZa;
        public static Interface StaticInterface;
        public static RegistryKey Brineto, StaticBrineto, MachineReg, ElementReg, StaticSystems;
        public static bool Admin;
        public static List<Command> StaticCommand = new List<Command>();

        RegistryKey Machine, Systems, ToolPath, GCodeReg, DXFReg, Display, BaseKey, SysA, SysAN, SysI, SysO, CopyStyle;
        public bool EditMode { get; private set; }

        DXFFeatures[] DXFFeature = new DXFFeatures[10];
        Dictionary<string, Extensions> Extension = new Dictionary<string, Extensions>();
        Dictionary<string, Link> InterruptCodes = new Dictionary<string, Link>();
        Dictionary<string, short> M2P = new Dictionary<string, short>();
        List<Link> SubMCodes = new List<Link>();
        List<IntStruct> CInt = new List<IntStruct>(), LInt = new List<IntStruct>();
        List<InterruptsClass> Interrupts = new List<InterruptsClass>();
        Link[] InitMCodes, RunMCodes, StopMCodes, ResetMCodes, HommingMCodes, EmergencyMCodes, HoldMCodes, ToolChangerMCodes, Priority;

        RadGCPro.Interpreter RadGC;
        MidaRo.Interpreter RadDXF;
        ProgBar ProgressBar;
        ToolPathBox ToolPathBox;
        GCodeBox GCodeBox;

        int G01239, DoubleDirect, PXIndex, PYIndex, PZIndex, PCIndex;
        bool G99, G91, G04, LocationAdded, MultiReference, TangentAbility, ExtraRead, FindDimension;
        bool TransformXYEnable, TransformXYCentral, ToolPathChanged, ValueKeyPressInside, MouseDown, Running;
        float NormalFeed, ECoefficient, myFeedVelocity;
        double ThresholdAngle, FreeRotationAngle, TransformXYAngle;
        PointF TransformXYScale = new PointF(1, 1);
        string ConvertFormat, SaveExtension, UpMCodes, DownMCodes;
        string FileName = "", TotalTimeTitle = "", RunTitle = "", StopTitle = "", FinishTitle = "", _ActiveCodes = "";

        Tabs[] Tab = new Tabs[32], StaticTab;
        Tabs myActiveTab, ActiveTab0 = new Tabs { Index = -1 }, LastActiveTab;
        int TabCount, Row, Column, TabWidth, TabHeight, ECX, ECY, ECW, ECH, myGrid = 4, T2S, MouseX, MouseY;
        float LX, LY;
        TabAlignment TabAlign;
        Size TabButtonSize;
        Point TabButtonPoint;
        PointF TabButtonFactor, TabAButtonL, TabAButtonS;
        Point[] TabP1, TabP2, TabP3;
        Rectangle PlatformLine, TabPanelBound;
        ContextMenuStrip PlatformRCControls, PlatformRCBase;
        Control SelectedControl;
        ToolStripMenuItem[] Grid = new ToolStripMenuItem[3];
        Pans Pan;

        public FileOpenedEvent Refresh;
        public ReferenceEvent Reference;
        public RunFromHereEvent h;
        Timer RTimer = new Timer();

        public Interface()
        {
            StaticInterface = this;
            Brineto = StaticBrineto = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\\RadTPro");
            BrinetoLength = Brineto.Name.Length;
            MachineReg = Machine = Brineto.CreateSubKey("Machine");
            StaticSystems = Systems = Machine.CreateSubKey("System");
            // The old layout holds Axis1..Axis6 right under System; RemoveUnused moves them into Axes.
            SysA = Systems.OpenSubKey("Axis1") != null ? Systems : Systems.CreateSubKey("Axes");
            for (int i = 0; i < 6; i++) SystemAxis[i] = SysA.CreateSubKey("Axis" + (i + 1));
            ToolPath = Systems.CreateSubKey("ToolPath");
            GCodeReg = Machine.CreateSubKey("GCode");
            DXFReg = GCodeReg.CreateSubKey("DXF");
            BaseKey = Display = Machine.CreateSubKey("Display");
            RegistryKey Dic = Machine.CreateSubKey("Dictionary");
            ReadDictionary(Dic.CreateSubKey("Display"), myDISDic);
            ReadDictionary(Dic.CreateSubKey("Help"), myHLPDic);
            ReadDictionary(Dic.CreateSubKey("Message"), myMSGDic);
            Password = Registry.GetStr(Brineto, "Password", "");
            // Nothing to show yet: the screen opens in edit mode, where elements and tabs are added.
            EditMode = Registry.GetInt(Brineto, "EditMode", 0) != 0 || Display.GetSubKeyNames().Length == 0;

            Platform = new Form();
            Platform.Text = "RadTPro";
            Platform.KeyPreview = true;
            Platform.StartPosition = FormStartPosition.Manual;
            Platform.Bounds = Screen.PrimaryScreen.Bounds;
            Platform.FormBorderStyle = FormBorderStyle.None;

            SolteZa = new JalreRio.Driver();
            SetSystem();

            RadGC = new RadGCPro.Interpreter();
            RadDXF = new MidaRo.Interpreter();
            ProgressBar = new ProgBar();
            ToolPathBox = new ToolPathBox();
            GCodeBox = new GCodeBox();
            myFeedVelocity = Registry.GetFloat(GCodeReg, "Feed", 10f, "[float+]");
            ECoefficient = Registry.GetFloat(GCodeReg, "ECoefficient", 0f, "[float]");
            Reference = SetReference;
            Refresh = delegate { Update(Updates.All); };
            h = RunFromHere;

            SetGCode();
            foreach (string Key in Machine.CreateSubKey("Keyboard").GetSubKeyNames())
            {
                RegistryKey K = Machine.CreateSubKey("Keyboard").CreateSubKey(Key);
                Registry.GetBool(K, "Enabled", true);
                GetLink0(K, "[function]");
            }
            SolteZa.MainPath.Traverse = Registry.GetFloat(GCodeReg, "Traverse", 50f, "[float+]");
            SetTable();
            SetDXF();
            SetExtensions(Machine);
            SetDisplay();
            RTimer.Interval = 100;
            RTimer.Tick += RTimer_Tick;
            // Runs also without tabs, for the elements on the form itself.
            RTimer.Enabled = true;
            if (EditMode) InitEditMode();
            // Elements invoke their commands on the form's thread, so the form's handle is made
            // before the first tab shows their linked values.
            IntPtr Handle = Platform.Handle;
            // Tabs are numbered by the column they were added in, so the first may not be Tab1.
            SetActiveTab(Math.Max(0, Array.FindIndex(Tab, T => T != null)));
            ToolPathBox.ViewType = Registry.GetStr(ToolPath, "View", "X,Y", "[view]");
            ToolPathBox.SetTableLimit();
            Platform.KeyDown += delegate (object s, KeyEventArgs e) { KeyboardLink(e, Flag.Down); };
            Platform.KeyUp += delegate (object s, KeyEventArgs e) { KeyboardLink(e, Flag.Up); };
            Platform.Shown += delegate { Update(Updates.All); };
            Platform.FormClosed += delegate { RTimer.Enabled = false; SolteZa.Close(); };
        }

        #region Registry and words
        static void ReadDictionary(RegistryKey Reg, Dictionary<string, string> Dic)
        {
            foreach (string Name in Reg.GetValueNames())
                if (Name.Length > 0 && !Dic.ContainsKey(Name)) Dic.Add(Name, Reg.GetValue(Name, "").ToString());
        }

        /// <summary>
        /// The word stored for Text in the dictionary; a word not yet there is added empty (so
        /// RemoveUnused writes it out for translation) and shown as it is.
        /// </summary>
        static string Word(Dictionary<string, string> Dic, string Text)
        {
            if (string.IsNullOrEmpty(Text)) return Text;
            string Value;
            if (!Dic.TryGetValue(Text, out Value)) Dic.Add(Text, Value = "");
            return Value.Length > 0 ? Value : Text;
        }
        public static string MSG(string Text) { return Word(myMSGDic, Text); }
        public static string HLP(string Text) { return Word(myHLPDic, Text); }
        public static string DIS(string Text) { return Word(myDISDic, Text); }

        /// <summary>
        /// Index of the driver axis named Name (or numbered Name, from 1), -1 if there is none.
        /// </summary>
        public static int GetAxisIndex(string Name)
        {
            Name = Name.Trim().ToUpper();
            if (Name.Length == 0 || SolteZa == null) return -1;
            for (int i = 0; i < SolteZa.AxisCount; i++)
                if (SolteZa.Axes[i] != null && SolteZa.Axes[i].Enabled && SolteZa.Axes[i].Name.ToUpper() == Name) return i;
            int N;
            if (int.TryParse(Name, out N) && N > 0 && N <= SolteZa.AxisCount) return N - 1;
            return -1;
        }

        /// <summary>
        /// Index of the axis named Name in the main tool path, -1 if the path has none.
        /// </summary>
        public static int GetPAxisIndex(string Name)
        {
            Name = Name.Trim().ToUpper();
            JalreRio.ToolPath P = SolteZa.MainPath;
            for (int i = 0; i < P.AxisCount; i++)
                if (P.Axes[i] != null && P.Axes[i].Name.ToUpper() == Name) return i;
            return -1;
        }

        /// <summary>
        /// Splits a key name such as "M3" or "Element110" into its lower-cased letters and number.
        /// </summary>
        KeyIndex GetKeyArg(string Name)
        {
            int i = Name.Length;
            while (i > 0 && char.IsDigit(Name[i - 1])) i--;
            KeyIndex K = new KeyIndex { Key = Name.Substring(0, i).ToLower(), Index = -1 };
            int.TryParse(Name.Substring(i), out K.Index);
            return K;
        }

        /// <summary>
        /// As GetKeyArg, counted from 0: "Tab1" is tab 0.
        /// </summary>
        KeyIndex GetKeyIndex(string Name)
        {
            KeyIndex K = GetKeyArg(Name);
            K.Index--;
            return K;
        }
        #endregion

        #region Geometry and images
        /// <summary>
        /// Left and Top count grid blocks from 1, Width and Height in blocks; each element keeps
        /// Space pixels to its neighbours.
        /// </summary>
        Point GetPoint(RegistryKey Reg)
        {
            return new Point(Convert.ToInt32((Registry.GetFloat(Reg, "Left", 1, "[float+]") - 1) * BlockWidth + Space),
                Convert.ToInt32((Registry.GetFloat(Reg, "Top", 1, "[float+]") - 1) * BlockHeight + Space));
        }

        Size GetSize(RegistryKey Reg)
        {
            return new Size(Math.Max(1, Convert.ToInt32(Registry.GetFloat(Reg, "Width", 1, "[float+]") * BlockWidth - Space)),
                Math.Max(1, Convert.ToInt32(Registry.GetFloat(Reg, "Height", 1, "[float+]") * BlockHeight - Space)));
        }

        Rectangle GetRect(RegistryKey Reg)
        {
            return new Rectangle(GetPoint(Reg), GetSize(Reg));
        }

        /// <summary>
        /// Loads the image file named under Name (a path from the program's folder or a full
        /// path); with FitImage true it is scaled to fit Size.
        /// </summary>
        Image LoadImage(RegistryKey Reg, string Name, Size Size)
        {
            string File = Registry.GetStr(Reg, Name, "").Trim();
            if (File.Length == 0) return null;
            File = Path.Combine(Application.StartupPath, File);
            if (!System.IO.File.Exists(File)) return null;
            Image I = Image.FromFile(File);
            if (!Registry.GetBool(Reg, "FitImage", false) || Size.Width < 1 || Size.Height < 1) return I;
            float K = Math.Min((float)Size.Width / I.Width, (float)Size.Height / I.Height);
            return new Bitmap(I, Math.Max(1, (int)(I.Width * K)), Math.Max(1, (int)(I.Height * K)));
        }

        Image GetImage(RegistryKey Reg, Size Size) { return LoadImage(Reg, "Image", Size); }
        Image GetHImage(RegistryKey Reg, Size Size) { return LoadImage(Reg, "HighlightImage", Size); }

        void GetBackgroundImage(RegistryKey Reg, Control C)
        {
            C.BackgroundImage = LoadImage(Reg, "BackgroundImage", Size.Empty);
            ImageLayout L;
            if (Enum.TryParse(Registry.GetStr(Reg, "BackgroundImageLayout", "Stretch", "None,Tile,Center,Stretch,Zoom"), true, out L))
                C.BackgroundImageLayout = L;
        }

        /// <summary>
        /// True in run mode. In edit mode the element holds its key in Tag (so it can be dragged
        /// and edited) and its link is only registered.
        /// </summary>
        bool NormalMode(Control C, RegistryKey Reg, string Range)
        {
            if (!EditMode) return true;
            if (Range.Length > 0) GetLink0(Reg, Range);
            C.Tag = Reg;
            return false;
        }
        #endregion

        #region Links
        /// <summary>
        /// The link of an element or code: its "Link" value is a command name, then the
        /// arguments, e.g. "Jog X+" or "Output 3". Null when empty or unknown.
        /// </summary>
        public Link GetLink(RegistryKey Reg, string Range)
        {
            return GetLink(Registry.GetStr(Reg, "Link", "", Range));
        }

        void GetLink0(RegistryKey Reg, string Range)
        {
            Registry.GetRange(Reg, "Link", Range);
        }

        public Link GetLink(string Text)
        {
            string[] S = Text.Trim().Split(new char[] { ' ', ',' }, StringSplitOptions.RemoveEmptyEntries);
            if (S.Length == 0) return null;
            Command C = StaticCommand.FirstOrDefault(c => string.Equals(c.Name, S[0], StringComparison.OrdinalIgnoreCase));
            if (C == null) return null;
            Link L = new Link(C);
            L.Args = S.Skip(1).ToArray();
            if (L.Args.Length > 0)
            {
                int.TryParse(L.Args[0], out L.Arg);
                string A = L.Args[0].TrimEnd('+', '-');
                L.Index = GetAxisIndex(A);
                L.Temp = L.Args[0].EndsWith("-") ? -1 : 1;
            }
            return L;
        }

        /// <summary>
        /// Runs the named command once: Down (and Value 1) for true, Up (and Value 0) for false.
        /// </summary>
        public void InvokeCommand(string Name, bool Value)
        {
            Link L = GetLink(Name);
            if (L == null) return;
            L.Value = Value ? 1 : 0;
            L.Command.Method(L, Value ? Flag.Down : Flag.Up);
        }

        void AddCommand(string Name, CommandType Type, Method Method)
        {
            StaticCommand.Add(new Command { Name = Name, Type = Type, Method = Method });
        }
        #endregion

        #region Commands
        /// <summary>
        /// The commands the elements, keys, M-codes and interrupts link to.
        /// </summary>
        void InternalCodes()
        {
            InterruptCodes.Clear();
            M2P.Clear();
            SubMCodes.Clear();
            StaticCommand.Clear();
            AddCommand("Open", CommandType.Function, (L, F) => { if (F == Flag.Enabled) L.Enabled = !Running; else if (F == Flag.Down) OpenFile(); });
            AddCommand("Run", CommandType.Function, (L, F) => { if (F == Flag.Enabled) L.Enabled = SolteZa.MainPath.BlockCount > 0; else if (F == Flag.Down) Run(); });
            AddCommand("Stop", CommandType.Function, (L, F) => { if (F == Flag.Enabled) L.Enabled = true; else if (F == Flag.Down) StopRun(); });
            AddCommand("Reset", CommandType.Function, (L, F) => { if (F == Flag.Enabled) L.Enabled = !Running; else if (F == Flag.Down) RunFromHere(1); });
            AddCommand("Jog", CommandType.Function, Jog);
            AddCommand("ChangeReference", CommandType.Function, (L, F) => { if (F == Flag.Enabled) L.Enabled = true; else if (F == Flag.Down) SetReference((int)L.Value); });
            AddCommand("OpenSetting", CommandType.Function, (L, F) => { if (F == Flag.Enabled) L.Enabled = true; else if (F == Flag.Down) OpenSetting(); });
            AddCommand("Password", CommandType.Function, (L, F) => { if (F == Flag.Enabled) L.Enabled = true; else if (F == Flag.Down) OpenPasswordForm(); });
            AddCommand("EditMode", CommandType.Function, (L, F) => { if (F == Flag.Enabled) L.Enabled = !Running; else if (F == Flag.Down) StartEditMode(); });
            AddCommand("RemoveUnused", CommandType.Function, (L, F) => { if (F == Flag.Enabled) L.Enabled = !Running; else if (F == Flag.Down) RemoveUnused(Machine, true); });
            AddCommand("Exit", CommandType.Function, (L, F) => { if (F == Flag.Enabled) L.Enabled = !Running; else if (F == Flag.Down) Platform.Close(); });
            AddCommand("Output", CommandType.OutPortPin | CommandType.Toggle | CommandType.Function, Output);
            AddCommand("Running", CommandType.Status | CommandType.Signal, (L, F) => { if (F == Flag.Enabled) L.Enabled = true; else if (F == Flag.Get) L.Value = Running ? 1 : 0; });
            AddCommand("Online", CommandType.Status | CommandType.Signal, (L, F) => { if (F == Flag.Enabled) L.Enabled = true; else if (F == Flag.Get) L.Value = Online ? 1 : 0; });
            AddCommand("Velocity", CommandType.Value | CommandType.Parameter, (L, F) => { if (F == Flag.Enabled) L.Enabled = true; else if (F == Flag.Get) L.Value = Math.Round(SolteZa.VelocityFactor * 100); else if (F == Flag.Set) SolteZa.VelocityFactor = (float)(Math.Max(0, Math.Min(100, L.Value)) / 100); });
            AddCommand("Feed", CommandType.Value | CommandType.Parameter, (L, F) => { if (F == Flag.Enabled) L.Enabled = !Running; else if (F == Flag.Get) L.Value = myFeedVelocity; else if (F == Flag.Set) Registry.SetFloat(GCodeReg, "Feed", myFeedVelocity = (float)Math.Max(0, L.Value)); });
        }

        /// <summary>
        /// A key added under Machine\Keyboard runs its link in run mode: Down when pressed, Up
        /// when released.
        /// </summary>
        void KeyboardLink(KeyEventArgs e, Flag F)
        {
            RegistryKey K = EditMode ? null : Machine.CreateSubKey("Keyboard").OpenSubKey(e.KeyCode.ToString(), true);
            if (K == null || !Registry.GetBool(K, "Enabled", true)) return;
            Link L = GetLink(K, "[function]");
            if (L == null) return;
            L.Enabled = false;
            L.Command.Method(L, Flag.Enabled);
            if (L.Enabled || F == Flag.Up) L.Command.Method(L, F);
            e.Handled = true;
        }

        uint Pin(Link L)
        {
            return L.Arg > 0 && L.Arg <= 32 ? 1u << (L.Arg - 1) : 0;
        }

        /// <summary>
        /// An output pin: a toggle or check box sets it from its value; a button or M-code sets it
        /// on, or off when its second argument is "Off".
        /// </summary>
        void Output(Link L, Flag F)
        {
            switch (F)
            {
                case Flag.Enabled: L.Enabled = Pin(L) != 0; break;
                case Flag.Get: L.Value = (Outputs & Pin(L)) != 0 ? 1 : 0; break;
                case Flag.Down:
                    L.Value = L.Args.Length > 1 && L.Args[1].ToLower() == "off" ? 0 : 1;
                    goto case Flag.Set;
                case Flag.Set:
                    Outputs = L.Value != 0 ? Outputs | Pin(L) : Outputs & ~Pin(L);
                    SolteZa.SetOutPort(0, (JalreRio.Driver.IOPin)Outputs);
                    break;
            }
        }
        uint Outputs;

        /// <summary>
        /// "Jog X+": the axis moves while the button is held, at the axis's JogVelocity.
        /// </summary>
        void Jog(Link L, Flag F)
        {
            switch (F)
            {
                case Flag.Enabled: L.Enabled = L.Index >= 0 && !Running; break;
                case Flag.Down:
                    SolteZa.Jog(L.Index, L.Temp * 1e9, Registry.GetFloat(SystemAxis[L.Index], "JogVelocity", 20f, "[float+]"));
                    break;
                case Flag.Up:
                    if (L.Index >= 0) SolteZa.Stop(L.Index);
                    break;
            }
        }

        /// <summary>
        /// Makes reference G54..G59 (0 keeps the current one) the origin of the main path, from
        /// the References key.
        /// </summary>
        void SetReference(int Value)
        {
            if (Value >= 54 && Value <= 59) CurrentReference = Value;
            if (CurrentReference < 54 || CurrentReference > 59) CurrentReference = 54;
            RegistryKey Ref = Machine.CreateSubKey("References").CreateSubKey("G" + CurrentReference);
            JalreRio.ToolPath P = SolteZa.MainPath;
            for (int i = 0; i < P.AxisCount; i++)
                P.Reference[i] = Registry.GetDbl(Ref, P.Axes[i].Name, 0);
        }
        #endregion

        #region Run
        void Run()
        {
            if (SolteZa.MainPath.BlockCount == 0) return;
            Running = true;
            ProgressBar.Changed = true;
            ExecuteCodes(RunMCodes);
            SolteZa.Run(JalreRio.Driver.PathDirections.Forward);
        }

        void StopRun()
        {
            if (Running) ExecuteCodes(StopMCodes);
            Running = false;
            SolteZa.StopPath();
        }

        /// <summary>
        /// Puts the main path at Block (from 1), so the next run starts there.
        /// </summary>
        void RunFromHere(int Block)
        {
            if (Running || SolteZa.MainPath.BlockCount == 0) return;
            SolteZa.MainPath.BlockNumber = Block;
            ExecuteInterrupt(SolteZa.MainPath.Interrupt);
            if (ToolPathBox != null) ToolPathBox.Invalidate();
            ProgressBar.Changed = true;
            ProgressBar.SetText(StopTitle);
        }

        void ExecuteCodes(Link[] Codes)
        {
            if (Codes == null) return;
            foreach (Link L in Codes) Execute(L, double.NaN);
        }

        void Execute(Link L, double Value)
        {
            L.Enabled = false;
            L.Command.Method(L, Flag.Enabled);
            if (!L.Enabled) return;
            L.Value = Value;
            L.Command.Method(L, Flag.Down);
        }

        /// <summary>
        /// Runs the codes of interrupt group Index: those still in force, then the new ones.
        /// </summary>
        void ExecuteInterrupt(int Index)
        {
            if (Index < 0 || Index >= Interrupts.Count) return;
            foreach (IntStruct I in Interrupts[Index].LInt) Execute(I.Link, I.Value);
            foreach (IntStruct I in Interrupts[Index].CInt) Execute(I.Link, I.Value);
        }

        /// <summary>
        /// The path stops where its interrupt group changes: the group's codes run, then the path
        /// goes on; at its end the run is finished.
        /// </summary>
        void RTimer_Tick(object sender, EventArgs e)
        {
            JalreRio.ToolPath P = SolteZa.MainPath;
            Online = (SolteZa.Status.Control & JalreRio.Driver.ControlStatus.Enabled) != 0;
            if (Running && (SolteZa.Status.Run & P.AxesMask) == JalreRio.Driver.AxisFlag.None)
            {
                if (P.BlockCount > 0 && P.BlockNumber <= P.BlockCount)
                {
                    ExecuteInterrupt(P.Interrupt);
                    SolteZa.Run(JalreRio.Driver.PathDirections.Forward);
                }
                else
                {
                    Running = false;
                    ProgressBar.SetText(FinishTitle);
                    ProgressBar.SetProgress(1);
                }
            }
            else if (Running && ProgressBar.Changed && P.BlockCount > 0)
            {
                int Remain = Math.Max(0, P.EstimateTime - P.PassedTime);
                ProgressBar.SetText(RunTitle + (Remain / 3600).ToString("00:") + (Remain / 60 % 60).ToString("00:") + (Remain % 60).ToString("00"));
                ProgressBar.SetProgress((float)P.BlockNumber / P.BlockCount);
            }
            Update(Updates.Value | Updates.Signal);
            if (myActiveTab == null) return;
            foreach (Tabs T in new Tabs[] { myActiveTab, ActiveTab0 })
            {
                if (T.LocationBox != null) T.LocationBox.Invalidate();
                if (T.RelativeLocationBox != null) T.RelativeLocationBox.Invalidate();
                if (T.ToolPathBox != null && (Running || ToolPathChanged || SolteZa.Status.Jog != JalreRio.Driver.AxisFlag.None))
                {
                    T.ToolPathBox.SetLocation();
                    T.ToolPathBox.Invalidate();
                }
                if (T.GCodeBox != null && Running) T.GCodeBox.Invalidate();
            }
            ToolPathChanged = false;
        }

        /// <summary>
        /// Asks the linked commands of the elements on the form and on the shown tab for their
        /// state and shows it.
        /// </summary>
        void Update(Updates What)
        {
            if (Platform == null || myActiveTab == null) return;
            foreach (Control C in Platform.Controls)
                if (C.GetType() != typeof(Panel) || C == myActiveTab.Panel) Update(C, What);
        }

        void Update(Control C, Updates What)
        {
            Link L = C.Tag as Link;
            if (L != null && L.Command != null)
            {
                if ((What & Updates.Enabled) != 0)
                {
                    L.Enabled = false;
                    L.Command.Method(L, Flag.Enabled);
                    C.Enabled = L.Enabled;
                }
                if ((What & (Updates.Value | Updates.Signal)) != 0 && !(C is Button))
                {
                    L.Command.Method(L, Flag.Get);
                    if (C is Signal) ((Signal)C).SignalOn = L.Value != 0;
                    else if (C is CheckBox) ((CheckBox)C).Checked = L.Value != 0;
                    else if (C is VerticalScrollBar) ((VerticalScrollBar)C).Value = L.Value;
                    else if (C is TextBox) { if (!C.Focused) C.Text = Math.Round(L.Value, L.Precision).ToString(Registry.Culture); }
                    else if (C is Label) C.Text = L.Text + " " + L.Value.ToString(L.Format, Registry.Culture);
                }
            }
            foreach (Control c in C.Controls) Update(c, What);
        }
        #endregion

        #region Files, settings, password
        /// <summary>
        /// Asks for a G-code or DXF file and opens it.
        /// </summary>
        void OpenFile()
        {
            OpenFileDialog D = new OpenFileDialog();
            string All = "";
            foreach (KeyValuePair<string, Extensions> E in Extension)
                if (E.Key != "default" && E.Key != "bmp") All += ";*." + E.Key;
            D.Filter = MSG("All Available Format") + "|*.dxf" + All + "|" + MSG("All") + " (*.*)|*.*";
            D.InitialDirectory = Registry.GetStr(Brineto, "OpenPath", Application.StartupPath);
            if (D.ShowDialog() != DialogResult.OK) return;
            Brineto.SetValue("OpenPath", Path.GetDirectoryName(D.FileName));
            OpenFile(D.FileName);
        }

        /// <summary>
        /// Reads a G-code file (RadGCPro) or a DXF file (MidaRo) into the main path, the tool path
        /// and the G-code boxes; EndOfOpenFile reports its size and time.
        /// </summary>
        public void OpenFile(string File)
        {
            FileName = File;
            string Ext = Path.GetExtension(File).TrimStart('.').ToLower();
            SolteZa.MainPath.Clear();
            if (Ext == "dxf")
            {
                ReadExtensions("dxf");
                if (RadDXF.Open(File)) OpenDXF();
            }
            else
            {
                ReadExtensions(Ext);
                RadGC.Open(File);
            }
            GCodeBox.Initialize();
            ToolPathBox.Invalidate();
        }

        /// <summary>
        /// Each DXF contour becomes a rapid move to its first point, then feed moves (at the feed
        /// times the colour's FeedFactor), after the colour's code, if it has one.
        /// </summary>
        void OpenDXF()
        {
            RadDXF.Weld();
            foreach (MidaRo.Interpreter.Object O in RadDXF.Objects)
                O.Offset = DXFFeature[O.ColorIndex % 10].Offset;
            RadDXF.Offset();
            BeginOfOpenFile();
            JalreRio.ToolPath P = SolteZa.MainPath;
            foreach (MidaRo.Interpreter.Object O in RadDXF.Objects)
            {
                DXFFeatures D = DXFFeature[O.ColorIndex % 10];
                if (!D.Enabled || O.Points.Length == 0) continue;
                if (D.Code.Length > 0)
                {
                    AddInterrupt(D.Code);
                    P.AddInterrupt(SetInterrupts(), D.Code);
                }
                P.Feed = myFeedVelocity * D.FeedFactor;
                for (int i = 0; i < O.Points.Length; i++)
                {
                    double[] L = (double[])P.ToolPathLocation.Clone();
                    L[PXIndex] = O.Points[i].X;
                    L[PYIndex] = O.Points[i].Y;
                    P.AddLine(L, i == 0 || D.Traverse, "X" + O.Points[i].X.ToString(ConvertFormat, Registry.Culture) + " Y" + O.Points[i].Y.ToString(ConvertFormat, Registry.Culture));
                }
            }
            EndOfOpenFile();
        }

        void InitializeGCode()
        {
            _ActiveCodes = "";
            G01239 = 0;
            G04 = false;
            SolteZa.MainPath.BlockNumber = 1;
            ExecuteCodes(InitMCodes);
        }

        /// <summary>
        /// The settings tree over the whole machine key.
        /// </summary>
        void OpenSetting()
        {
            Form F = new Form();
            F.Text = MSG("Setting");
            F.ClientSize = new Size(800, 500);
            F.StartPosition = FormStartPosition.CenterParent;
            ParameterEditor P = new ParameterEditor();
            P.Dock = DockStyle.Fill;
            F.Controls.Add(P);
            P.Machine = Machine;
            P.PartReg = Machine;
            F.ShowDialog();
        }

        /// <summary>
        /// Asks for the password; the right one makes the user an administrator.
        /// </summary>
        void OpenPasswordForm()
        {
            PasswordForm F = new PasswordForm(MSG("Password"), Password, 32, RightToLeft.No, Platform.Font);
            if (F.ShowDialog() == DialogResult.OK) Admin = true;
        }

        /// <summary>
        /// Turns the running screen into the edit screen.
        /// </summary>
        void StartEditMode()
        {
            EditMode = true;
            SetDisplay();
            InitEditMode();
            SetActiveTab(Math.Max(0, Array.FindIndex(Tab, T => T != null)));
        }

        /// <summary>
        /// The link (the Simulator, or the board at Address over LAN), then the driver's axes from
        /// System\Axes.
        /// </summary>
        void SetSystem()
        {
            string[] Names = { "X", "Y", "Z", "A", "B", "C" };
            SolteZa.Open(Registry.GetStr(Brineto, "Address", "127.0.0.1", true), "", 6, 1, Platform, Registry.GetBool(Brineto, "Simulation", true));
            for (int i = 0; i < 6; i++)
            {
                RegistryKey R = SystemAxis[i];
                JalreRio.Axis A = SolteZa.Axes[i];
                A.Name = Registry.GetStr(R, "Name", Names[i], true, "[axis]");
                A.Unit = Registry.GetStr(R, "Unit", "mm", true, "[unit]");
                A.Enabled = Registry.GetBool(R, "Enabled", i < 3);
                A.Step = Registry.GetDbl(R, "Step", 0.01, "[double+]");
                A.MaxCourse = Registry.GetDbl(R, "MaxCourse", 1e13, "[double]");
                A.MinCourse = Registry.GetDbl(R, "MinCourse", -1e13, "[double]");
            }
        }

        /// <summary>
        /// The table the tool path view shows for axes without travel limits, from System\ToolPath.
        /// </summary>
        void SetTable()
        {
            float[] Table = { 3000, 2000, 100, 360, 360, 360 };
            JalreRio.ToolPath P = SolteZa.MainPath;
            for (int j = 0; j < Math.Min(8, P.AxisCount); j++)
            {
                float T = Table[Math.Min(P.Axes[j].Index, 5)];
                MaxCG[j] = Registry.GetFloat(ToolPath, "Max" + P.Axes[j].Name, P.Axes[j].Index == 2 ? 0 : T, "[float]");
                MinCG[j] = Registry.GetFloat(ToolPath, "Min" + P.Axes[j].Name, -T, "[float]");
            }
        }
        #endregion
    }
}
