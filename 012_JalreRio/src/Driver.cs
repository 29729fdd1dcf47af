using System;
using System.Collections.Generic;
using System.Threading;
using System.Windows.Forms;

namespace JalreRio {
    /// <summary>
    /// Host side of the board. The axes and the main path plan their locations in 16384-slot rings
    /// of 0.5 ms; each cycle the driver reads the board's 64 input bytes (inputs 0..3, ready axes
    /// 4, board flags 5, answer 40..52, executed step 32..35), then queues one board step per slot:
    /// pulse counts in registers 0..7 and directions in register 8, the last entry marked 0x40.
    /// </summary>
    public class Driver {

        [Flags]
        public enum IOPin : uint { None = 0 }
        [Flags]
        public enum AxisFlag { None = 0 }
        public enum Directions { Positive = 1, Negative = -1 }
        public enum PathDirections { Forward = 1, Backward = -1 }
        public enum MemoryType { ControllerFlash = 0 }
        /// <summary>
        /// Enabled, Working and Constructed are kept by the host; the others come from the board
        /// (input byte 5).
        /// </summary>
        [Flags]
        public enum ControlStatus {
            None = 0,
            Enabled = 0x01,
            PWMOn = 0x02,
            Limit = 0x04,
            Working = 0x08,
            Constructed = 0x10,
            TimeLock = 0x20,
            Remote = 0x40,
            NonSensitiveDecaked = 0x80
        }
        private const ControlStatus BoardFlags = ControlStatus.PWMOn | ControlStatus.Limit | ControlStatus.TimeLock | ControlStatus.Remote | ControlStatus.NonSensitiveDecaked;

        public class Statuses {
            public ControlStatus Control;
            public AxisFlag Ready;
            public AxisFlag Jog;
            public AxisFlag LimitN;
            public AxisFlag LimitP;
            public AxisFlag Run;
        }
        public class AxisProperty {
            /// <summary>Pulse position of the axis at each slot of its location ring.</summary>
            public int[] Reminder = new int[16384];
            /// <summary>Pulses added on each change of direction.</summary>
            public int Backlash;
        }

        public delegate void OnlineChangedEvent(bool Value);
        public delegate void AxisStopedEvent(Axis Axis, bool Manual);
        public delegate void LocationChangedEvent(double[] Location);
        public event OnlineChangedEvent OnlineChanged;
        public event AxisStopedEvent AxisStoped;
        public event LocationChangedEvent LocationChanged;

        #region State used by Axis and ToolPath
        internal Statuses myStatus = new Statuses();
        internal bool myStatusChanged;
        internal AxisFlag myEnabled;
        internal double myPulseRate = 100000;
        internal int myDivider = 1;
        internal bool myTrace;
        internal float myVelocityFactor = 1;
        internal double myMinLineLength;
        internal double myJunctionFactor = 1;
        internal uint BufferIndex;
        internal uint Smooth = 1;
        internal bool Locating;
        internal AxisProperty[] AxisProperties;
        #endregion

        /// <summary>Slots planned ahead of the board's executed step, 60 ms.</summary>
        private const uint LookAhead = 120;
        private const uint M = 0x3FFF;
        private Commuinication myLink;
        private string myDescriptor;
        private Thread myThread;
        private volatile bool myClosing;
        private Form myOwner;
        private byte[] myIBuffer = new byte[64];
        private List<byte> myOBuffer = new List<byte>();
        private uint myHeader = 1;
        private uint myBase;
        private double[] myCoef;
        private double[] myOffset;
        private int[] mySign;
        private int[] myLastDir;
        private int[] myPending;
        private byte[] myLastCount;
        private bool[] myJogging;
        private volatile bool myCoefChanged = true;
        private AxisFlag mySentEnabled;
        private IOPin[] myOutPort = new IOPin[4];
        private double[] myLastLocation;
        private object myRequestLock = new object();
        private byte mySequence;
        private byte[] myAnswer = new byte[13];
        private TimeLock myTimeLock;

