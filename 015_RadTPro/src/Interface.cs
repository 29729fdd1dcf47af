/*
 * Turns G-code interpreter events and registry settings into tool-path moves and interrupts.
 * SetGCode reads the axes, feed and M-code settings, fills InterruptCodes and hooks the RadGC
 * events. While a file is parsed, BeginOfOpenFile resets the modal state, and each G, F, E, P, S,
 * T and M word either changes that state or queues a named interrupt in CInt. Each location change
 * adds lines or arcs to SolteZa.MainPath, and BlockEnd attaches the queued interrupts to blocks
 * that have no move. EndOfOpenFile closes the path and builds the size and time titles; the
 * registry helpers prune, restructure and read the settings tree.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using RegistryKey = Microsoft.Win32.RegistryKey;

namespace RadTPro
{
    partial class Interface
    {

        /// <summary>
        /// Set by ReadExtensions; true only when the path axes allow tangent mode and the extension
        /// enables it.
        /// </summary>
        public bool Tangent { get; set; }
        /// <summary>
        /// Per-axis factors from the extension's AxesCoefficient setting; null when that setting is
        /// empty.
        /// </summary>
        public double[] AxesCoefficent { get; set; }

        /// <summary>
        /// When true, arc I/J/K words are taken as absolute centre coordinates rather than offsets
        /// from the current position.
        /// </summary>
        public bool AbsoluteIJK { get; set; }

        /// <summary>
        /// Seals the interrupts queued for the current block into a new Interrupts entry and
        /// returns its index. The entry pairs the still-active older interrupts (LInt) with the new
        /// ones (CInt). LInt is then updated so it keeps the latest interrupt per command, and CInt
        /// is emptied for the next block.
        /// </summary>
        private int SetInterrupts()
        {
            //Ignorinng For Equall Functions
            foreach (IntStruct IntFuncs in CInt)
            {
                // Walks backwards so that RemoveAt does not shift entries that are still to be
                // checked; an older interrupt with the same command is dropped because the new one
                // supersedes it.
                for (int i = LInt.Count - 1; i >= 0; i--)
                {
                    IntStruct Int = LInt[i];
                    if (IntFuncs.Link.Command == Int.Link.Command)
                    {
                        LInt.RemoveAt(i);
                    }
                }
            }
            // The snapshot is taken after pruning, so its first array never repeats a command that
            // is also in the second.
            Interrupts.Add(new InterruptsClass(LInt.ToArray(), CInt.ToArray()));
            // Because CInt holds at most one interrupt per command and matching commands were just
            // removed from LInt, LInt stays at one entry per command.
            LInt.AddRange(CInt);
            CInt.Clear();
            return Interrupts.Count - 1;
        }

        /// <summary>
        /// Queues a named interrupt for the current block. Names are matched in lower case, so
        /// "Ref" finds "ref", and unknown names are ignored. An interrupt already queued for the
        /// same command is replaced, so the last call in a block wins.
        /// </summary>
        public void AddInterrupt(string Name)
        {
            Name = Name.ToLower();
            Link Code;
            if (InterruptCodes.TryGetValue(Name, out Code))
            {
                for (int i = CInt.Count - 1; i >= 0; i--)
                {
                    if (Code.Command == CInt[i].Link.Command) CInt.RemoveAt(i);
                }
                CInt.Add(new IntStruct(Code));
            }
        }

        public void AddInterrupt(string Name, double Value)
        {
            Name = Name.ToLower();
            Link Code;
            if (InterruptCodes.TryGetValue(Name, out Code))
            {
                for (int i = CInt.Count - 1; i >= 0; i--)
                {
                    if (Code.Command == CInt[i].Link.Command) CInt.RemoveAt(i);
                }
                CInt.Add(new IntStruct(Code, Value));
            }
        }
        
        /// <summary>
        /// Prunes registry values and keys that are not listed in Registry.Types, then rebuilds the
        /// Dictionary key from the in-memory tables and marks the standard sections. With Update
        /// set, it also moves old flat layouts of the system and tool-changer keys into grouped
        /// subkeys. It does nothing when there is no key or no type table.
        /// </summary>
        public void RemoveUnused(RegistryKey BaseReg, bool Update)
        {
            if (null == BaseReg) return;
            if (Registry.Types.Count == 0) return;

            // Taken before anything is created or deleted, so the loops below see only the
            // sections that existed on entry.
            string[] SubKeys = BaseReg.GetSubKeyNames();

            // DeleteSubKeyTree without a flag throws when the key is missing, so the key is
            // created first to make the delete always succeed.
            BaseReg.CreateSubKey("Backup");
            BaseReg.DeleteSubKeyTree("Backup");

            BaseReg.DeleteSubKeyTree("Dictionary", false);

            foreach (string s in SubKeys)
            {
                // A section that ends up with no values and no subkeys is removed; Backup and
                // Dictionary are recreated empty here and so are removed as well.
                if (!RemoveUnusedLoop(BaseReg.CreateSubKey(s))) BaseReg.DeleteSubKey(s);
            }

            RegistryKey Dic = BaseReg.CreateSubKey("Dictionary");

            Dic.SetValue("%", "Hide");
            {
                RegistryKey RKDic = Dic.CreateSubKey("Display");
                foreach (KeyValuePair<string, string> Ary in myDISDic)
                {
                    RKDic.SetValue(Ary.Key, Ary.Value);
                }
                RKDic = Dic.CreateSubKey("Help");
                foreach (KeyValuePair<string, string> Ary in myHLPDic)
                {
                    RKDic.SetValue(Ary.Key, Ary.Value);
                }
                RKDic = Dic.CreateSubKey("Message");
                foreach (KeyValuePair<string, string> Ary in myMSGDic)
                {
                    RKDic.SetValue(Ary.Key, Ary.Value);
                }
            }

            // Creating these sections guarantees that each one exists, even after pruning emptied
            // it.
            BaseReg.CreateSubKey("Display").SetValue("%", "Hide");
            BaseReg.CreateSubKey("GCode").SetValue("%", "Lock");
            BaseReg.CreateSubKey("General").SetValue("%", "");
            BaseReg.CreateSubKey("Joystick").SetValue("%", "Lock");
            BaseReg.CreateSubKey("Keyboard").SetValue("%", "Lock");
            BaseReg.CreateSubKey("References").SetValue("%", "");
            BaseReg.CreateSubKey("Remote").SetValue("%", "Lock");
            BaseReg.CreateSubKey("System").SetValue("%", "Lock");

            if (!Update) return;


            #region System
            // The two keys are the same object only in the flat layout, where analog, axis and
            // port keys sit directly under Systems.
            if (SysA == Systems)
            {
                SysAN = Systems.CreateSubKey("Analogs");
                SysA = Systems.CreateSubKey("Axes");
                SysI = Systems.CreateSubKey("InPorts");
                SysO = Systems.CreateSubKey("OutPorts");

                for (int i = 1; i < 3; i++) MoveReg(Systems, SysAN, "Analog" + i);
                for (int i = 1; i < 7; i++) MoveReg(Systems, SysA, "Axis" + i);
                // The format puts a two-digit number after the literal prefix, so 5 becomes
                // "InPort05".
                for (int i = 1; i < 33; i++) MoveReg(Systems, SysI, i.ToString("InPort00"));
                for (int i = 1; i < 33; i++) MoveReg(Systems, SysO, i.ToString("OutPort00"));

                // SystemAxis must be rebound after the move, because the old keys under Systems
                // were deleted.
                for (int Index = 0; Index < 6; Index++) SystemAxis[Index] = SysA.CreateSubKey("Axis" + (Index + 1));
            }
            #endregion

            #region Tool Changer
            // Checks the list taken on entry; an existing Tools subkey means the move has already
            // been done.
            if (SubKeys.Contains("ToolChanger"))
            {
                RegistryKey ATC = BaseReg.CreateSubKey("ToolChanger");
                if (!ATC.GetSubKeyNames().Contains("Tools"))
                {
                    RegistryKey ATCT = ATC.CreateSubKey("Tools");
                    for (int i = 1; i <= 32; i++) MoveReg(ATC, ATCT, i.ToString("Tool00"));
                }
            }
            #endregion
        }

        /// <summary>
        /// Recursively removes unknown values and empty subkeys, and returns whether anything is
        /// left in the key. Item starts as the value count, gains the subkey count, and loses one
        /// for each deletion, so it reaches zero only when the key is empty.
        /// </summary>
        private bool RemoveUnusedLoop(RegistryKey Reg)
        {
            string[] ValueNames = Reg.GetValueNames();
            int Item = ValueNames.Length;

            foreach (string Value in ValueNames)
            {
                // Registry.Types keys are full paths with the first BrinetoLength characters
                // removed, in lower case.
                string FullValueName = (Reg.Name.Substring(BrinetoLength) + Value).ToLower();
                if (!Registry.Types.ContainsKey(FullValueName))
                {
                    Reg.DeleteValue(Value);
                    Item--;
                }
                else switch (Registry.Types[FullValueName])
                    {
                        case "[double]":
                            object Obj = Reg.GetValue(Value);
                            // Values typed as double are rewritten with '.' in place of ',', so
                            // 1,5 is stored as the string "1.5" whatever culture wrote it.
                            if (Obj != null) Reg.SetValue(Value, Obj.ToString().Replace(",", "."));
                            break;
                    }
            }

            string[] SubKeys = Reg.GetSubKeyNames();
            Item += SubKeys.Length;

            foreach (string SubKey in SubKeys)
            {
                if (!RemoveUnusedLoop(Reg.CreateSubKey(SubKey)))
                {
                    Reg.DeleteSubKey(SubKey);
                    Item--;
                }
            }

            return Item > 0;
        }

        /// <summary>
        /// Moves the values of Source\Name into Dest\Name, then deletes the source key. Only values
        /// are copied, and DeleteSubKey throws if the source key has subkeys of its own. If the
        /// source is missing, an empty destination key is still created.
        /// </summary>
        private void MoveReg(RegistryKey Source, RegistryKey Dest, string Name)
        {
            RegistryKey SubSource = Source.CreateSubKey(Name);
            RegistryKey SubDest = Dest.CreateSubKey(Name);
            foreach (string v in SubSource.GetValueNames()) SubDest.SetValue(v, SubSource.GetValue(v, ""));
            Source.DeleteSubKey(Name);
        }

        /// <summary>
        /// Loads the DXF import settings: the start-point corner, the joint and curve precisions
        /// (whose current values act as defaults) and a feature set for each of the ten DXF
        /// colours.
        /// </summary>
        private void SetDXF()
        {
            // Matching is by substring, so the default "bottomleft" resolves to BottomLeft.
            // "None", or a value matching nothing, leaves StartPoint unchanged.
            string sp = Registry.GetStr(DXFReg, "StartPoint", "bottomleft", "FirstPoint,LeftBottom,RightBottom,LeftTop,RightTop,None").ToLower(Registry.Culture);
            if (sp.Contains("firstpoint"))
            {
                RadDXF.StartPoint = MidaRo.Interpreter.StartPoints.FirstPoint;
            }
            else if (sp.Contains("left"))
            {
                if (sp.Contains("bottom"))
                {
                    RadDXF.StartPoint = MidaRo.Interpreter.StartPoints.BottomLeft;
                }
                else if (sp.Contains("top"))
                {
                    RadDXF.StartPoint = MidaRo.Interpreter.StartPoints.TopLeft;
                }
            }
            else if (sp.Contains("right"))
            {
                if (sp.Contains("top"))
                {
                    RadDXF.StartPoint = MidaRo.Interpreter.StartPoints.TopRight;
                }
                else if (sp.Contains("bottom"))
                {
                    RadDXF.StartPoint = MidaRo.Interpreter.StartPoints.BottomRight;
                }
            }

            RadDXF.WeldPrecision = Registry.GetDbl(DXFReg, "JointPrecision", RadDXF.WeldPrecision, "0.001~1");
            RadDXF.FlattenPrecision = Registry.GetDbl(DXFReg, "CurvePrecision", RadDXF.FlattenPrecision, "0.001~0.1");

            RadDXF.MultiColor = Registry.GetBool(DXFReg, "MultiColor", false);
            for (int i = 0; i < 10; i++)
            {
                string Color = MidaRo.Interpreter.DXFColorName[i];
                RegistryKey ColorReg = DXFReg.CreateSubKey(Color);
                // Each colour has its own subkey; Offset is reduced to its sign, so any stored
                // value becomes -1, 0 or 1.
                DXFFeature[i] = new DXFFeatures
                {
                  Color = Color,
                  FeedFactor = Registry.GetFloat(ColorReg, "FeedFactor", 1f, "[float+]"),
                  Code = Registry.GetStr(ColorReg, "Code", ""),
                  Traverse = Registry.GetBool(ColorReg, "Traverse", false),
                  Enabled = Registry.GetBool(ColorReg, "Enabled", true),
                  Offset = Math.Sign(Registry.GetInt(ColorReg, "Offset", 0, "[double]"))
                };
            }

        }

        /// <summary>
        /// Reads the G-code settings and builds InterruptCodes from the P, S, T and M subkeys and
        /// the optional reference change. It then resolves the M-code lists against those codes and
        /// subscribes the interpreter events. Each call adds the handlers again, so the events
        /// would fire once per call; it is meant to run once per RadGC instance.
        /// </summary>
        private void SetGCode()
        {
            #region Axes
            // Uses the G-code axes, falls back to the tool-path axes, then to X,Y,Z; spaces are
            // removed and names are upper-cased.
            string ca = Registry.GetStr(GCodeReg, "Axes", Registry.GetStr(ToolPath, "Axes", "X,Y,Z")).Replace(" ", "").ToUpper();
            string nAxes = "";
            foreach (string A in ca.Split(','))
            {
                if (GetAxisIndex(A) >= 0) nAxes += "," + A;
            }
            // Unknown axis names are dropped, so "X,Y,Q" with Q unknown gives ",X,Y" and then
            // "X,Y". At least one known axis is required, because Substring(1) throws on an empty
            // string.
            ca = nAxes.Substring(1);
            SolteZa.SetPathAxes(ca.Split(',').Select(GetAxisIndex).ToArray());
            #endregion

            MultiReference = Registry.GetBool(GCodeReg, "MultiReference", false);
            ConvertFormat = Registry.GetStr(GCodeReg, "ConvertFormat", "0.0#####", "0.0##,0.0#####,0.0########");
            #region SaveExtension
            SaveExtension = Registry.GetStr(GCodeReg, "SaveExtension", "Normal G-Code|*.cnc", true, "Normal G-Code|*.cnc,Tangent G-Code|*.rtg");
            #endregion

            RadGC.SetMasks(ca, ca, "IJKR", "EFGMPQST");
            PXIndex = GetPAxisIndex("X");
            PYIndex = GetPAxisIndex("Y");
            PZIndex = GetPAxisIndex("Z");
            PCIndex = GetPAxisIndex("C");
            // Tangent control needs X, Y and C among the path axes; Z is not required.
            TangentAbility = ((PXIndex >= 0) && ((PYIndex >= 0)) && (PCIndex >= 0));
            if (TangentAbility)
            {
                ThresholdAngle = Registry.GetDbl(GCodeReg, "ThresholdAngle", 1, "[double+]");
                FreeRotationAngle = Registry.GetDbl(GCodeReg, "FreeRotationAngle", 0, "[double]");
                // 180 when DoubleDirect is on, else 360.
                DoubleDirect = ((Registry.GetBool(GCodeReg, "DoubleDirect", true)) ? 180 : 360);
            }

            UpMCodes = Registry.GetStr(GCodeReg, "UpMCodes", "");
            DownMCodes = Registry.GetStr(GCodeReg, "DownMCodes", "");

            InternalCodes();

            RegistryKey Special = GCodeReg.CreateSubKey("P");
            #region P
            // P, S and T are registered under their lower-case letters, which are the names the
            // TChanged, SChanged and PChanged handlers pass to AddInterrupt.
            if (Registry.GetBool(Special, "Enabled", true))
            {
                Link p = GetLink(Special, "[function]");
                if (null != p)
                {
                    p.Text = "p";
                    InterruptCodes.Add("p", p);
                }
            }
            else GetLink0(Special, "[function]");

            Special = GCodeReg.CreateSubKey("S");
            if (Registry.GetBool(Special, "Enabled", true))
            {
                Link p = GetLink(Special, "[function]");
                if (null != p)
                {
                    p.Text = "s";
                    InterruptCodes.Add("s", p);
                }
            }
            else GetLink0(Special, "[function]");

            Special = GCodeReg.CreateSubKey("T");
            if (Registry.GetBool(Special, "Enabled", true))
            {
                Link p = GetLink(Special, "[function]");
                if (null != p)
                {
                    p.Text = "t";
                    InterruptCodes.Add("t", p);
                }
            }
            else GetLink0(Special, "[function]");
            #endregion
            string[] SubKeys = GCodeReg.GetSubKeyNames();

            foreach (string s in SubKeys)
            {
                KeyIndex ki = GetKeyArg(s);
                // Only subkeys whose key part is "m" are treated as M-codes; other subkeys of the
                // G-code key are skipped.
                if (ki.Key.Equals("m"))
                {
                    RegistryKey Key = GCodeReg.CreateSubKey(s);
                    if (Registry.GetBool(Key, "Enabled", true))
                    {
                        string Str = Registry.GetStr(Key, "Extra", "");
                        int iExtra;
                        // An integer Extra makes this M-code set MainPath.Extra instead of queuing
                        // an interrupt, scaled so that 100 gives about 32767, the Int16 maximum.
                        // The key is the subkey name in lower case, so it matches "m"+Value only
                        // for names without leading zeros, such as M3 rather than M03.
                        if (Str.Length > 0 && int.TryParse(Str, NumberStyles.Integer, Registry.Culture, out iExtra))
                            M2P.Add(s.ToLower(), Convert.ToInt16(iExtra * 327.67f));

                        Link p = GetLink(Key, "[function]");
                        // The assignment inside the call also sets the link's text to the
                        // lower-case code name.
                        if (null != p) InterruptCodes.Add(p.Text = s.ToLower(), p);
                    }
                    else GetLink(Key, "[function]");
                }
            }

            // With MultiReference on, G54 to G59 queue this "ref" interrupt instead of just
            // setting CurrentReference.
            if (MultiReference)
            {
                Link p = GetLink("ChangeReference");
                if (null != p)
                {
                    p.Text = "ref";
                    InterruptCodes.Add("ref", p);
                }
            }

            // These lists must be resolved after the P, S, T, M and ref codes above are
            // registered, since only names already in InterruptCodes are kept.
            InitMCodes = _GetMCodes("InitializeMCodes");
            RunMCodes = _GetMCodes("RunMCodes");
            StopMCodes = _GetMCodes("StopMCodes");
            ResetMCodes = _GetMCodes("ResetMCodes");
            HommingMCodes = _GetMCodes("HomingMCodes");
            EmergencyMCodes = _GetMCodes("EmergencyMCodes");
            HoldMCodes = _GetMCodes("HoldMCodes");
            ToolChangerMCodes = _GetMCodes("ToolChangerMCodes");

            Priority = _GetMCodes("Priority");

            #region Events

            RadGC.Begin += new RadGCPro.Interpreter.BeginEvent(RadGC_Begin);
            RadGC.BlockEnd += new RadGCPro.Interpreter.BlockEndEvent(RadGC_BlockEnd);
            RadGC.End += new RadGCPro.Interpreter.EndEvent(RadGC_End);
            RadGC.EChanged += new RadGCPro.Interpreter.EChangedEvent(RadGC_EChanged);
            RadGC.FChanged += new RadGCPro.Interpreter.FChangedEvent(RadGC_FChanged);
            RadGC.GChanged += new RadGCPro.Interpreter.GChangedEvent(RadGC_GChanged);
            RadGC.PChanged += new RadGCPro.Interpreter.PChangedEvent(RadGC_PChanged);
            RadGC.SChanged += new RadGCPro.Interpreter.SChangedEvent(RadGC_SChanged);
            RadGC.TChanged += new RadGCPro.Interpreter.TChangedEvent(RadGC_TChanged);
            RadGC.MChanged += new RadGCPro.Interpreter.MChangedEvent(RadGC_MChanged);

            RadGC.Progress += new RadGCPro.Interpreter.ProgressEvent(RadGC_Progress);

            RadGC.LocationChanged += new RadGCPro.Interpreter.LocationChangedEvent(RadGC_LocationChanged);
            #endregion
        }

        /// <summary>
        /// Turns a comma-separated setting such as "m3,m8" into the matching registered links.
        /// Names are compared in lower case with spaces removed, and unknown names are skipped. The
        /// result is null, not empty, when the setting is blank or nothing matched, so callers must
        /// check for null.
        /// </summary>
        private Link[] _GetMCodes(string Name)
        {
            string Str = Registry.GetStr(GCodeReg, Name, "").Replace(" ", "");
            if (Str.Length == 0) return null;
            string[] Splits = Str.ToLower().Split(',');
            List<Link> MCodes = new List<Link>();

            Link MCode;
            foreach (string Split in Splits)
            {
                if (InterruptCodes.TryGetValue(Split, out MCode))
                {
                    MCodes.Add(MCode);
                }
            }
            return MCodes.Count > 0 ? MCodes.ToArray() : null;
        }

        /// <summary>
        /// Returns the new link's position in SubMCodes as a short, for use as an index.
        /// </summary>
        public short AddSubMCode(Link Link)
        {
            SubMCodes.Add(Link);
            return (short)(SubMCodes.Count - 1);
        }

        private void RadGC_TChanged(int Value)
        {
            AddInterrupt("t", Value);
        }

        private void RadGC_SChanged(float Value)
        {
            AddInterrupt("s", Value);
        }

        /// <summary>
        /// During a G04 block the P word is the dwell time and goes to the "g4" interrupt;
        /// otherwise it is queued as a plain "p".
        /// </summary>
        private void RadGC_PChanged(int Value)
        {
            if (!G04) AddInterrupt("p", Value);
            else AddInterrupt("g4", Value);
        }

        private void RadGC_MChanged(int Value)
        {
            string m = "m" + Value;
            // M-codes configured with an Extra value change the path's Extra channel instead of
            // queuing an interrupt.
            if ((M2P.Count > 0) && (M2P.ContainsKey(m))) SolteZa.MainPath.Extra = M2P[m];
            else AddInterrupt(m);
        }

        /// <summary>
        /// A block that added no move still needs a path entry: its pending interrupts are sealed
        /// and attached, or an empty entry keeps the block text.
        /// </summary>
        private void RadGC_BlockEnd(bool Error)
        {
            if (!LocationAdded)
            {
                if (CInt.Count > 0) SolteZa.MainPath.AddInterrupt(SetInterrupts(), RadGC.Text);
                else SolteZa.MainPath.AddEmpty(RadGC.Text);
            }
            LocationAdded = false;
            // G04 (dwell) holds for its own block only.
            G04 = false;
        }

        /// <summary>
        /// Keeps the modal state. G01239 holds the motion mode (0, 1, 2, 3, 9, 43 and the cycles 80
        /// to 85 except 84), which selects the action in RadGC_LocationChanged. Other codes set
        /// flags for the work reference, dwell, the cycle return level (G98/G99) and incremental
        /// mode (G90/G91).
        /// </summary>
        private void RadGC_GChanged(int Value)
        {
            switch (Value)
            {
                case 0:
                case 1:
                case 2:
                case 3:
                case 9:
                case 43:
                    G01239 = Value;
                    break;

                case 54:
                case 55:
                case 56:
                case 57:
                case 58:
                case 59:
                    // Without MultiReference the active work offset is only recorded, for use in
                    // EndOfOpenFile; with it, the change goes into the path as an interrupt.
                    if (!MultiReference) CurrentReference = Value; else AddInterrupt("Ref", Value);
                    break;
                case 4:
                    G04 = true;
                    break;
                case 80:
                    G01239 = Value;
                    // Leaving a cycle restores the feed saved before it, since drilling feeds do
                    // not update NormalFeed.
                    SolteZa.MainPath.Feed = NormalFeed;
                    break;
                case 81:
                case 82:
                case 83:
                case 85:
                    G01239 = Value;
                    break;
                case 84:
                    break;
                case 98:
                    G99 = false;
                    break;
                case 99:
                    G99 = true;
                    break;


                case 90:
                    G91 = false;
                    break;
                case 91:
                    G91 = true;
                    break;
            }
        }

        /// <summary>
        /// F is taken per minute and stored per second, so F600 gives 10. NormalFeed is updated
        /// only outside the 81 to 85 drilling cycles.
        /// </summary>
        private void RadGC_FChanged(float Value)
        {
            if (G01239 <= 80) NormalFeed = Value / 60;
            SolteZa.MainPath.Feed = Value / 60;
        }

        private void RadGC_EChanged(float Value)
        {
            // A zero coefficient turns E handling off; the product is clamped to the Int16 range
            // before conversion, so large values saturate instead of overflowing.
            if (0 != ECoefficient) SolteZa.MainPath.Extra = Convert.ToInt16(Math.Min(Math.Max(Value * ECoefficient, Int16.MinValue), Int16.MaxValue));
        }

        private void RadGC_Progress(float Value)
        {
            ProgressBar.SetProgressAndRefresh(Value);
        }

        /// <summary>
        /// Adds the move for one block according to the modal motion mode and marks the block as
        /// having a move.
        /// </summary>
        private void RadGC_LocationChanged(RadGCPro.Interpreter.Mask Mask)
        {
            JalreRio.ToolPath Path = SolteZa.MainPath;

            switch (G01239)
            {
                case 1: Path.AddLine(RadGC.Location, false, RadGC.Text); break;
                case 0: Path.AddLine(RadGC.Location, true, RadGC.Text); break;
                case 2:
                case 3:
                    #region Arc
                    bool cw = (G01239 == 2);
                    if ((Mask & (RadGCPro.Interpreter.Mask.I | RadGCPro.Interpreter.Mask.J | RadGCPro.Interpreter.Mask.K)) != 0)
                    {
                        if ((Mask & (RadGCPro.Interpreter.Mask.K | RadGCPro.Interpreter.Mask.I)) == (RadGCPro.Interpreter.Mask.K | RadGCPro.Interpreter.Mask.I))
                        {
                            Path.ArcAxis1 = 2; Path.ArcAxis2 = 0;
                            if (AbsoluteIJK) Path.AddArc(RadGC.Location, RadGC.K, RadGC.I, cw, RadGC.Text);
                            else Path.AddArc(RadGC.Location, Path.ToolPathLocation[2] + RadGC.K, Path.ToolPathLocation[0] + RadGC.I, cw, RadGC.Text);
                        }
                        else if ((Mask & (RadGCPro.Interpreter.Mask.K | RadGCPro.Interpreter.Mask.J)) == (RadGCPro.Interpreter.Mask.K | RadGCPro.Interpreter.Mask.J))
                        {
                            Path.ArcAxis1 = 1; Path.ArcAxis2 = 2;
                            if (AbsoluteIJK) Path.AddArc(RadGC.Location, RadGC.J, RadGC.K, cw, RadGC.Text);
                            else Path.AddArc(RadGC.Location, Path.ToolPathLocation[1] + RadGC.J, Path.ToolPathLocation[2] + RadGC.K, cw, RadGC.Text);
                        }
                        else
                        {
                            Path.ArcAxis1 = 0; Path.ArcAxis2 = 1;
                            if (AbsoluteIJK) Path.AddArc(RadGC.Location, RadGC.I, RadGC.J, cw, RadGC.Text);
                            else Path.AddArc(RadGC.Location, Path.ToolPathLocation[0] + RadGC.I, Path.ToolPathLocation[1] + RadGC.J, cw, RadGC.Text);
                        }
                    }
                    else if ((Mask & RadGCPro.Interpreter.Mask.R) != 0)
                    {
                        // The radius form leaves ArcAxis1 and ArcAxis2 as they were, so it uses
                        // the plane of the last I/J/K arc. If neither form is present, no arc is
                        // added.
                        Path.AddArc(RadGC.Location, RadGC.R, cw, RadGC.Text);
                    }
                    #endregion
                    break;
                case 81:
                case 82:
                case 83:
                case 85:
                    #region G81
                    // Drilling cycle: ePZ is the hole bottom from the block and iPZ the Z level
                    // held on entry. The cycle moves in XY at that level, drills, and then
                    // retracts.
                    double[] Point = RadGC.Location;
                    double ePZ = Point[2];
                    double iPZ = Path.ToolPathLocation[2];
                    if ((Point[0] != Path.ToolPathLocation[0]) || (Point[1] != Path.ToolPathLocation[1]))
                    {
                        Point[2] = iPZ;
                        Path.AddLine(Point, true, RadGC.Text);
                    }
                    // Without Q the hole is drilled in one feed move to the bottom.
                    if (RadGC.Q == 0)
                    {
                        Point[2] = ePZ;
                        Path.AddLine(Point, false, "Z" + ePZ);
                    }
                    else
                    {
                        // Pecking mode: Q must be positive for the loop to end. For iPZ 0, ePZ -5
                        // and Q 2, it feeds to -2 and retracts to 0, rapids to -1 and feeds to -4,
                        // retracts, then rapids to -3 and feeds to -5 (clamped from -6) with no
                        // retract.
                        double Z = iPZ - RadGC.Q;
                        Point[2] = Z;
                        Path.AddLine(Point, false, "Z" + Z);
                        Point[2] = iPZ;
                        Path.AddLine(Point, true, "Z" + iPZ);
                        while (Z > ePZ)
                        {
                            Point[2] = Z + 1;
                            Path.AddLine(Point, true, "Z" + Point[2]);
                            Z -= RadGC.Q;
                            Point[2] = Math.Max(Z, ePZ);
                            Path.AddLine(Point, false, "Z" + Point[2]);
                            if (RadGC.P > 0) AddInterrupt("p", RadGC.P);
                            if (Z > ePZ)
                            {
                                Point[2] = iPZ;
                                Path.AddLine(Point, true, "Z" + iPZ);
                            }
                        }
                    }
                    // G99 retracts to the R level; G98 returns to the Z held on entry.
                    Point[2] = G99 ? RadGC.R : iPZ;
                    Path.AddLine(Point, true, "Z" + Point[2]);
                    #endregion
                    break;
                case 80:
                    // G80 clears the cycle words; a move with no new motion code is a rapid.
                    RadGC.P = 0;
                    RadGC.Q = 0;
                    RadGC.R = 0;
                    goto default;
                // G92 adds no move; clearing LocationAdded makes BlockEnd attach the queued g92
                // interrupt to this block.
                case 92:
                    AddInterrupt("g92");
                    LocationAdded = false;
                    return;
                default:
                    Path.AddLine(RadGC.Location, true, RadGC.Text);
                    break;
            }
            LocationAdded = true;
        }

        private void RadGC_End()
        {
            EndOfOpenFile();
        }

        /// <summary>
        /// Closes the path after parsing and reports the results. ExtraRead stops right after the
        /// path is closed, and FindDimension stops after the size text. Otherwise it applies the
        /// reference, initialises G-code output, updates the tool-path view and builds the run
        /// titles from the time estimate.
        /// </summary>
        public void EndOfOpenFile()
        {
            //Transform XY
            if (TransformXYEnable)
            {
                // The flag is cleared before the transform runs, so the XY transform is applied
                // once per enable.
                TransformXYEnable = false;
                TransformXY();
            }

            JalreRio.ToolPath Path = SolteZa.MainPath;
            Path.End();
            if (ExtraRead) return;
            string TotalSize = MSG("Total Size   ");

            // For each axis this adds "D<name>:" and the span between the path's maximum and
            // minimum; the spaces inside the format separate the axes.
            for (int i = 0; i < Path.AxisCount; i++) TotalSize += "D" + Path.Axes[i].Name + ":" + (Path.Max[i] - Path.Min[i]).ToString("0.0##   ");
            ProgressBar.SetText(TotalSize);

            string WorkSize = MSG("Work Size   ");
            for (int i = 0; i < Path.AxisCount; i++) WorkSize += "D" + Path.Axes[i].Name + ":" + (Path.WorkMax[i] - Path.WorkMin[i]).ToString("0.0##   ");
            string WorkLength = MSG("Work Length   ") + SolteZa.MainPath.WorkLength.ToString("0.0##");

            // This replaces the total size text that was set a few lines above.
            ProgressBar.SetText(WorkSize);
            ProgressBar.SetProgressAndRefresh(1);

            if (FindDimension) return;

            if (null != Reference) Reference(CurrentReference);
            InitializeGCode();

            if (null != ToolPathBox)
            {
                ToolPathBox.SetPathLimit();
                ToolPathBox.SetToolPath();
                ToolPathBox.SetTitle(0, FileName);
                ToolPathBox.SetTitle(1, WorkSize);
                ToolPathBox.SetTitle(2, WorkLength);
                ToolPathBox.Reference();
            }

            // EstimateTime is split in seconds, so 3725 becomes 1 h, 2 min and 5 s and the title
            // shows "01:02:05".
            int TotalTime = Path.EstimateTime;

            int Hour = Math.DivRem(TotalTime, 3600, out TotalTime);
            int Minute = Math.DivRem(TotalTime, 60, out TotalTime);

            TotalTimeTitle = MSG("Time") + " " + Hour.ToString("00:") + Minute.ToString("00:") + TotalTime.ToString("00");
            string Temp = "  -  " + TotalTimeTitle + "    " + MSG("Remain") + " ";
            RunTitle = MSG("Running") + Temp;
            StopTitle = MSG("Stop") + Temp;
            FinishTitle = MSG("Finished") + "  -  " + TotalTimeTitle;

            if (null != Refresh) Refresh();
            ProgressBar.SetProgress(0);
        }

        /// <summary>
        /// CurrentReference is reset to DefaultReference when a file begins, and is then changed by
        /// G54 to G59 when MultiReference is off.
        /// </summary>
        public int DefaultReference { get; set; }
        public int CurrentReference { get; set; }

        private void RadGC_Begin()
        {
            BeginOfOpenFile();
        }

        /// <summary>
        /// Resets the modal flags and interrupt lists before a file is parsed. It then seals the
        /// initialise M-codes as the first Interrupts entry (an empty one if there are none), so
        /// later entries build on it.
        /// </summary>
        public void BeginOfOpenFile()
        {
            if (!FindDimension) ProgressBar.SetText("Opening : " + FileName);
            CurrentReference = DefaultReference;
            G01239 = 0;
            G99 = false;
            G91 = false;
            G04 = false;

            LocationAdded = false;
            Interrupts.Clear();
            LInt.Clear();
            CInt.Clear();


            if (null != InitMCodes) foreach (Link Link in InitMCodes) CInt.Add(new IntStruct(Link));
            SetInterrupts();
            NormalFeed = SolteZa.MainPath.Feed = myFeedVelocity;
            SolteZa.MainPath.Begin();
        }

        /// <summary>
        /// Loads the per-extension import settings from the G-code Extension key into the Extension
        /// table, creating a Default entry first when none exists. BMP entries keep only their
        /// text, DXF entries also read Tangent, and all other extensions read the full set.
        /// </summary>
        private void SetExtensions(RegistryKey Machine)
        {
            #region Read from Registry
            RegistryKey GCode = GCodeReg.CreateSubKey("Extension");
            string[] SubKeys = GCode.GetSubKeyNames();

            // The subkey names are read again after creating Default, so the loop below includes
            // it.
            if ((SubKeys.Length == 0) || !SubKeys.Contains("Default"))
            {
                RegistryKey v = GCode.CreateSubKey("Default");
                v.SetValue("Text", "Unknown files");
                v.SetValue("Tangent", "False");
                v.SetValue("AbsoluteIJK", "False");
                v.SetValue("Merged", "False");
                v.SetValue("HeaderMask", "");
                v.SetValue("Change", "");
                v.SetValue("AxesCoefficient", "");
                SubKeys = GCode.GetSubKeyNames();
            }

            foreach (string s in SubKeys)
            {
                RegistryKey Key = GCode.CreateSubKey(s);
                Extensions Ext = new Extensions
                {
                    Text = MSG(Registry.GetStr(Key, "Text", "")),
                };
                if (s.ToUpper() != "BMP")
                {
                    Ext.Tangent = Registry.GetBool(Key, "Tangent", false);
                    if (s.ToUpper() != "DXF")
                    {
                        Ext.AbsoluteIJK = Registry.GetBool(Key, "AbsoluteIJK", false);
                        #region Worked 2012/11/15
                        string Coefficient = Registry.GetStr(Key, "AxesCoefficient", "", true).Trim();

                        if (Coefficient.Length > 0)
                        {
                            string[] F = Coefficient.Split(',');
                            // The array always has one slot per path axis; entries that are
                            // missing or fail to parse stay 0, so "1,-1" with three axes gives [1,
                            // -1, 0].
                            Ext.Coefficient = new double[SolteZa.MainPath.AxisCount];
                            for (int i = 0; i < Math.Min(SolteZa.MainPath.AxisCount, F.Length); i++)
                            {
                                double D;
                                double.TryParse(F[i], NumberStyles.Float, Registry.Culture, out D);
                                Ext.Coefficient[i] = D;
                            }
                        }
                        string[] Changes = Registry.GetStr(Key, "Change", "").Split(',');
                        if (Changes.Length > 0 && Changes[0].Length > 0)
                        {
                            // Only entries containing '=' or '+' are kept; the fixed buffer holds
                            // at most 20 of them.
                            string[] rc = new string[20];
                            int IC = 0;
                            for (int i = 0; i < Changes.Length; i++)
                            {
                                string s1 = Changes[i];
                                if (s1.Length > 0)
                                {
                                    if (s1.Contains("=") || s1.Contains("+"))
                                    {
                                        rc[IC++] = s1;
                                    }
                                }
                            }
                            Array.Resize(ref rc, IC);
                            Ext.Changes = rc;
                        }
                        #endregion
                    }
                }
                // Keys are stored in lower case, so "Default" becomes the "default" fallback used
                // by ReadExtensions.
                Extension.Add(s.ToLower(), Ext);
            }
            #endregion
        }

        /// <summary>
        /// Applies the settings stored for a file extension, which must be passed in lower case to
        /// match the stored keys; unknown extensions use "default".
        /// </summary>
        public void ReadExtensions(string Extension)
        {
            if (!this.Extension.ContainsKey(Extension)) Extension = "default";
            Extensions ext = this.Extension[Extension];

            // Tangent mode stays off unless the current axes support it, whatever the extension
            // says.
            Tangent = TangentAbility & ext.Tangent;
            AbsoluteIJK = ext.AbsoluteIJK;
            AxesCoefficent = ext.Coefficient;
            RadGC.ClearChange();
            if ((null != ext.Changes) && (ext.Changes.Length > 0))
            {
                for (int ci = 0; ci < ext.Changes.Length; ci++)
                {
                    string[] s;
                    // An entry is split on '=' first, so "X=Y+1" becomes a change of "X" to "Y+1".
                    // Only an entry that does not split into exactly two parts is tried as an
                    // append on '+', and an entry that splits into two parts on neither sign is
                    // ignored.
                    s = ext.Changes[ci].Split('=');
                    if (2 == s.Length) RadGC.AddChange(s[0], s[1]);
                    else
                    {
                        s = ext.Changes[ci].Split('+');
                        if (2 == s.Length) RadGC.AddAppend(s[0], s[1]);
                    }
                }
            }
        }
    }
}
