/*
 * Plans and plays back a multi-axis tool path. Begin starts a block list, and AddLine, AddRLine,
 * AddArc, AddEmpty and AddInterrupt append blocks, each holding an end point and the cumulative
 * path length. End then sets junction and block speeds, estimates the run time and appends a
 * closing block. During a run, SetRunProfile fills a 16384-slot ring with path distances under an
 * accelerate, cruise and decelerate profile, and CPF or CPB turn each slot into axis positions.
 * Location, BlockNumber and Status read that ring at the driver's BufferIndex, while SetRun,
 * SetStop and ApplyChange coordinate direction and stop requests with the driver status.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace JalreRio
{
    /// <summary>
    /// BlockArray[0] is an origin block made by Begin, and blocks 1 to BlockCount are the user
    /// path. End adds one more block at BlockCount + 1, so reads of BlockArray[Blk] with Blk up to
    /// BlockCount + 1 stay in range.
    /// </summary>
    public class ToolPath
    {
        /// <summary>
        /// Tolerance for treating a line corner as part of a smooth curve in SetJVelocity. It is
        /// scaled by the driver's junction factor.
        /// </summary>
        private const double CurveError = 5.0E-3;
        /// <summary>
        /// Degrees per radian, 180/π.
        /// </summary>
        private const double PD = 57.295779513082323;
        /// <summary>
        /// Index of the last user block. BlockArray.Count is BlockCount + 1 while building, and
        /// BlockCount + 2 after End appends the closing block.
        /// </summary>
        public int BlockCount;
        /// <summary>
        /// Running ring counter for the next slot that SetRunProfile writes. It is masked with
        /// 16383 to give the slot index.
        /// </summary>
        internal uint myHeader;
        /// <summary>
        /// Ring counter up to which planned motion is still live. SetLocation ignores output
        /// indexes at or below it, and uint.MaxValue means no stop is planned.
        /// </summary>
        private uint myStopHeader = uint.MaxValue;
        /// <summary>
        /// Speed cap of the current block, set by GetBlock from the arc radius or the per-axis
        /// limits.
        /// </summary>
        private float LimitVelocity;
        /// <summary>
        /// Target speed that SetRunProfile ramps V0 toward. It is forced to 0 by a manual stop or a
        /// limit switch.
        /// </summary>
        private float VM;
        /// <summary>
        /// Programmed velocity of the block GetBlock last examined.
        /// </summary>
        private float VM0;
        /// <summary>
        /// Smallest axis step, refreshed on each read of MinVelocity. GetRunAbility compares path
        /// distance against this cached value.
        /// </summary>
        private float myMinVelocity;
        /// <summary>
        /// One shared array, returned and overwritten by each read of Location.
        /// </summary>
        private double[] myLocation;
        /// <summary>
        /// Path distance of the slot being generated. It grows going forward and shrinks going
        /// backward.
        /// </summary>
        private double L0;
        /// <summary>
        /// Current path speed during generation. It changes by at most Acc·0.0005 per slot.
        /// </summary>
        private float V0;
        /// <summary>
        /// Path distance where the current block ends in the run direction. This is the block's own
        /// Length going forward, or the previous block's Length going backward.
        /// </summary>
        private double L1;
        /// <summary>
        /// Speed allowed on reaching L1, taken from the junction speed and capped by VM.
        /// </summary>
        private float V1;
        private float Acc;
        /// <summary>
        /// Always twice Acc, used in the braking-distance formula v² = V1² + 2·Acc·d.
        /// </summary>
        private float Acc2;
        /// <summary>
        /// Set by SetStop when no run transition is pending. It makes generation decelerate to zero
        /// and then stop.
        /// </summary>
        internal bool ManualStop;
        /// <summary>
        /// Block currently being generated, 1-based, as used by GetBlock and FillRest.
        /// </summary>
        internal int Blk = 1;
        /// <summary>
        /// Direction actually applied: positive forward, negative backward, 0 stopped. It is copied
        /// from the requested myRunDirect in ApplyChange and set to 0 when generation ends.
        /// </summary>
        internal int RunDirect;
        internal Driver.PathDirections myRunDirect = Driver.PathDirections.Forward;
        internal bool StatusChanged;
        /// <summary>
        /// Interrupt group of the block reached and the group the run is allowed in. Both use the
        /// +1 encoding of Blocks.Interrupt, so group 0 is stored as 1.
        /// </summary>
        internal short CInterrupt = 1;
        internal short LInterrupt = 1;
        private Driver myDriver;
        internal double Time;
        /// <summary>
        /// Numerator for corner speeds in SetJVelocity. End sets it to junction factor · Acc ·
        /// 0.0005.
        /// </summary>
        internal uint LastChange;
        /// <summary>
        /// Block at which GetBlock decided to stop. The caller moves Blk to it.
        /// </summary>
        private double TinyV;
        /// <summary>
        /// Ring of path positions shared between generation and output. Its 16384 entries are
        /// indexed by counter &amp; 16383.
        /// </summary>
        private int LastBlk;
        internal ToolPath.Locates[] myLocates = new ToolPath.Locates[16384];
        /// <summary>
        /// Line corners collected as one smooth curve. AverageCurve smooths and then empties it.
        /// </summary>
        internal int OldBlockNumber = 1;
        /// <summary>
        /// Arc plane axis indexes used by AddArc, defaulting to axes 0 and 1.
        /// </summary>
        private List<ToolPath.Blocks> Curve = new List<ToolPath.Blocks>();
        private int myAA1;
        private int myAA2 = 1;
        /// <summary>
        /// Block whose geometry is cached in the CP fields. The value -1 forces a reload on the
        /// next slot.
        /// </summary>
        public List<ToolPath.Blocks> BlockArray = new List<ToolPath.Blocks>();
        /// <summary>
        /// Cached block geometry for converting path distance to positions. CPStart is the distance
        /// at which positions equal CPLocation, CPR is the arc radius (0 for lines), CPK is radians
        /// per unit of path, CPSA is the starting angle, and CPAAP1 and CPAAP2 are the plane axes.
        /// </summary>
        private int CPBlk;
        private double CPStart;
        private double CPR;
        private double CPK;
        private int CPAAP1;
        private int CPAAP2;
        /// <summary>
        /// Cumulative estimated time in 1000 buckets, indexed by ETK times a block index and filled
        /// by End.
        /// </summary>
        private double CPSA;
        /// <summary>
        /// Scale that maps block indexes 0 to BlockCount + 1 onto buckets 0 to 999.
        /// </summary>
        private int[] myPassedTime = new int[1000];
        private float ETK = 1f;
        
        /// <summary>
        /// Min, Max and the dimension arrays are sized from the driver's axis count, while the
        /// location arrays use AxisCount. Reset fills the ring with block 1 at distance 0, since
        /// BlockArray is still empty.
        /// </summary>
        public ToolPath(Driver Driver, int AxisCount)
        {
            this.myDriver = Driver;
            this.AxisCount = AxisCount;
            this.ToolPathLocation = new double[AxisCount];
            this.Axes = new Axis[AxisCount];
            this.Reference = new double[AxisCount];
            this.myLocation = new double[AxisCount];
            this.Min = new double[this.myDriver.AxisCount];
            this.Max = new double[this.myDriver.AxisCount];
            this.WorkMin = new double[this.myDriver.AxisCount];
            this.WorkMax = new double[this.myDriver.AxisCount];
            this.Dimention = new double[this.myDriver.AxisCount];
            this.WorkDimention = new double[this.myDriver.AxisCount];
            // Goes through the setter so Acc2 is set as well.
            this.Acceleration = 500f;
            this.Reset();
        }

        public float MinVelocity
        {
            // Returns the smallest axis step, capped at 10, and caches it. For example, steps 0.01
            // and 0.005 give 0.005. Begin uses it as the floor for Feed and Traverse.
            get
            {
                this.myMinVelocity = 10f;
                foreach (Axis axis in this.Axes)
                {
                    if ((double) this.myMinVelocity > axis.Step)
                        this.myMinVelocity = (float) axis.Step;
                }
                return this.myMinVelocity;
            }
        }

        public float MaxVelocity
        {
            // Path speed when every axis moves one step per pulse at once: pulse rate times the
            // length of the step vector, divided by the divider. For example, steps 0.01 and 0.01
            // at rate 1000 and divider 1 give about 14.14.
            get
            {
                double num = 0.0;
                foreach (Axis axis in this.Axes)
                    num += axis.Step * axis.Step;
                return (float) (this.myDriver.myPulseRate * Math.Sqrt(num) / (double) this.myDriver.myDivider);
            }
        }
        /// <summary>
        /// Union of this path's axis masks, rebuilt by SetAxesMask.
        /// </summary>
        public Driver.AxisFlag AxesMask { get; private set; }
        public int AxisCount { get; private set; }
        /// <summary>
        /// Sets the allowed group back to group 0, so GetBlock halts at the first block of any
        /// other group.
        /// </summary>
        public void ReInterrupt()
        {
            this.LInterrupt = (short) 1;
        }
        public short Interrupt
        {
            get
            {
                if (this.BlockArray == null)
                    return 0;
                // Strips the traverse sign and the +1 offset from the current block's group. The
                // setter below adds the offset back, so group 0 is stored as 1, like block 0.
                return (short) ((int) Math.Abs(this.BlockArray[this.Blk].Interrupt) - 1);
            }
            set
            {
                this.LInterrupt = this.CInterrupt = (short) ((int) value + 1);
            }
        }
        public bool IsRealInterrupt {
            get {
                // True when block Blk starts a different interrupt group from the block before it.
                // This needs Blk ≥ 1.
                return (int)Math.Abs(BlockArray[Blk].Interrupt) != (int)Math.Abs(BlockArray[Blk - 1].Interrupt);
            }
        }
        public uint InterruptMask { get; set; }
        
        public string Text { get; set; }
        public float Acceleration
        {
            get
            {
                return this.Acc;
            }
            set
            {
                this.Acc = value;
                this.Acc2 = value * 2f;
            }
        }
        /// <summary>
        /// Programmed speeds copied into blocks added afterwards. Begin raises them to at least
        /// MinVelocity.
        /// </summary>
        public float Feed { get; set; }
        public float Traverse { get; set; }
        public Axis[] Axes { get; set; }
        /// <summary>
        /// End point of the last added block, without Reference. Each Add method measures its move
        /// from it.
        /// </summary>
        public double[] ToolPathLocation { get; private set; }
        public double[] Location
        {
            get
            {
                // Rebuilds axis positions for the slot being output, using the same geometry as
                // SetRunProfile. Going backward, CPB measures the distance from the block end
                // instead of its start.
                if (this.BlockCount > 0)
                {
                    ToolPath.Locates myLocate = this.myLocates[this.myDriver.BufferIndex & 16383U];
                    double distance;
                    if (this.myRunDirect == Driver.PathDirections.Forward)
                    {
                        this.CPF(myLocate.Block);
                        distance = myLocate.Locate - this.CPStart;
                    }
                    else
                    {
                        this.CPB(myLocate.Block);
                        distance = this.CPStart - myLocate.Locate;
                    }
                    // On an arc, the two plane axes follow the cosine and sine of the swept angle
                    // around the center. Any other axis moves linearly by K, as in a helix.
                    if (this.CPR > 0.0)
                    {
                        double angle = distance * this.CPK + this.CPSA;
                        for (int index = 0; index < this.AxisCount; ++index)
                        {
                            if (index == this.CPAAP1)
                                this.myLocation[index] = this.Axes[index].CPLocation + this.CPR * Math.Cos(angle);
                            else if (index == this.CPAAP2)
                                this.myLocation[index] = this.Axes[index].CPLocation + this.CPR * Math.Sin(angle);
                            else
                                this.myLocation[index] = this.Axes[index].CPLocation + distance * this.Axes[index].K;
                        }
                    }
                    else
                    {
                        for (int index = 0; index < this.AxisCount; ++index)
                        {
                            Axis axis = this.Axes[index];
                            this.myLocation[index] = axis.CPLocation + distance * axis.K;
                        }
                    }
                    // CPF and CPB overwrote the block geometry the profile writer caches, so it reloads it.
                    this.CPBlk = -1;
                }
                else
                {
                    // With no blocks, the position is just the reference offset.
                    for (int index = 0; index < this.AxisCount; ++index)
                        this.myLocation[index] = this.Reference[index];
                }
                return this.myLocation;
            }
        }
        /// <summary>
        /// Offset added to every block coordinate when CPF and CPB build positions.
        /// </summary>
        public double[] Reference { get; set; }
        public double[] Max { get; private set; }
        public double[] Min { get; private set; }
        public double[] WorkMax { get; private set; }
        public double[] WorkMin { get; private set; }
        public double[] Dimention { get; private set; }
        public double[] WorkDimention { get; private set; }
        public Driver.PathDirections Direction
        {
            get
            {
                // Reports the applied direction, not the requested one held in myRunDirect.
                return (Driver.PathDirections) this.RunDirect;
            }
        }
        public int BlockNumber {
            get {
                // Reads the block at the slot being output, and refreshes PassedTime from that
                // block's time bucket as a side effect.
                ToolPath.Locates myLocate = myLocates[myDriver.BufferIndex & 16383U];
                PassedTime = myPassedTime[(int) (ETK * myLocate.Block)];
                return myLocate.Block;
            }
            set {
                // Clamps to 1 through BlockCount + 1; for example, with BlockCount 5, a request of
                // 9 becomes 6. The whole ring is then filled with the start of that block, whose
                // distance is the previous block's Length, so playback jumps there. LInterrupt
                // takes the old group.
                if (value < 1)
                    value = 1;
                if (value > BlockCount)
                    value = BlockCount + 1;
                Blk = value;
                LInterrupt = CInterrupt;
                CInterrupt = Math.Abs(BlockArray[value].Interrupt);
                PassedTime = myPassedTime[(int) (ETK * value)];
                ToolPath.Locates myLocate = new ToolPath.Locates(BlockArray[Blk - 1].Length, value);
                for (int index = 0; index < 16384; ++index)
                    this.myLocates[index] = myLocate;
            }
        }
        /// <summary>
        /// Records the requested direction and marks this path's axes as running in the driver
        /// status. RunDirect changes only when ApplyChange runs.
        /// </summary>
        internal void SetRun(Driver.PathDirections Direction) {
            ManualStop = false;
            myRunDirect = Direction;
            StatusChanged = true;
            myDriver.myStatusChanged = true;
            myDriver.myStatus.Run |= AxesMask;
        }
        /// <summary>
        /// Restores CInterrupt to the allowed group. If a run was requested and the axes still show
        /// as running, it clears the run bits and pending flags. Otherwise it requests a manual
        /// stop, which makes SetRunProfile ramp the speed to zero.
        /// </summary>
        internal void SetStop() {
            CInterrupt = LInterrupt;
            if (StatusChanged && (myDriver.myStatus.Run & AxesMask) > Driver.AxisFlag.None) {
                myDriver.myStatus.Run &= ~AxesMask;
                ManualStop = false;
                StatusChanged = false;
                myDriver.myStatusChanged = false;
            } else {
                ManualStop = true;
                StatusChanged = true;
                myDriver.myStatusChanged = true;
            }
        }
        /// <summary>
        /// Applies the requested direction and drops the cached block geometry. Unless a manual
        /// stop is pending, it clears the stop marker, so SetLocation does nothing until generation
        /// plans a new stop.
        /// </summary>
        internal void ApplyChange() {
            RunDirect = (int) myRunDirect;
            CPBlk = -1;
            if (ManualStop)
                return;
            myStopHeader = uint.MaxValue;
        }
        /// <summary>
        /// Holds the path still by writing the same distance, in block Blk, into every slot from
        /// myHeader up to Count.
        /// </summary>
        private void FillRest(double L, uint Count) {
            ToolPath.Locates myLocate = new ToolPath.Locates(L, Blk);
            while (myHeader < Count)
                myLocates[myHeader++ & 16383U] = myLocate;
        }
        /// <summary>
        /// Moves Blk to the block containing distance L in the run direction, then loads that
        /// block's end distance, end speed and speed caps. It returns true when motion must stop
        /// instead: the path end is passed, the next block belongs to a group other than
        /// LInterrupt, or RunDirect is 0. In those cases LastBlk holds the block to stop in.
        /// </summary>
        private bool GetBlock(double L) {
            ToolPath.Blocks block;
            ToolPath.Blocks previous;
            if (RunDirect > 0) {
                if (Blk > BlockCount) {
                    LastBlk = BlockCount + 1;
                    return true;
                }
                while (true) {
                    // Block Blk spans from the previous block's Length to its own Length, so going
                    // forward, L lies inside the block once it is below Length.
                    block = BlockArray[Blk];
                    CInterrupt = Math.Abs(block.Interrupt);
                    if (CInterrupt != LInterrupt) {
                        LastBlk = Blk;
                        return true;
                    }
                    VM0 = block.Velocity;
                    if (L < block.Length)
                        break;
                    if (++Blk > BlockCount) {
                        Blk = LastBlk = BlockCount + 1;
                        return true;
                    }
                }
                previous = BlockArray[Blk - 1];
                L1 = block.Length;
                V1 = block.JVelocity;
            } else if (RunDirect < 0) {
                if (Blk < 1) {
                    LastBlk = 1;
                    return true;
                }
                while (true) {
                    // Going backward, the block entered is described by the previous block's group
                    // and Length, because that Length is where block Blk begins.
                    block = BlockArray[Blk];
                    previous = BlockArray[Blk - 1];
                    CInterrupt = Math.Abs(previous.Interrupt);
                    if (CInterrupt != LInterrupt) {
                        LastBlk = Blk;
                        return true;
                    }
                    VM0 = block.Velocity;
                    if (L > previous.Length)
                        break;
                    if (--Blk < 1) {
                        Blk = LastBlk = 1;
                        return true;
                    }
                }
                L1 = previous.Length;
                V1 = previous.JVelocity;
            } else {
                return true;
            }
            // Effectively no cap until a moving block sets one. Zero-length blocks keep this
            // value.
            LimitVelocity = 1E+13f;
            double length = block.Length - previous.Length;
            if (length != 0) {
                if (block.Location.Length > AxisCount) {
                    // Centripetal limit v = √(Acc·r); for example, Acc 500 and radius 2 give about
                    // 31.6. It is further capped by the two plane axes' speed limits.
                    LimitVelocity = Convert.ToSingle(Math.Sqrt(Acc * block.Location[AxisCount + 2]));
                    LimitVelocity = Convert.ToSingle(Math.Min(LimitVelocity, Math.Min(Axes[myAA1].LimitVelocity, Axes[myAA2].LimitVelocity)));
                } else {
                    // An axis moves at path speed times |diff|/length, so the path cap is the axis
                    // limit · length / |diff|. For example, length 10, diff 5 and limit 100 give
                    // 200. An axis with diff 0 yields infinity and does not lower the cap.
                    for (int index = 0; index < AxisCount; ++index) {
                        double diff = block.Location[index] - previous.Location[index];
                        LimitVelocity = Math.Min(LimitVelocity, Convert.ToSingle(Math.Abs(Axes[index].LimitVelocity * length / diff)));
                    }
                }
            }
            // Trace mode runs at the traverse speed and lets the end speed rise to ten times the
            // junction speed, capped by VM.
            if (myDriver.myTrace) {
                VM = Math.Min(LimitVelocity, Traverse);
                V1 = Math.Min(V1 * 10, VM);
            } else {
                VM = Math.Min(LimitVelocity, VM0 * myDriver.myVelocityFactor);
                V1 = Math.Min(V1, VM);
            }
            if (ManualStop)
                VM = 0f;
            return false;
        }
        /// <summary>
        /// True when any of this path's axes reports a positive or negative limit switch.
        /// </summary>
        internal bool Limit() {
            return ((myDriver.myStatus.LimitP | myDriver.myStatus.LimitN) & AxesMask) > Driver.AxisFlag.None;
        }
        /// <summary>
        /// Fills ring counters Header up to Count - 1 with path distances, then converts those
        /// slots into per-axis positions. When Changed is set, it resumes from the last written
        /// slot: L0 and Blk come from slot Header - 1, and V0 is the distance to slot Header - 2
        /// times 2000, the inverse of the 0.0005 step used below.
        /// </summary>
        internal void SetRunProfile(uint Header, uint Count, bool Changed) {
            if ((int) myRunDirect > 0) {
                if (Changed) {
                    myHeader = Header;
                    ToolPath.Locates myLocate = myLocates[(myHeader - 1U) & 16383U];
                    L0 = myLocate.Locate;
                    Blk = myLocate.Block;
                    V0 = Convert.ToSingle((L0 - myLocates[(myHeader - 2U) & 16383U].Locate) * 2000.0);
                    // If the resume point is already at the end or at a group boundary, generation
                    // stops at once and the remaining slots are padded.
                    if (GetBlock(L0)) {
                        RunDirect = 0;
                        myStopHeader = myHeader;
                        Blk = LastBlk;
                        FillRest(L0, Count);
                    }
                }
                
                // When stopped, the slots are padded in place. A manual stop or a limit switch
                // sets the target to zero, so the speed ramps down.
                if (RunDirect == 0) {
                    FillRest(L0, Count);
                } else if (ManualStop || Limit())
                    VM = 0f;
                else
                    VM = Math.Min(LimitVelocity, myDriver.myTrace ? Traverse : VM0 * myDriver.myVelocityFactor);
                // Largest speed change per slot; for example, Acc 500 gives 0.25.
                float step = (float)(Acc * 5.0E-4);
                while (myHeader < Count) {
                    if (V0 < VM)
                        V0 = Math.Min(V0 + step, VM);
                    else if (V0 > VM)
                        V0 = Math.Max(V0 - step, VM);
                    // Braking cap v ≤ √(2·Acc·(L1 − L0) + V1²), so the block end is reached no
                    // faster than V1. For example, Acc 500 with 0.01 left and V1 0 gives about
                    // 3.16.
                    V0 = Math.Min(V0, (float)Math.Sqrt(((double)Acc2 * (L1 - L0) + V1 * V1)));
                    L0 += V0 * 0.0005;
                    // Crossing L1 lets GetBlock move into the next block and load its end
                    // distance. If it reports a stop instead, the position is clamped to L1 and
                    // the rest of the slots are padded.
                    if (L0 > L1 && GetBlock(L0)) {
                        myLocates[myHeader++ & 16383U] = new ToolPath.Locates(L1, Blk);
                        L0 = L1;
                        V0 = 0.0f;
                        RunDirect = 0;
                        myStopHeader = myHeader;
                        FillRest(L1, Count);
                        break;
                    }
                    myLocates[myHeader++ & 16383U] = new ToolPath.Locates(L0, Blk);
                    // A manual stop finishes once the speed has reached zero.
                    if (ManualStop && V0 == 0.0) {
                        RunDirect = 0;
                        myStopHeader = myHeader;
                        FillRest(L0, Count);
                        break;
                    }
                   // myStopHeader advances only while moving, or while the velocity factor is
                   // zero, so it marks the last slot that still carries motion.
                   if (V0 > 0.0 || myDriver.myVelocityFactor == 0.0)
                        myStopHeader = myHeader;
                }
                // Converts every slot written this call into axis positions. CPF reloads block
                // geometry only when the block number changes between slots.
                for (uint index = Header; index < Count; ++index) {
                    uint slot = index & 16383U;
                    ToolPath.Locates myLocate = myLocates[slot];
                    if (CPBlk != myLocate.Block) {
                        CPBlk = myLocate.Block;
                        CPF(myLocate.Block);
                    }
                    // Distance into the block, measured from its start.
                    double distance = myLocate.Locate - CPStart;
                    if (CPR > 0.0) {
                        double angle = distance * CPK + CPSA;
                        for (int AxisId = 0; AxisId < AxisCount; ++AxisId) {
                            Axis axis = Axes[AxisId];
                            if (AxisId == CPAAP1)
                                axis.myLocates[slot] = axis.CPLocation + CPR * Math.Cos(angle);
                            else if (AxisId == CPAAP2)
                                axis.myLocates[slot] = axis.CPLocation + CPR * Math.Sin(angle);
                            else
                                axis.myLocates[slot] = axis.CPLocation + distance * axis.K;
                        }
                    } else {
                        for (int AxisId = 0; AxisId < AxisCount; ++AxisId) {
                            Axis axis = Axes[AxisId];
                            axis.myLocates[slot] = axis.CPLocation + distance * axis.K;
                        }
                    }
                }
            } else {
                // Mirror of the forward branch: the speed is the drop in distance between the last
                // two slots, and distance shrinks toward L1.
                if (Changed) {
                    myHeader = Header;
                    ToolPath.Locates myLocate = myLocates[(myHeader - 1U) & 16383U];
                    L0 = myLocate.Locate;
                    Blk = myLocate.Block;
                    V0 = Convert.ToSingle((myLocates[(myHeader - 2U) & 16383U].Locate - L0) * 2000.0);
                    if (GetBlock(L0)) {
                        RunDirect = 0;
                        myStopHeader = myHeader;
                        Blk = LastBlk;
                        FillRest(L0, Count);
                    }
                }
                if (RunDirect == 0) {
                    FillRest(L0, Count);
                } else if (ManualStop || Limit())
                    VM = 0f;
                else
                    VM = Math.Min(LimitVelocity, myDriver.myTrace ? Traverse : VM0 * myDriver.myVelocityFactor);
                float step = (float)(Acc * 5.0E-4);
                while (myHeader < Count) {
                    if (V0 < VM)
                        V0 = Math.Min(V0 + step, VM);
                    else if (V0 > VM)
                        V0 = Math.Max(V0 - step, VM);
                    // Braking cap toward the lower end distance L1, with the same formula as going
                    // forward.
                    V0 = Math.Min(V0, (float)Math.Sqrt((double)Acc2 * (L0 - L1) + V1 * V1));
                    L0 -= V0 * 0.0005;
                    if (L0 < L1 && GetBlock(L0)) {
                        myLocates[myHeader++ & 16383U] = new ToolPath.Locates(L1, Blk);
                        L0 = L1;
                        V0 = 0.0f;
                        RunDirect = 0;
                        myStopHeader = myHeader;
                        FillRest(L1, Count);
                        break;
                    }
                    myLocates[myHeader++ & 16383U] = new ToolPath.Locates(L0, Blk);
                    if (ManualStop && V0 == 0.0) {
                        RunDirect = 0;
                        myStopHeader = myHeader;
                        FillRest(L0, Count);
                        break;
                    }
                    if (V0 > 0.0 || myDriver.myVelocityFactor == 0.0)
                        myStopHeader = myHeader;
                }
                // CPB measures the distance back from the block's end, so the same position
                // formulas apply.
                for (uint index = Header; index < Count; ++index) {
                    uint slot = index & 16383U;
                    ToolPath.Locates myLocate = myLocates[slot];
                    if (CPBlk != myLocate.Block) {
                        CPBlk = myLocate.Block;
                        CPB(myLocate.Block);
                    }
                    double distance = CPStart - myLocate.Locate;
                    if (CPR > 0.0) {
                        double angle = distance * CPK + CPSA;
                        for (int AxisId = 0; AxisId < AxisCount; ++AxisId) {
                            Axis axis = Axes[AxisId];
                            if (AxisId == CPAAP1)
                                axis.myLocates[slot] = axis.CPLocation + CPR * Math.Cos(angle);
                            else if (AxisId == CPAAP2)
                                axis.myLocates[slot] = axis.CPLocation + CPR * Math.Sin(angle);
                            else
                                axis.myLocates[slot] = axis.CPLocation + distance * axis.K;
                        }
                    } else {
                        foreach (Axis axis in Axes)
                            axis.myLocates[slot] = axis.CPLocation + distance * axis.K;
                    }
                }
            }
        }
        /// <summary>
        /// Forces the block geometry to reload, so later positions pick up a changed Reference.
        /// With RealTime set, it also flags a status change for the driver.
        /// </summary>
        public void UpdateReference(bool RealTime = false) {
            CPBlk = -1;
            if (!RealTime)
                return;
            StatusChanged = true;
            myDriver.myStatusChanged = true;
        }
        /// <summary>
        /// Loads the geometry of block Blk for forward motion. A position is the previous block's
        /// end point plus Reference plus the distance from CPStart times K. Arc blocks carry six
        /// extra values after the axes, in the order AddArc writes them: packed plane axes, angle
        /// per unit length, radius, start angle, center on axis 1, and center on axis 2.
        /// </summary>
        private void CPF(int Blk) {
            ToolPath.Blocks block = BlockArray[Blk];
            ToolPath.Blocks previous = BlockArray[Blk - 1];
            CPStart = previous.Length;
            if (block.Location.Length > AxisCount) {
                CPAAP1 = (int) block.Location[AxisCount];
                // Unpacks axis1 + 256·axis2; for example, 513 gives 513 >> 8 = 2 and 513 & 255 =
                // 1.
                CPAAP2 = CPAAP1 >> 8;
                CPAAP1 &= (int)byte.MaxValue;
                CPK = block.Location[AxisCount + 1];
                CPR = block.Location[AxisCount + 2];
                CPSA = block.Location[AxisCount + 3];
                double length = block.Length - previous.Length;
                for (int index = 0; index < AxisCount; ++index) {
                    Axis axis = Axes[index];
                    if (index == CPAAP1) {
                        axis.CPLocation = block.Location[AxisCount + 4] + Reference[index];
                    } else if (index == CPAAP2) {
                        axis.CPLocation = block.Location[AxisCount + 5] + Reference[index];
                    } else {
                        double start = previous.Location[index];
                        axis.CPLocation = start + Reference[index];
                        // K is the axis change per unit of path length; for example, X going from
                        // 0 to 3 over a length of 5 gives 0.6. A zero-length block gets 0 and
                        // avoids dividing by zero.
                        axis.K = length == 0.0 ? 0.0 : (block.Location[index] - start) / length;
                    }
                }
            } else {
                CPR = 0.0;
                double length = block.Length - previous.Length;
                for (int index = 0; index < AxisCount; ++index) {
                    Axis axis = Axes[index];
                    double start = previous.Location[index];
                    axis.CPLocation = start + Reference[index];
                    axis.K = length == 0.0 ? 0.0 : (block.Location[index] - start) / length;
                }
            }
        }

        /// <summary>
        /// Loads the geometry for backward motion, with the distance measured back from the block
        /// end. The angle rate is negated, and the start angle becomes the arc's end angle, start +
        /// k·length.
        /// </summary>
        private void CPB(int Blk) {
            ToolPath.Blocks block = BlockArray[Blk];
            ToolPath.Blocks previous = BlockArray[Blk - 1];
            CPStart = block.Length;
            if (block.Location.Length > AxisCount)
            {
                CPAAP1 = (int)block.Location[AxisCount];
                CPAAP2 = CPAAP1 >> 8;
                CPAAP1 &= (int)byte.MaxValue;
                CPK = -block.Location[AxisCount + 1];
                CPR = block.Location[AxisCount + 2];
                double length = block.Length - previous.Length;
                CPSA = block.Location[AxisCount + 3] - length * CPK;
                for (int index = 0; index < AxisCount; ++index)
                {
                    Axis axis = Axes[index];
                    if (index == CPAAP1)
                        axis.CPLocation = block.Location[AxisCount + 4] + Reference[index];
                    else if (index == CPAAP2)
                    {
                        axis.CPLocation = block.Location[AxisCount + 5] + Reference[index];
                    }
                    else
                    {
                        // Linear axes start from this block's end point, and K points back toward
                        // the previous block's end.
                        double start = block.Location[index];
                        axis.CPLocation = start + Reference[index];
                        axis.K = length == 0.0 ? 0.0 : (previous.Location[index] - start) / length;
                    }
                }
            }
            else
            {
                CPR = 0.0;
                double length = block.Length - previous.Length;
                for (int index = 0; index < AxisCount; ++index)
                {
                    Axis axis = Axes[index];
                    double start = block.Location[index];
                    axis.CPLocation = start + Reference[index];
                    axis.K = length == 0.0 ? 0.0 : (previous.Location[index] - start) / length;
                }
            }
        }
        /// <summary>
        /// Backward is allowed while the output distance exceeds the cached myMinVelocity. Forward
        /// is allowed while the output block is within the user blocks.
        /// </summary>
        public bool GetRunAbility(Driver.PathDirections Direction) {
            if (Direction == Driver.PathDirections.Backward)
                return myLocates[myDriver.BufferIndex & 16383U].Locate > myMinVelocity;
            return myLocates[myDriver.BufferIndex & 16383U].Block <= BlockCount;
        }
        /// <summary>
        /// Called with an output index. Once it passes myStopHeader, motion has ended: run bits are
        /// cleared, the marker is reset, the whole ring is filled with that slot so later reads
        /// stay constant, and each axis takes its generated position.
        /// </summary>
        internal void SetLocation(uint Index) {
            if (Index <= myStopHeader)
                return;
            myDriver.myStatus.Run &= ~AxesMask;
            myStopHeader = uint.MaxValue;
            Index &= 16383U;
            ToolPath.Locates myLocate = myLocates[Index];
            for (int index = 0; index < 16384; ++index)
                myLocates[index] = myLocate;
            foreach (Axis axis in Axes)
                axis.Location = axis.myLocates[Index];
        }
        public ToolPath.Blocks CurrentBlock
        {
            get
            {
                return BlockArray[myLocates[myDriver.BufferIndex & 16383U].Block];
            }
        }
        public bool Traversing
        {
            get
            {
                // Traverse blocks are stored with a negative Interrupt by AddLine and AddRLine.
                return BlockArray[myLocates[myDriver.BufferIndex & 16383U].Block].Interrupt < 0;
            }
        }
        /// <summary>
        /// Appends a zero-length block that shares the previous block's end point, Length and
        /// group, without the traverse sign. Add methods use it for moves shorter than the minimum
        /// line length.
        /// </summary>
        public void AddEmpty(string Text) {
            ToolPath.Blocks block = new ToolPath.Blocks();
            block.Extra = Extra;
            block.Text = Text;
            ToolPath.Blocks last = BlockArray[BlockCount];
            block.Interrupt = Math.Abs(last.Interrupt);
            block.Length = last.Length;
            block.Location = last.Location;
            BlockCount = BlockArray.Count;
            BlockArray.Add(block);
        }
        /// <summary>
        /// Appends a zero-length block that opens group Interrupt, stored as |Interrupt| + 1, with
        /// end speed 0. GetBlock halts there when the run's allowed group differs.
        /// </summary>
        public void AddInterrupt(int Interrupt, string Text) {
            ToolPath.Blocks block = new ToolPath.Blocks();
            block.Extra = Extra;
            block.Text = Text;
            block.JVelocity = 0.0f;
            block.Interrupt = (short) (Math.Abs(Interrupt) + 1);
            ToolPath.Blocks last = BlockArray[BlockCount];
            block.Length = last.Length;
            block.JVelocity = 0.0f;
            // Only the axis coordinates of an arc are copied, so the new block reads as a line and
            // CPF treats it linearly.
            if (last.Location.Length > AxisCount) {
                block.Location = new double[AxisCount];
                Array.Copy(last.Location, block.Location, AxisCount);
            } else
                block.Location = BlockArray[BlockCount].Location;
            BlockCount = BlockArray.Count;
            BlockArray.Add(block);
        }
        /// <summary>
        /// The move is relative: each coordinate is the displacement plus the last end point, and
        /// the length is the displacement's Euclidean norm. For example, (3, 4) gives a length of
        /// 5.
        /// </summary>
        public void AddRLine(double[] Displace, bool Traverse, string Text) {
            ToolPath.Blocks block = new ToolPath.Blocks();
            block.Extra = Extra;
            block.Text = Text;
            block.Length = BlockArray[BlockCount].Length;
            block.Location = new double[AxisCount];
            if (Traverse) {
                block.Velocity = Convert.ToSingle(this.Traverse);
                double sum = 0.0;
                for (int index = 0; index < AxisCount; ++index) {
                    double delta = Displace[index];
                    sum += delta * delta;
                    block.Location[index] = delta + ToolPathLocation[index];
                }
                double length = Math.Sqrt(sum);
                // Short moves become empty blocks only after a non-arc block, so the empty block
                // does not inherit an arc's extended layout.
                if (length < myDriver.myMinLineLength && BlockArray[BlockCount].Location.Length == AxisCount) {
                    AddEmpty(Text);
                    return;
                }
                block.Length += length;
                ToolPathLocation = block.Location;
                // The negative sign marks a traverse, keeping the group of the previous block.
                block.Interrupt = (short) -Math.Abs(BlockArray[BlockCount].Interrupt);
            } else {
                block.Velocity = Convert.ToSingle(Feed);
                double sum = 0.0;
                for (int index = 0; index < AxisCount; ++index) {
                    var delta = Displace[index];
                    sum += delta * delta;
                    block.Location[index] = delta + ToolPathLocation[index];
                }
                var length = Math.Sqrt(sum);
                if (length < myDriver.myMinLineLength && BlockArray[BlockCount].Location.Length == AxisCount) {
                    AddEmpty(Text);
                    return;
                }
                block.Length += length;
                ToolPathLocation = block.Location;
                block.Interrupt = (short) Math.Abs(BlockArray[BlockCount].Interrupt);
            }
            BlockCount = BlockArray.Count;
            BlockArray.Add(block);
        }
        /// <summary>
        /// Absolute move. The location is cloned, so the caller may reuse its array, and the length
        /// is the distance from the last end point.
        /// </summary>
        public void AddLine(double[] Location, bool Traverse, string Text) {
            ToolPath.Blocks block = new ToolPath.Blocks();
            block.Extra = Extra;
            block.Text = Text;
            block.Length = BlockArray[BlockCount].Length;
            block.Location = (double[]) Location.Clone();
            if (Traverse) {
                block.Velocity = this.Traverse;
                double sum = 0.0;
                for (int index = 0; index < AxisCount; ++index) {
                    double delta = Location[index] - ToolPathLocation[index];
                    sum += delta * delta;
                }
                double length = Math.Sqrt(sum);
                if (length < myDriver.myMinLineLength && BlockArray[BlockCount].Location.Length == AxisCount) {
                    AddEmpty(Text);
                    return;
                }
                block.Length += length;
                ToolPathLocation = block.Location;
                block.Interrupt = (short) -Math.Abs(BlockArray[BlockCount].Interrupt);
            } else {
                block.Velocity = Feed;
                double sum = 0.0;
                for (int index = 0; index < AxisCount; ++index) {
                    double delta = Location[index] - ToolPathLocation[index];
                    sum += delta * delta;
                }
                double length = Math.Sqrt(sum);
                if (length < myDriver.myMinLineLength && BlockArray[BlockCount].Location.Length == AxisCount) {
                    AddEmpty(Text);
                    return;
                }
                block.Length += length;
                ToolPathLocation = block.Location;
                block.Interrupt = (short) Math.Abs(BlockArray[BlockCount].Interrupt);
            }
            BlockCount = BlockArray.Count;
            BlockArray.Add(block);
        }
        /// <summary>
        /// Finds the arc center from a radius. It takes the chord midpoint and shifts it
        /// perpendicular to the chord by √(ratio² − 0.25) chord lengths, with the sign chosen from
        /// the direction and the sign of R; a radius shorter than half the chord uses the midpoint.
        /// For example, from (0,0) to (2,0), counterclockwise, R = √2 gives a center at (1,1).
        /// </summary>
        public void AddArc(double[] Location, double R, bool CW, string Text) {
            double middle1 = 0.5 * (Location[myAA1] + ToolPathLocation[myAA1]);
            double middle2 = 0.5 * (Location[myAA2] + ToolPathLocation[myAA2]);
            double delta1 = Location[myAA1] - ToolPathLocation[myAA1];
            double delta2 = Location[myAA2] - ToolPathLocation[myAA2];
            double chord = Math.Sqrt(delta1 * delta1 + delta2 * delta2);
            double ratio = R / chord;
            double offset = 0.5 <= Math.Abs(ratio) ? (CW ? -Math.Sign(ratio) : Math.Sign(ratio)) * Math.Sqrt(ratio * ratio - 0.25) : 0.0;
            AddArc(Location, middle1 - delta2 * offset, middle2 + delta1 * offset, CW, Text);
        }
        public void AddArc(double[] Location, double O1, double O2, bool CW, string Text) {
            double start1 = ToolPathLocation[myAA1] - O1;
            double start2 = ToolPathLocation[myAA2] - O2;
            double radius = Math.Sqrt(start1 * start1 + start2 * start2);
            // A start point on the center gives no radius, so no block is added.
            if (radius == 0.0)
                return;
            double startAngle = Math.Atan2(start2, start1);
            ToolPath.Blocks block = new ToolPath.Blocks();
            block.Extra = Extra;
            block.Text = Text;
            block.Length = BlockArray[BlockCount].Length;
            block.Location = new double[AxisCount + 6];
            double endAngle = Math.Atan2(Location[myAA2] - O2, Location[myAA1] - O1);
            // Equal start and end angles mean a full circle, ±2π.
            if (Math.Abs(endAngle - startAngle) <= 1E-05) {
                endAngle = startAngle + 3.1415926535897931 * (CW ? -2 : 2);
            } else if (CW) {
                if (endAngle > startAngle)
                    startAngle += 6.2831853071795862;
            } else if (endAngle < startAngle)
                endAngle += 6.2831853071795862;
            // Axes outside the arc plane add linear travel, so the length is √(linear² + arc²), as
            // for a helix.
            double sum = 0.0;
            for (int index = 0; index < AxisCount; ++index) {
                block.Location[index] = Location[index];
                if (index != myAA1 && index != myAA2) {
                    double delta = Location[index] - ToolPathLocation[index];
                    sum += delta * delta;
                }
            }
            double arcLength = (endAngle - startAngle) * radius;
            double length = Math.Sqrt(sum + arcLength * arcLength);
            block.Location[AxisCount] = (double) (myAA1 + 256 * myAA2);
            // Angle swept per unit of path, negative for clockwise arcs. For example, a quarter
            // circle of radius 2 with no other motion has length π, giving 0.5.
            block.Location[AxisCount + 1] = (endAngle - startAngle) / length;
            block.Location[AxisCount + 2] = radius;
            block.Location[AxisCount + 3] = startAngle;
            block.Location[AxisCount + 4] = O1;
            block.Location[AxisCount + 5] = O2;
            block.Length += length;
            block.Velocity = Feed;
            block.Interrupt = (short) Math.Abs(BlockArray[BlockCount].Interrupt);
            ToolPathLocation = block.Location;
            BlockCount = BlockArray.Count;
            BlockArray.Add(block);
        }
        public void SetArcPlane(int Axis1, int Axis2) {
            myAA1 = Axis1;
            myAA2 = Axis2;
        }
        public int ArcAxis1 {
            get {
                return myAA1;
            }
            set {
                myAA1 = value;
            }
        }
        public int ArcAxis2 {
            get {
                return myAA2;
            }
            set {
                myAA2 = value;
            }
        }
        /// <summary>
        /// Null entries in Axes are skipped.
        /// </summary>
        internal void SetAxesMask() {
            AxesMask = Driver.AxisFlag.None;
            if (Axes == null)
                return;
            foreach (Axis axis in Axes) {
                if (axis != null)
                    AxesMask |= axis.Mask;
            }
        }
        /// <summary>
        /// Starts a new path with origin block 0: zero coordinates, group 0 stored as 1, and end
        /// speed 0.
        /// </summary>
        public void Begin() {
            ToolPathLocation = new double[AxisCount];
            BlockCount = 0;
            BlockArray.Clear();
            BlockArray.Add(new ToolPath.Blocks());
            BlockArray[0].Location = new double[AxisCount];
            BlockArray[0].Interrupt = (short) 1;
            BlockArray[0].JVelocity = 0.0f;
            Extra = (short) -1;
            SetAxesMask();
            // If no minimum line length is set, it defaults to ten times the largest driver axis
            // step; for example, step 0.001 gives 0.01.
            if (myDriver.MinLineLength == 0.0) {
                double maxStep = 0.0;
                foreach (Axis axis in myDriver.Axes)
                    maxStep = Math.Max(axis.Step, maxStep);
                myDriver.myMinLineLength = 10.0 * maxStep;
            } else
                myDriver.myMinLineLength = myDriver.MinLineLength;
            float minVelocity = MinVelocity;
            if (Feed < (double) minVelocity)
                Feed = minVelocity;
            if (Traverse < (double) minVelocity)
                Traverse = minVelocity;
            // Only the driver's main path clears the Constructed status flag.
            if (this != myDriver.MainPath)
                return;
            myDriver.myStatus.Control &= ~Driver.ControlStatus.Constructed;
        }
        /// <summary>
        /// Does nothing when no blocks have been added.
        /// </summary>
        public void Clear() {
            if (BlockCount == 0)
                return;
            Begin();
            Reset();
        }
        /// <summary>
        /// Fills the ring with block 1 at the origin block's Length and clears the generation
        /// state, so output starts at the beginning of the path.
        /// </summary>
        public void Reset() {
            double L = BlockArray.Count == 0 ? 0.0 : BlockArray[0].Length;
            ToolPath.Locates myLocate = new ToolPath.Locates(L, 1);
            for (int index = 0; index < 16384; ++index)
                myLocates[index] = myLocate;
            StatusChanged = false;
            Blk = 1;
            CPBlk = 0;
            LastBlk = 0;
            CInterrupt = LInterrupt = (short) 1;
            InterruptMask = 0U;
            L0 = 0.0;
            L1 = 0.0;
            V0 = 0.0f;
            VM = 0.0f;
        }
        /// <summary>
        /// Speed allowed at the end of B, the corner between pB→B and B→nB. Arc ends contribute
        /// their tangent through the sine and cosine of the end or start angle, signed by the sweep
        /// direction. The sum is the squared difference of the two unit directions. A sum of 0
        /// means no limit, and a sum over 1, a turn beyond 60°, means a stop.
        /// </summary>
        private float SetJVelocity(ToolPath.Blocks pB, ToolPath.Blocks B, ToolPath.Blocks nB) {
            double previousLength = B.Length - pB.Length;
            double nextLength = Math.Abs(nB.Length - B.Length);
            double sum = 0.0;
            if (B.Location.Length > AxisCount) {
                int planeAxes = (int) B.Location[AxisCount];
                int axis2 = planeAxes >> 8;
                int axis1 = planeAxes & (int) byte.MaxValue;
                if (nB.Location.Length > AxisCount) {
                    for (int index = 0; index < AxisCount; ++index) {
                        double diff = 0.0;
                        if (index == axis1) {
                            double k = B.Location[AxisCount + 1];
                            diff = Math.Sin(k * previousLength + B.Location[AxisCount + 3]) * Math.Sign(k) - Math.Sin(nB.Location[AxisCount + 3]) * Math.Sign(nB.Location[AxisCount + 1]);
                        } else if (index == axis2) {
                            double k = B.Location[AxisCount + 1];
                            diff = Math.Cos(nB.Location[AxisCount + 3]) * Math.Sign(nB.Location[AxisCount + 1]) - Math.Cos(k * previousLength + B.Location[AxisCount + 3]) * Math.Sign(k);
                        } else {
                            diff = (nB.Location[index] - B.Location[index]) / nextLength - (B.Location[index] - pB.Location[index]) / Math.Abs(previousLength);
                        }
                        sum += diff * diff;
                    }
                } else {
                    for (int index = 0; index < AxisCount; ++index) {
                        double diff = 0.0;
                        if (index == axis1) {
                            double k = B.Location[AxisCount + 1];
                            diff = (nB.Location[index] - B.Location[index]) / nextLength + Math.Sin(k * previousLength + B.Location[AxisCount + 3]) * Math.Sign(k);
                        } else if (index == axis2) {
                            double k = B.Location[AxisCount + 1];
                            diff = (nB.Location[index] - B.Location[index]) / nextLength - Math.Cos(k * previousLength + B.Location[AxisCount + 3]) * Math.Sign(k);
                        } else {
                            diff = (nB.Location[index] - B.Location[index]) / nextLength - (B.Location[index] - pB.Location[index]) / Math.Abs(previousLength);
                        }
                        sum += diff * diff;
                    }
                }
                if (sum == 0.0) {
                    sum = 1E+13;
                } else if (sum > 1.0) {
                    sum = 0.0;
                } else {
                    // Corner speed 2·TinyV/sum; for example, TinyV 0.25 and sum 0.01 give 50.
                    sum = 2.0 * TinyV / sum;
                }
            } else if (nB.Location.Length > AxisCount) {
                int planeAxes = (int) nB.Location[AxisCount];
                int axis2 = planeAxes >> 8;
                int axis1 = planeAxes & (int) byte.MaxValue;
                for (int index = 0; index < AxisCount; ++index) {
                    double diff = 0.0;
                    if (index == axis1) {
                        diff = -Math.Sin(nB.Location[AxisCount + 3]) * Math.Sign(nB.Location[AxisCount + 1]) - (B.Location[index] - pB.Location[index]) / Math.Abs(previousLength);
                    } else if (index == axis2) {
                        diff = Math.Cos(nB.Location[AxisCount + 3]) * Math.Sign(nB.Location[AxisCount + 1]) - (B.Location[index] - pB.Location[index]) / Math.Abs(previousLength);
                    } else {
                        diff = (nB.Location[index] - B.Location[index]) / nextLength - (B.Location[index] - pB.Location[index]) / Math.Abs(previousLength);
                    }
                    sum += diff * diff;
                }
                if (sum == 0.0) {
                    sum = 1E+13;
                } else if (sum > 1.0) {
                    sum = 0.0;
                } else {
                    sum = 2.0 * TinyV / sum;
                }
            } else {
                // Both segments are lines: the turn angle comes from the dot product of their
                // directions. A straight continuation ends any collected curve and sets no limit.
                previousLength = Math.Abs(previousLength);
                double dot = 0.0;
                for (int index = 0; index < AxisCount; ++index)
                    dot += (nB.Location[index] - B.Location[index]) * (B.Location[index] - pB.Location[index]);
                double angle = Math.Acos(dot / (nextLength * previousLength));
                if (angle == 0.0) {
                    AverageCurve();
                    return 1E+13f;
                }
                // Radius of the circle through pB, B and nB, using the chord from the law of
                // cosines divided by 2·sin(angle).
                double radius = Math.Sqrt(previousLength * previousLength + nextLength * nextLength + 2.0 * previousLength * nextLength * Math.Cos(angle)) / (2.0 * Math.Sin(angle));
                // If the two segments are within tolerance of that circle's arc length, B joins
                // the current curve and gets the centripetal speed √(Acc·radius).
                if (Math.Abs(2.0 * angle * radius - (nextLength + previousLength)) < myDriver.myJunctionFactor * CurveError) {
                    Curve.Add(B);
                    return Convert.ToSingle(Math.Sqrt(Acc * radius));
                }
                // A sharp corner ends the curve, and the corner-deviation formula decides the
                // speed.
                AverageCurve();
                for (int index = 0; index < AxisCount; ++index) {
                    double diff = (nB.Location[index] - B.Location[index]) / nextLength - (B.Location[index] - pB.Location[index]) / previousLength;
                    sum += diff * diff;
                }
                if (sum == 0.0) {
                    return 1E+13f;
                } else if (sum > 1.0) {
                    return 0.0f;
                } else {
                    return Convert.ToSingle(2.0 * TinyV / sum);
                }
            }
            return Convert.ToSingle(sum);
        }
        public short Extra { get; set; }
        /// <summary>
        /// Smooths the end speeds of the collected curve blocks with a three-point average, or a
        /// two-point average at the ends. For example, 10, 20, 30 becomes 15, 20, 25. Each block's
        /// Velocity is then capped by the larger of its own and the previous average. With fewer
        /// than two blocks, the list is only cleared.
        /// </summary>
        private void AverageCurve() {
            if (Curve.Count < 2) {
                Curve.Clear();
                return;
            }
            float[] averages = new float[Curve.Count];
            for (int index = 1; index < Curve.Count - 1; ++index)
                averages[index] = (Curve[index - 1].JVelocity + Curve[index].JVelocity + Curve[index + 1].JVelocity) * (1f / 3f);
            averages[0] = (Curve[0].JVelocity + Curve[1].JVelocity) * 0.5f;
            averages[Curve.Count - 1] = (Curve[Curve.Count - 1].JVelocity + Curve[Curve.Count - 2].JVelocity) * 0.5f;
            float previous = averages[0];
            Curve[0].JVelocity = previous;
            for (int index = 0; index < Curve.Count; ++index) {
                ToolPath.Blocks block = Curve[index];
                float average = averages[index];
                block.JVelocity = average;
                block.Velocity = Math.Min(Math.Max(average, previous), block.Velocity);
                previous = average;
            }
            Curve.Clear();
        }
        /// <summary>
        /// Finishes the path. Update refreshes the lengths and Acc2 first, then junction speeds,
        /// speed limits and time estimates are computed, the closing block is appended, and Reset
        /// rewinds playback.
        /// </summary>
        public void End() {
            Update();
            TinyV = myDriver.myJunctionFactor * Acc * 0.0005;
            ToolPath.Blocks previous = BlockArray[0];
            // For each moving block, finds the next block with a different Length in the same
            // group and computes their corner speed. A block before a group change, like the last
            // block, keeps end speed 0, so motion stops there.
            for (int index = 1; index < BlockCount; ++index) {
                ToolPath.Blocks block = BlockArray[index];
                if (previous.Length != block.Length) {
                    ToolPath.Blocks next = BlockArray[index + 1];
                    if (block.Length != next.Length) {
                        block.JVelocity = SetJVelocity(previous, block, next);
                    } else if (Math.Abs(next.Interrupt) == Math.Abs(block.Interrupt)) {
                        for (int nextIndex = index + 2; nextIndex <= BlockCount; ++nextIndex) {
                            next = BlockArray[nextIndex];
                            if (Math.Abs(next.Interrupt) != Math.Abs(block.Interrupt))
                                break;
                            if (block.Length != next.Length) {
                                block.JVelocity = SetJVelocity(previous, block, next);
                                break;
                            }
                        }
                    }
                    previous = block;
                }
            }
            AverageCurve();
            // Caps the speed at both ends of each moving block by that block's own limit: the
            // centripetal limit for arcs, or the per-axis limits for lines.
            ToolPath.Blocks last = BlockArray[0];
            for (int index = 1; index <= BlockCount; ++index) {
                ToolPath.Blocks block = BlockArray[index];
                if (block.Length != last.Length) {
                    double length = block.Length - last.Length;
                    float limit = float.MaxValue;
                    if (block.Location.Length > AxisCount) {
                        limit = Convert.ToSingle(Math.Sqrt(Acc * block.Location[AxisCount + 2]));
                    } else {
                        for (int axisIndex = 0; axisIndex < AxisCount; ++axisIndex)
                            limit = Math.Min(limit, Convert.ToSingle(Axes[axisIndex].LimitVelocity * length / Math.Abs(block.Location[axisIndex] - last.Location[axisIndex])));
                    }
                    block.JVelocity = Math.Min(block.JVelocity, limit);
                    last.JVelocity = Math.Min(last.JVelocity, limit);
                    last = block;
                }
            }
            // Backward pass starting from a stop at the path end. √(exit² + 2·Acc·distance) is the
            // fastest speed that can still slow to the next junction. For example, Acc 500 over a
            // length of 1 to a stop gives about 31.6.
            float exitVelocity = 0.0f;
            ToolPath.Blocks following = BlockArray[BlockCount];
            for (int index = BlockCount - 1; index > 0; --index) {
                ToolPath.Blocks block = BlockArray[index];
                if (block.Velocity != 0.0 && block.Length != following.Length) {
                    float reachable = (float) Math.Sqrt(exitVelocity * exitVelocity + Acc2 * (following.Length - block.Length));
                    following.Velocity = Math.Min(reachable, following.Velocity);
                    block.JVelocity = Math.Min(Math.Min(reachable, block.JVelocity), following.Velocity);
                    exitVelocity = block.JVelocity;
                    following = block;
                }
            }
            // Forward pass starting from rest. It caps each block's speed and end speed by what
            // acceleration from the previous junction can reach. Zero-length blocks in the same
            // group inherit the end speed, and a group change gets 0.
            float entryVelocity = 0.0f;
            ToolPath.Blocks prior = BlockArray[0];
            for (int index = 1; index <= BlockCount; ++index) {
                ToolPath.Blocks block = BlockArray[index];
                if (block.Length != prior.Length) {
                    float reachable = (float) Math.Sqrt(entryVelocity * entryVelocity + Acc2 * (block.Length - prior.Length));
                    block.Velocity = Math.Min(block.Velocity, reachable);
                    block.JVelocity = Math.Min(Math.Min(block.JVelocity, reachable), block.Velocity);
                    entryVelocity = block.JVelocity;
                    prior = block;
                } else if (Math.Abs(prior.Interrupt) == Math.Abs(block.Interrupt)) {
                    block.JVelocity = prior.JVelocity;
                } else {
                    block.JVelocity = 0.0f;
                }
            }
            // For example, BlockCount 9 gives ETK 99.95, so block index 10 maps to bucket 999.
            ETK = 999.5f / (BlockCount + 1);
            double time = 0.0;
            double lastLength = 0.0;
            float lastJVelocity = 0.0f;
            for (int index = 1; index <= BlockCount; ++index) {
                ToolPath.Blocks block = BlockArray[index];
                double length = block.Length - lastLength;
                if (length != 0.0) {
                    lastLength = block.Length;
                    float velocity = block.Velocity;
                    if (velocity > 0.0) {
                        float jVelocity = Math.Min(velocity, block.JVelocity);
                        // Peak speed where accelerating from the previous end speed meets
                        // decelerating to this block's end speed: peak² = Acc·L + (j² + j0²)/2.
                        double peak = Math.Sqrt(Acc * length + (jVelocity * jVelocity + lastJVelocity * lastJVelocity) * 0.5);
                        // If the peak exceeds the block speed, the middle part cruises at that
                        // speed. For example, Acc 500, length 1, both end speeds 0 and speed 10
                        // give 0.08 of cruise plus 0.04 of ramps.
                        if (peak > velocity) {
                            peak = velocity;
                            time += (length - (2.0 * peak * peak - jVelocity * jVelocity - lastJVelocity * lastJVelocity) / Acc2) / peak;
                        }
                        time += (2.0 * peak - jVelocity - lastJVelocity) / Acc;
                        lastJVelocity = jVelocity;
                    }
                }
                // Bucket index + 1 holds the cumulative time through block index. BlockNumber
                // reads it as the time before that block.
                myPassedTime[(int) (ETK * (index + 1))] = (int) time;
            }
            // Clamped so the integer EstimateTime cannot overflow.
            if (time > 2147483647.0)
                time = 2147483647.0;
            AccurateEstimateTime = time;
            EstimateTime = (int) time;
            myPassedTime[999] = EstimateTime;
            // The last user block must end at rest. The appended closing block repeats its Length,
            // group and axis coordinates, without arc data, at zero speed.
            ToolPath.Blocks finalBlock = BlockArray[BlockCount];
            finalBlock.JVelocity = 0.0f;
            ToolPath.Blocks endBlock = new ToolPath.Blocks();
            BlockArray.Add(endBlock);
            endBlock.Length = finalBlock.Length;
            endBlock.Interrupt = finalBlock.Interrupt;
            endBlock.Velocity = 0.0f;
            endBlock.JVelocity = 0.0f;
            endBlock.Extra = Extra;
            if (finalBlock.Location.Length > AxisCount) {
                endBlock.Location = new double[AxisCount];
                Array.Copy(finalBlock.Location, endBlock.Location, AxisCount);
            } else
                endBlock.Location = finalBlock.Location;
            if (this == myDriver.MainPath && BlockCount > 0)
                myDriver.myStatus.Control |= Driver.ControlStatus.Constructed;
            Reset();
        }
        public int EstimateTime { get; private set; }
        public double AccurateEstimateTime { get; private set; }
        public int PassedTime { get; private set; }
        public void UpdateBlockCount()
        {
            // Sets BlockCount to the last index of BlockArray; after End this counts the closing
            // block too.
            BlockCount = BlockArray.Count - 1;
        }
        /// <summary>
        /// Recomputes total and cutting length and the bounding boxes. Traverse endpoints go into
        /// Max/Min, while feed moves and arcs go into WorkMax/WorkMin, up to the last block. Both
        /// boxes always include the origin, since they start at 0.
        /// </summary>
        public void Update() {
            Acc2 = Acc * 2f;
            TotalLength = BlockArray[BlockCount].Length;
            WorkLength = 0.0;
            for (int index = 0; index < AxisCount; ++index) {
                WorkMax[index] = Max[index] = 0.0;
                WorkMin[index] = Min[index] = 0.0;
            }
            double lastLength = 0.0;
            for (int blockIndex = 1; blockIndex <= BlockCount; ++blockIndex) {
                ToolPath.Blocks block = BlockArray[blockIndex];
                if (block.Length != lastLength) {
                    double length = block.Length - lastLength;
                    // Arc blocks count as cutting. Besides their end point, the box takes in the
                    // arc's extreme points.
                    if (block.Location.Length > AxisCount) {
                        WorkLength += length;
                        for (int index = 0; index < AxisCount; ++index) {
                            double value = block.Location[index];
                            if (value > WorkMax[index])
                                WorkMax[index] = value;
                            if (value < WorkMin[index])
                                WorkMin[index] = value;
                        }
                        int planeAxes = (int) block.Location[AxisCount];
                        int axis2 = planeAxes >> 8;
                        int axis1 = planeAxes & (int) byte.MaxValue;
                        double startAngle = block.Location[AxisCount + 3];
                        double endAngle = startAngle + block.Location[AxisCount + 1] * length;
                        if (startAngle > endAngle) {
                            double swap = startAngle;
                            startAngle = endAngle;
                            endAngle = swap;
                        }
                        double radius = block.Location[AxisCount + 2];
                        double center1 = block.Location[AxisCount + 4];
                        double center2 = block.Location[AxisCount + 5];
                        // Visits the start angle and then each multiple of π/2 below the end
                        // angle. For example, from 0.3 to 2.0 it visits 0.3 and π/2.
                        for (; startAngle < endAngle; startAngle = Math.Floor(1.0 + startAngle / 1.5707963267948966) * 1.5707963267948966) {
                            double value = center1 + radius * Math.Cos(startAngle);
                            if (value > WorkMax[axis1])
                                WorkMax[axis1] = value;
                            if (value < WorkMin[axis1])
                                WorkMin[axis1] = value;
                            value = center2 + radius * Math.Sin(startAngle);
                            if (value > WorkMax[axis2])
                                WorkMax[axis2] = value;
                            if (value < WorkMin[axis2])
                                WorkMin[axis2] = value;
                        }
                    } else if (block.Interrupt < (short) 0) {
                        for (int index = 0; index < AxisCount; ++index) {
                            double value = block.Location[index];
                            if (value > Max[index])
                                Max[index] = value;
                            if (value < Min[index])
                                Min[index] = value;
                        }
                    } else {
                        WorkLength += length;
                        for (int index = 0; index < AxisCount; ++index) {
                            double value = block.Location[index];
                            if (value > WorkMax[index])
                                WorkMax[index] = value;
                            if (value < WorkMin[index])
                                WorkMin[index] = value;
                        }
                    }
                    lastLength = block.Length;
                }
            }
            // Dimention spans only the traverse extents. Max and Min are widened to the work box
            // afterwards.
            for (int index = 0; index < AxisCount; ++index) {
                Dimention[index] = Max[index] - Min[index];
                WorkDimention[index] = WorkMax[index] - WorkMin[index];
                Max[index] = Math.Max(Max[index], WorkMax[index]);
                Min[index] = Math.Min(Min[index], WorkMin[index]);
            }
        }
        public double TotalLength { get; private set; }
        public double WorkLength { get; private set; }
        public ToolPath.Statuses Status
        {
            get
            {
                // Checks the slot being output: no blocks gives Empty, a distance of exactly 0
                // gives First, the last block or later gives End, and anything else gives Middle.
                if (BlockCount == 0)
                    return ToolPath.Statuses.Empty;
                ToolPath.Locates myLocate = myLocates[myDriver.BufferIndex & 16383U];
                if (myLocate.Locate == 0.0)
                    return ToolPath.Statuses.First;
                if (myLocate.Block >= BlockCount)
                    return ToolPath.Statuses.End;
                return ToolPath.Statuses.Middle;
            }
        }
        /// <summary>
        /// One ring entry: a distance along the path and the block that contains it.
        /// </summary>
        internal struct Locates {
            public double Locate;
            public int Block;
            public Locates(double Locate, int Block) {
                this.Locate = Locate;
                this.Block = Block;
            }
        }
        /// <summary>
        /// One path segment. Its fields are kept in declaration order.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        public class Blocks
        {
            /// <summary>
            /// Group + 1, negative for traverse blocks.
            /// </summary>
            public short Interrupt;
            public short Extra;
            public int Index;
            /// <summary>
            /// Programmed speed, lowered by End's passes.
            /// </summary>
            public float Velocity;
            /// <summary>
            /// Speed allowed at the block's end.
            /// </summary>
            public float JVelocity;
            /// <summary>
            /// Cumulative path length from the start to the block's end.
            /// </summary>
            public double Length;
            public string Text;
            /// <summary>
            /// End point of the block, one value per axis. Arcs add six more values, as listed at
            /// CPF.
            /// </summary>
            public double[] Location;
        }
        public enum Statuses
        {
            Empty,
            First,
            Middle,
            End,
        }
    }
}