        public Driver() {
            myTimeLock = new TimeLock(this);
        }

        public Statuses Status { get { return myStatus; } }
        public int AxisCount { get; private set; }
        public Axis[] Axes { get; private set; }
        public ToolPath MainPath { get; private set; }
        public ToolPath ActivePath { get; private set; }
        public double MinLineLength { get; set; }
        public int Divider { get { return myDivider; } set { myDivider = value; } }

        public double[] Location {
            get {
                double[] L = new double[AxisCount];
                for (int i = 0; i < AxisCount; i++) L[i] = Axes[i].Location;
                return L;
            }
        }

        #region Link
        /// <summary>
        /// Descriptor is an IPv4 address (LAN: the PC listens on port 3000 and the board connects)
        /// or a USB description such as "Brineto PC-Pro"; Simulation uses the in-process board
        /// model. The link is opened on the driver's own thread, which reports OnlineChanged.
        /// </summary>
        public bool Open(string Descriptor, string Remotes, int AxisCount, int Smooth, Form Owner, bool Simulation) {
            Close();
            if (Axes == null || Axes.Length != AxisCount) SetAxes(AxisCount);
            this.Smooth = (uint)Math.Max(1, Smooth);
            myOwner = Owner;
            myDescriptor = Descriptor;
            if (Simulation) {
                myLink = new Simulator();
            } else if (Descriptor.Split('.').Length == 4) {
                myLink = new LAN();
                if (Properties.Settings.Default.LANAddress.Length > 0) myDescriptor = Properties.Settings.Default.LANAddress;
            } else {
                myLink = new USB();
            }
            if (!myLink.Exist) return false;
            myClosing = false;
            myThread = new Thread(Run);
            myThread.IsBackground = true;
            myThread.Start();
            return true;
        }

        public void Close() {
            Thread T = myThread;
            if (T == null) return;
            myClosing = true;
            // Closing the link ends a blocking accept or read; repeated in case it was just reopened.
            for (int i = 0; i < 10 && !T.Join(i == 0 ? 0 : 300); i++) myLink.Close();
            myThread = null;
        }

        private void SetAxes(int Count) {
            AxisCount = Count;
            AxisProperties = new AxisProperty[Count];
            for (int i = 0; i < Count; i++) AxisProperties[i] = new AxisProperty();
            myCoef = new double[Count];
            myOffset = new double[Count];
            mySign = new int[Count];
            myLastDir = new int[Count];
            myPending = new int[Count];
            myLastCount = new byte[Count];
            myJogging = new bool[Count];
            Axes = new Axis[Count];
            for (int i = 0; i < Count; i++) Axes[i] = new Axis(this, i);
            MainPath = new ToolPath(this, Count);
            Array.Copy(Axes, MainPath.Axes, Count);
            ActivePath = MainPath;
        }

        private void Run() {
            while (!myClosing) {
                if (!myLink.Open(myDescriptor)) {
                    Thread.Sleep(500);
                    continue;
                }
                myLink.Initialize();
                if (!myClosing && Connect()) {
                    while (!myClosing && Cycle()) { }
                    myStatus.Control &= ~(ControlStatus.Enabled | ControlStatus.Working | BoardFlags);
                    Raise(delegate { if (OnlineChanged != null) OnlineChanged(false); });
                }
                myLink.Close();
            }
        }

        private bool Connect() {
            lock (myOBuffer) myOBuffer.Clear();
            // Driver reset (command 128 in register 127): empties the board's step queue.
            if (!myLink.Write(new byte[] { 127, 128 }, 2) || !myLink.Read(myIBuffer, 64)) return false;
            myBase = myHeader - LE32(myIBuffer, 32);
            BufferIndex = myHeader - 1;
            for (int a = 0; a < AxisCount; a++) myLastCount[a] = 0;
            mySentEnabled = (AxisFlag)(-1);
            for (int p = 0; p < myOutPort.Length; p++) SetOutPort(p, myOutPort[p]);
            SetInternalPins();
            myStatus.Control = (myStatus.Control & ~BoardFlags) | ((ControlStatus)myIBuffer[5] & BoardFlags) | ControlStatus.Enabled;
            Raise(delegate { if (OnlineChanged != null) OnlineChanged(true); });
            return true;
        }

        /// <summary>
        /// Events go to the owner form's thread; without one, to a pool thread, so a handler may
        /// call the board while the driver's thread runs.
        /// </summary>
        private void Raise(MethodInvoker Method) {
            if (myOwner == null) {
                ThreadPool.QueueUserWorkItem(delegate { Method(); });
                return;
            }
            try {
                if (!myOwner.IsDisposed) myOwner.BeginInvoke(Method);
            } catch (InvalidOperationException) { }
        }

        private static uint LE32(byte[] B, int Index) {
            return B[Index] | (uint)B[Index + 1] << 8 | (uint)B[Index + 2] << 16 | (uint)B[Index + 3] << 24;
        }

        private bool Cycle() {
            if (!myLink.Read(myIBuffer, 64)) return false;
            BufferIndex = myBase + LE32(myIBuffer, 32) - 1;
            IOPin Inputs = (IOPin)LE32(myIBuffer, 0);
            myStatus.Ready = (AxisFlag)myIBuffer[4];
            AxisFlag LP = AxisFlag.None, LN = AxisFlag.None;
            foreach (Axis A in Axes) {
                if (PinOn(Inputs, A.myPLimitPin, A.PLimitPinNC)) LP |= A.Mask;
                if (PinOn(Inputs, A.myNLimitPin, A.NLimitPinNC)) LN |= A.Mask;
            }
            myStatus.LimitP = LP;
            myStatus.LimitN = LN;
            lock (myAnswer) Array.Copy(myIBuffer, 40, myAnswer, 0, 13);

            AxisFlag Jog = myStatus.Jog;
            MainPath.SetLocation(BufferIndex);
            foreach (Axis A in Axes) A.SetLocation(BufferIndex);
            foreach (Axis A in Axes) {
                Axis S = A;
                bool Manual = A.ManualStop;
                if ((Jog & S.Mask) != 0 && (myStatus.Jog & S.Mask) == 0)
                    Raise(delegate { if (AxisStoped != null) AxisStoped(S, Manual); });
            }
            ControlStatus C = (myStatus.Control & ~(BoardFlags | ControlStatus.Working)) | ((ControlStatus)myIBuffer[5] & BoardFlags);
            if (myStatus.Run != AxisFlag.None) C |= ControlStatus.Working;
            if (C != myStatus.Control) myStatus.Control = C;

            double[] L = Location;
            if (myLastLocation == null || !System.Linq.Enumerable.SequenceEqual(L, myLastLocation)) {
                myLastLocation = L;
                Raise(delegate { if (LocationChanged != null) LocationChanged(L); });
            }

            List<byte> Out = new List<byte>();
            lock (myOBuffer) {
                AxisFlag E = myEnabled;
                // A coupled axis follows the enable of the axis it copies.
                foreach (Axis A in Axes) if (A.Coupled && (myEnabled & Axes[A.CoupledIndex].Mask) != 0) E |= A.Mask;
                if (E != mySentEnabled) AddOBuffer00(9, (byte)E);
                mySentEnabled = E;
                Out.AddRange(myOBuffer);
                myOBuffer.Clear();
            }
            Plan(Out);
            return Out.Count == 0 || myLink.Write(Out.ToArray(), (uint)Out.Count);
        }

        private static bool PinOn(IOPin Inputs, IOPin Pin, bool NC) {
            return Pin != IOPin.None && ((Inputs & Pin) != 0) != NC;
        }

        /// <summary>
        /// Fills the rings up to LookAhead slots past the executed step and turns each new slot
        /// into one board step.
        /// </summary>
        private void Plan(List<byte> Out) {
            uint Count = BufferIndex + 1 + LookAhead;
            if ((int)(Count - myHeader) <= 0) return;
            if (Locating) {
                // A location is being set; plan again once every ring has been refilled.
                foreach (Axis A in Axes) if (!double.IsNaN(A.Locating)) return;
                Locating = false;
                myCoefChanged = true;
            }
            if (myCoefChanged) {
                myCoefChanged = false;
                for (int a = 0; a < AxisCount; a++) {
                    Axis S = Source(a);
                    myCoef[a] = (int)S.Direction / S.Step * (Axes[a].Coupled ? mySign[a] : 1);
                    myOffset[a] = AxisProperties[a].Reminder[(myHeader - 1) & M] - Smoothed(S, myHeader - 1) * myCoef[a];
                }
            }
            myStatusChanged = false;
            bool PathChanged = MainPath.StatusChanged;
            if (PathChanged) {
                MainPath.StatusChanged = false;
                MainPath.ApplyChange();
            }
            bool Running = (myStatus.Run & MainPath.AxesMask) != AxisFlag.None;
            if (Running) MainPath.SetRunProfile(myHeader, Count, PathChanged);
            for (int a = 0; a < AxisCount; a++) {
                Axis A = Axes[a];
                bool Changed = A.StatusChanged;
                if (Changed) {
                    A.StatusChanged = false;
                    A.ApplyChange();
                }
                if (A.Coupled || (Running && (MainPath.AxesMask & A.Mask) != 0)) {
                    myJogging[a] = false;
                    continue;
                }
                A.SetJogProfile(myHeader, Count, Changed || !myJogging[a]);
                myJogging[a] = true;
            }
            for (uint s = myHeader; s != Count; s++) {
                int Dir = 0;
                for (int a = 0; a < AxisCount; a++) {
                    Axis S = Source(a);
                    if (Axes[a].Coupled) Axes[a].myLocates[s & M] = S.myLocates[s & M];
                    int[] R = AxisProperties[a].Reminder;
                    R[s & M] = (int)Math.Round(Smoothed(S, s) * myCoef[a] + myOffset[a]);
                    int D = R[s & M] - R[(s - 1) & M];
                    if (D != 0 && Math.Sign(D) != myLastDir[a]) {
                        if (myLastDir[a] != 0) myPending[a] += Math.Sign(D) * AxisProperties[a].Backlash;
                        myLastDir[a] = Math.Sign(D);
                    }
                    D += myPending[a];
                    // At most 255 pulses a step; the rest goes with the next steps.
                    int N = Math.Max(-255, Math.Min(255, D));
                    myPending[a] = D - N;
                    if (N > 0 || (N == 0 && myLastDir[a] > 0)) Dir |= 1 << a;
                    byte B = (byte)Math.Abs(N);
                    if (B != myLastCount[a]) {
                        Out.Add((byte)(0x80 | a));
                        Out.Add(B);
                        myLastCount[a] = B;
                    }
                }
                Out.Add(0x80 | 0x40 | 8);
                Out.Add((byte)Dir);
            }
            myHeader = Count;
        }

        private Axis Source(int Index) {
            return Axes[Index].Coupled ? Axes[Axes[Index].CoupledIndex] : Axes[Index];
        }

        private double Smoothed(Axis A, uint Slot) {
            double Sum = 0;
            for (uint k = 0; k < Smooth; k++) Sum += A.myLocates[(Slot - k) & M];
            return Sum / Smooth;
        }
        #endregion

        #region Axes and outputs
        /// <summary>Queues a direct register write for the next cycle.</summary>
        internal void AddOBuffer00(byte Register, byte Value) {
            lock (myOBuffer) {
                myOBuffer.Add(Register);
                myOBuffer.Add(Value);
            }
        }

        /// <summary>
        /// Gives the board each axis's limit pins, one byte per pin in registers 64 + 2·axis
        /// (positive) and 65 + 2·axis (negative), laid out as the home register.
        /// </summary>
        internal void SetInternalPins() {
            if (Axes == null) return;
            foreach (Axis A in Axes) {
                if (A == null) continue;
                AddOBuffer00((byte)(64 + 2 * A.Index), PinByte(A.myPLimitPin, A.PLimitPinNC));
                AddOBuffer00((byte)(65 + 2 * A.Index), PinByte(A.myNLimitPin, A.NLimitPinNC));
            }
        }

        private static byte PinByte(IOPin Pin, bool NC) {
            return Pin == IOPin.None ? (byte)0 : (byte)(GetPinIndex(Pin) | 0x40 | (NC ? 0x80 : 0));
        }

        /// <summary>Pulse coefficients follow Step and Direction from the next cycle on.</summary>
        public void UpdateAxesCoeficient() {
            myCoefChanged = true;
        }

        public static int GetPinIndex(IOPin Pin) {
            for (int i = 0; i < 32; i++)
                if (((uint)Pin >> i & 1) != 0) return i;
            return 0;
        }

        public void Jog(int Index, double Displace, float Velocity) {
            Axes[Index].SetJog(Displace, Velocity);
        }

        public void Stop(int Index) {
            Axes[Index].SetStop();
        }

        /// <summary>Runs the main path from its block in Direction; StopPath brings it to a stop.</summary>
        public void Run(PathDirections Direction) { MainPath.SetRun(Direction); }
        public void StopPath() { MainPath.SetStop(); }
        /// <summary>The main path moves the axes of Index, in that order.</summary>
        public void SetPathAxes(params int[] Index) {
            ActivePath = MainPath = new ToolPath(this, Index.Length);
            for (int i = 0; i < Index.Length; i++) MainPath.Axes[i] = Axes[Index[i]];
            MainPath.SetAxesMask();
        }
        /// <summary>Feed override: 1 runs the path at its programmed feed.</summary>
        public float VelocityFactor { get { return myVelocityFactor; } set { myVelocityFactor = value; } }

        /// <summary>Slave follows Master's location, Sign = -1 mirrored.</summary>
        public void Couple(int Master, int Slave, int Sign) {
            Axes[Master].CoupledIndex = Slave;
            Axes[Slave].CoupledIndex = Master;
            mySign[Slave] = Sign;
            Axes[Slave].Coupled = true;
            myCoefChanged = true;
        }

        /// <summary>Output port Port is registers 12 + 4·Port .. 15 + 4·Port, low byte first.</summary>
        public void SetOutPort(int Port, IOPin Value) {
            myOutPort[Port] = Value;
            for (int i = 0; i < 4; i++) AddOBuffer00((byte)(12 + 4 * Port + i), (byte)((uint)Value >> 8 * i));
        }
        #endregion

        #region Board memory, registration and clock
        /// <summary>
        /// Sends Command (register 127) with 12 data bytes (40..51) and Argument (53), numbered in
        /// 52, and waits for the board to answer it in input bytes 40..51 with the number in 52.
        /// Null when offline or unanswered.
        /// </summary>
        private byte[] Request(byte Command, byte Argument, byte[] Data) {
            lock (myRequestLock) {
                if ((myStatus.Control & ControlStatus.Enabled) == 0) return null;
                byte Sequence = mySequence = (byte)(mySequence % 255 + 1);
                lock (myOBuffer) {
                    if (Data != null)
                        for (int i = 0; i < 12; i++) AddOBuffer00((byte)(40 + i), Data[i]);
                    AddOBuffer00(53, Argument);
                    AddOBuffer00(52, Sequence);
                    AddOBuffer00(127, Command);
                }
                for (int t = 0; t < 50; t++) {
                    Thread.Sleep(10);
                    lock (myAnswer) {
                        if (myAnswer[12] == Sequence) {
                            byte[] Result = new byte[12];
                            Array.Copy(myAnswer, Result, 12);
                            return Result;
                        }
                    }
                }
                return null;
            }
        }

        public byte[] ReadControllerMemory(MemoryType Type, int Index) {
            AddOBuffer00(54, (byte)Type);
            return Request(60, (byte)Index, null);
        }

        public bool WriteControllerMemory(MemoryType Type, int Index, byte[] Data) {
            AddOBuffer00(54, (byte)Type);
            return Request(70, (byte)Index, Data) != null;
        }

        /// <summary>The code's digits two to a byte, then Tag low byte first.</summary>
        private static byte[] CodeData(string Code, int Tag) {
            byte[] D = new byte[12];
            int n = 0;
            foreach (char c in Code)
                if (char.IsDigit(c) && n < 16) D[n >> 1] |= (byte)((c - '0') << ((n++ & 1) == 0 ? 4 : 0));
            for (int i = 0; i < 4; i++) D[8 + i] = (byte)(Tag >> 8 * i);
            return D;
        }

        /// <summary>Whether the board takes Code for Tag (a time lock's date or the clear tag).</summary>
        public bool Register(string Code, int Tag) {
            byte[] A = Request(80, 1, CodeData(Code, Tag));
            return A != null && A[0] != 0;
        }

        /// <summary>Registers Code on the board and returns the active axes.</summary>
        public int Register(string Code) {
            byte[] A = Request(80, 0, CodeData(Code, 0));
            if (A != null && A[0] != 0) RegisterKey = Code.Trim();
            return Register();
        }

        /// <summary>Active axes; none while a reached time lock holds the board.</summary>
        public int Register() {
            byte[] A = Identity(0);
            if (A == null || myTimeLock.TimeLockActivated()) return 0;
            return A[10];
        }

        public string RegisterKey { get; private set; }

        /// <summary>Serial 0..3, product date 4..7 (day, month, year), tag 8..9, axes 10, flags 11.</summary>
        private byte[] Identity(byte Argument) {
            return Request(10, Argument, null);
        }

        public uint Serial { get { byte[] A = Identity(0); return A == null ? 0 : LE32(A, 0); } }
        public int TagNumber { get { byte[] A = Identity(0); return A == null ? 0 : A[8] | A[9] << 8; } }
        public void IncreaseTag() { Identity(1); }
        public bool MemoryAccess { get { byte[] A = Identity(0); return A != null && (A[11] & 1) != 0; } }

        public DateTime ProductDate {
            get {
                byte[] A = Identity(0);
                return A == null || A[5] == 0 ? DateTime.MinValue : new DateTime(A[6] | A[7] << 8, A[5], A[4]);
            }
        }

        /// <summary>Clock bytes: second, minute, hour, day, month, year (2), flags.</summary>
        public DateTime InternalClock {
            get {
                byte[] A = Request(6, 0, null);
                return A == null || A[4] == 0 ? DateTime.MinValue : new DateTime(A[5] | A[6] << 8, A[4], A[3], A[2], A[1], A[0]);
            }
            set {
                Request(7, 0, new byte[] { (byte)value.Second, (byte)value.Minute, (byte)value.Hour, (byte)value.Day,
                    (byte)value.Month, (byte)value.Year, (byte)(value.Year >> 8), 0, 0, 0, 0, 0 });
            }
        }

        public bool InternalClockOscillatorError { get { byte[] A = Request(6, 0, null); return A != null && (A[7] & 1) != 0; } }
        public bool InternalClockBattryError { get { byte[] A = Request(6, 0, null); return A != null && (A[7] & 2) != 0; } }

        /// <summary>Work counter, in the flash slot after the 24 time locks.</summary>
        public int WorkValue {
            get {
                byte[] A = ReadControllerMemory(MemoryType.ControllerFlash, 24);
                return A == null ? 0 : (int)LE32(A, 0);
            }
            set {
                WriteControllerMemory(MemoryType.ControllerFlash, 24, new byte[] { (byte)value, (byte)(value >> 8), (byte)(value >> 16), (byte)(value >> 24), 0, 0, 0, 0, 0, 0, 0, 0 });
            }
        }
        #endregion
    }
}
