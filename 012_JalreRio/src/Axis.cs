/*
 * Holds one motion axis's settings and generates its position stream in the 16384-slot ring
 * myLocates, which the driver indexes by its BufferIndex. SetJog and SetStop only record a request
 * and raise change flags. ApplyChange folds pending displacement into the clamped target L1, and
 * SetJogProfile then fills ring slots up to a given count with a ramped, braked path toward that
 * target. Location reads the slot at the driver's current index, and assigning it rewrites the
 * whole ring. SetHome runs homing as long jogs plus writes to register 56 + Index, and
 * ShiftLocation/ShiftBack move the coordinate origin after WaitForStop sees the stream settle.
 */
using System;
using System.Linq;
using System.Threading;

namespace JalreRio {
    public class Axis {

        #region Private Members
        //for Smoothing process
        private uint myHeader; // == index of location buffer
        /// <summary>
        /// Position most recently generated by SetJogProfile; each slot advances it by Direct * V0
        /// * 0.0005.
        /// </summary>
        private double L0; // location for profile generating
        /// <summary>
        /// Speed magnitude, never negative: the sign lives in Direct, and the ramp only moves V0
        /// toward a cap that is zero or positive.
        /// </summary>
        private float V0; // velocity for profile generating
        /// <summary>
        /// Target position; ApplyChange adds pending jog displacement to it and clamps it, and the
        /// profile snaps L0 onto it when a step would overshoot.
        /// </summary>
        internal double L1; // Destination value for VA motion profile
        /// <summary>
        /// Sign of travel; 0 means the profile is idle and SetJogProfile just repeats L0 into the
        /// remaining slots.
        /// </summary>
        internal float Direct; // direction -1f, 0f, 1f for motion profile process
        // for Jog
        internal bool ManualStop;
        /// <summary>
        /// Displacement summed over SetJog calls since the last ApplyChange, which consumes and
        /// zeroes it.
        /// </summary>
        private double JogDisplace;
        private float JogVelocity;
        /// <summary>
        /// Velocity from the latest SetJog, copied into JogVelocity only in ApplyChange so speed
        /// and displacement take effect together.
        /// </summary>
        private float LJogVelocity;
        internal bool StatusChanged;
        private double myStep;
        private float myHomeVelocity;
        private float myHomeFastVelocity;
        private float myHomeDetectVelocity;
        //for home
        internal HomeLevels HomeLevel = HomeLevels.None;
        private float myLimitVelocity;
        internal double K;
        internal double CPLocation;
        internal bool Toggle;
        private float Acc;
        /// <summary>
        /// Twice Acc, cached for the braking limit sqrt(2 * Acc * distance) in SetJogProfile.
        /// </summary>
        private float Acc2;
        private Driver myDriver;
        internal Driver.IOPin myHomePin;
        internal Driver.IOPin myHomeFastPin;
        internal Driver.IOPin myCoupledHomePin;
        internal Driver.IOPin myNLimitPin;
        internal Driver.IOPin myPLimitPin;
        private double myBacklash;

        #endregion

        #region Public Member

        public int CoupledIndex { get; internal set; }
        public int Index { get; internal set; }
        public Driver.AxisFlag Mask { get; internal set; }
        private Driver.Directions myDirection = Driver.Directions.Positive;
        /// <summary>
        /// Ring position after the last written slot of a finishing motion; uint.MaxValue means no
        /// stop is pending, and SetLocation waits for the driver index to pass it.
        /// </summary>
        private uint myStopHeader = uint.MaxValue;


        #endregion

        /// <summary>
        /// Mask gets one bit per index, e.g. Index 3 gives 0x08. Step is assigned after
        /// Acceleration, and its setter writes backlash into the driver's AxisProperties[Index], so
        /// that entry must already exist.
        /// </summary>
        public Axis(Driver Driver, int Index) {
            this.Index = Index;
            myDriver = Driver;
            Name = "";
            MaxCourse = 10000000000000;
            MinCourse = -MaxCourse;
            LimitVelocity = float.MaxValue;
            HomeDirection = Driver.Directions.Negative;
            Acceleration = 500;
            Step = 0.01;
            CoupledIndex = -1;
            Mask = (Driver.AxisFlag)(1 << Index);

        }

        /// <summary>
        /// Leaves Index and Mask at their default 0, so the Step setter here writes backlash into
        /// AxisProperties[0].
        /// </summary>
        public Axis(Driver Driver) {
            myDriver = Driver;
            Name = "";
            MaxCourse = 10000000000000;
            MinCourse = -MaxCourse;
            LimitVelocity = float.MaxValue;
            HomeDirection = Driver.Directions.Negative;
            Acceleration = 500;
            Step = 0.01;
            CoupledIndex = -1;
        }



        /// <summary>
        /// Zeroes the ring through the Location setter and rewinds the profile header; ShiftBack
        /// then waits in WaitForStop only if an origin shift is in effect.
        /// </summary>
        internal void Reset() {
            Location = 0;
            myHeader = 0;
            StatusChanged = false;
            ShiftBack();
        }

        /// <summary>
        /// Each pin setter stores the pin first and then has the driver rebuild its pin
        /// assignments.
        /// </summary>
        public Driver.IOPin PLimitPin {
            get { return myPLimitPin; }
            set {
                myPLimitPin = value;
                myDriver.SetInternalPins();
            }
        }

        public bool PLimitPinNC { get; set; }

        public Driver.IOPin NLimitPin {
            get { return myNLimitPin; }
            set {
                myNLimitPin = value;
                myDriver.SetInternalPins();
            }
        }

        public bool NLimitPinNC { get; set; }

        public Driver.IOPin HomePin {
            get { return myHomePin; }
            set {
                myHomePin = value;
                myDriver.SetInternalPins();
            }
        }

        public Driver.IOPin HomeFastPin {
            get { return myHomeFastPin; }
            set {
                myHomeFastPin = value;
                myDriver.SetInternalPins();
            }
        }



        public bool HomePinNC { get; set; }

        public bool EncoderZero { get; set; }

        public float HomeVelocity {
            // Clamped between Step and MaxVelocity, e.g. Step 0.01, stored 0 and MaxVelocity 50
            // give 0.01; if Step exceeds MaxVelocity the upper bound wins.
            get { return Math.Min(Math.Max((float)Step, myHomeVelocity), this.MaxVelocity); }
            set { myHomeVelocity = value; }
        }

        public float HomeFastVelocity {
            // Never slower than the clamped HomeVelocity and never above MaxVelocity.
            get { return Math.Min(Math.Max((float)this.HomeVelocity, myHomeFastVelocity), this.MaxVelocity); }
            set { myHomeFastVelocity = value; }
        }

        public float HomeDetectVelocity {
            // The upper bound uses the raw stored home velocity, not the clamped one:
            // min(myHomeVelocity, MaxVelocity), with Step as the floor.
            get { return Math.Min(Math.Max((float)Step, myHomeDetectVelocity), Math.Min(myHomeVelocity, this.MaxVelocity)); }
            set { myHomeDetectVelocity = value; }
        }

        public float Velocity { get; internal set; }

        public Driver.Directions HomeDirection { get; set; }

        internal enum HomeLevels {
            None,           // Not to be on Home
            Start,          // On Begin
            Back,           // Backmoving to Home-End
            Stop,           // At Home-End
            Release,        // Moving to off home
            Terminate,       // Cancelling
            FastStart       // On Begin with fast speed
        }

        /// <summary>
        /// Each call only sets the level and starts or ends one stage; nothing here moves to the
        /// next level on its own. Start and FastStart jog 1e13 in HomeDirection, which ApplyChange
        /// clamps to the course end or ±1e13.
        /// </summary>
        internal void SetHome(HomeLevels HomeLevel) {
            switch (HomeLevel) {
                case HomeLevels.Start: {
                    this.HomeLevel = HomeLevels.Start;

                    SetJog(10000000000000.0 * (int)HomeDirection, HomeVelocity);

                    break;
                }
                case HomeLevels.FastStart: {
                    this.HomeLevel = HomeLevels.FastStart;
                    SetJog(10000000000000.0 * (int)HomeDirection, HomeFastVelocity);
                    break;
                }
                case HomeLevels.Back: {
                    this.HomeLevel = HomeLevels.Back;

                    // ORs the pin index from Driver.GetPinIndex with 0x80 for a normally closed
                    // pin, 0x20 or 0x40 from EncoderZero, and 0x40 again when any home pin is
                    // assigned.
                    byte val = (byte)(Driver.GetPinIndex(HomePin) | (HomePinNC ? 0x80 : 0) | (EncoderZero ? 0x20 : 0x40) | ((uint)HomePin == 0 ? 0 : 0x40));


                    myDriver.AddOBuffer00((byte)(56 + Index), val);
                    // Reverses at the detect speed; the displacement is large enough that
                    // ApplyChange's clamp, not this value, decides where the jog ends.
                    SetJog(-50000000000000.0 * (int)HomeDirection, HomeDetectVelocity);
                    break;
                }
                case HomeLevels.Stop: {
                    this.HomeLevel = HomeLevels.Stop;
                    // Zeroes the profile speed and redefines the current position as HomeLocation,
                    // which rewrites the whole ring.
                    V0 = 0;
                    Location = this.HomeLocation;
                    break;
                }
                case HomeLevels.Terminate: {
                    this.HomeLevel = HomeLevels.None;
                    // Terminate also decelerates through SetStop; Release below only clears the
                    // level and the register and leaves any motion running.
                    SetStop();
                    myDriver.AddOBuffer00((byte)(56 + Index), (byte)0);
                    break;
                }
                case HomeLevels.Release: {
                    this.HomeLevel = HomeLevels.None;
                    myDriver.AddOBuffer00((byte)(56 + Index), (byte)0);
                    break;
                }
            }
        }

        public double Step {
            get { return myStep; }
            set
            {
                myStep = value;
                // Reassigning Acceleration and Backlash re-runs their setters so the backlash
                // pulse count is recomputed for the new step; Acc keeps its value apart from the
                // floor of 10.
                myDriver.UpdateAxesCoeficient();
                // safe update.
                Acceleration = Convert.ToSingle(Acc);
                Backlash = this.Backlash;
            }
        }

        public float Acceleration {
            get { return Acc; }
            set {
                // Floors acceleration at 10.
                value = Math.Max(value, 10);
                Acc = value;
                Acc2 = value * 2;
            }
        }

        public float MaxVelocity {
            // myPulseRate * Step / myDivider, e.g. rate 100000, Step 0.01 and divider 2 give 500.
            get { return Convert.ToSingle(myDriver.myPulseRate * myStep / myDriver.myDivider); }
        }

        public float LimitVelocity {
            // Never above MaxVelocity, so the default float.MaxValue just means MaxVelocity.
            get { return Math.Min(this.MaxVelocity, myLimitVelocity); }
            set { myLimitVelocity = value; }
        }

        public double HomeLocation {
            get
            {
                // double.Epsilon marks an unset home; then the course end on the home side is
                // used: MaxCourse for any direction other than Negative.
                if (myHomeLocation != double.Epsilon) return myHomeLocation;
                if (HomeDirection != Driver.Directions.Negative) return MaxCourse;
                return MinCourse;
            }
            set { myHomeLocation = value; }
        }

        private double myHomeLocation = double.Epsilon;

        internal void WaitForStop() {
            // Sleeps in 5 ms steps until the position at the driver's index matches the one Smooth
            // slots earlier to within 1e-11, i.e. the stream is flat over the smoothing window.
            // There is no timeout.
            while (Math.Abs(myLocates[myDriver.BufferIndex & 16383] - myLocates[myDriver.BufferIndex - myDriver.Smooth & 16383]) > 0.00000000001) {
                Thread.Sleep(5);
            }
        }

        /// <summary>
        /// 16384 slots, so every index is masked with 0x3FFF and wraps.
        /// </summary>
        internal double[] myLocates = new double[16384];
        /// <summary>
        /// Holds the value being assigned while the Location setter rewrites the ring, and NaN
        /// otherwise.
        /// </summary>
        internal double Locating = double.NaN;

        public double Location {
            get { return myLocates[myDriver.BufferIndex & 0x3FFF]; }
            set {
                // Resets the profile state to the new value and fills every slot with it, copying
                // the current Reminder entry across this axis's whole Reminder array too.
                L0 = L1 = Locating = value;
                myDriver.Locating = true;
                int[] ar = myDriver.AxisProperties[this.Index].Reminder;
                int dr = ar[myDriver.BufferIndex & 0x3FFF];
                // A coupled partner's Reminder array is filled only from the lower-indexed axis of
                // the pair.
                if (this.CoupledIndex > this.Index) {
                    int[] ar2 = myDriver.AxisProperties[this.CoupledIndex].Reminder;
                    int dr2 = ar2[myDriver.BufferIndex & 0x3FFF];
                    for (int i = 0; i < (1 << 14); i++) {
                        myLocates[i] = value;
                        ar[i] = dr;
                        ar2[i] = dr2;
                    }
                } else {
                    for (int i = 0; i < (1 << 14); i++) {
                        myLocates[i] = value;
                        ar[i] = dr;
                    }
                }
                Locating = double.NaN;
            }
        }

        public double ShiftValue { get; private set; }

        /// <summary>
        /// Relative adds Value to the shift, while absolute sets the total shift and moves by the
        /// difference, e.g. ShiftValue 2 and Value 5 move course, location and a set home by 3. No
        /// change returns without waiting.
        /// </summary>
        public void ShiftLocation(double Value, bool Relative = false) {
            if (Relative) {
                if (Value != 0) {
                    WaitForStop();
                    ShiftValue += Value;
                    MaxCourse += Value;
                    MinCourse += Value;
                    this.Location += Value;
                    // The Epsilon check keeps an unset home unset instead of turning it into a
                    // real position.
                    if (myHomeLocation != double.Epsilon) myHomeLocation += Value;
                }
            } else {
                double d = Value - ShiftValue;
                if (d != 0) {
                    WaitForStop();
                    ShiftValue = Value;
                    MaxCourse += d;
                    MinCourse += d;
                    Location += d;

                    if (myHomeLocation != double.Epsilon) myHomeLocation += d;
                }
            }
        }

        /// <summary>
        /// Subtracts the accumulated shift from course, location and a set home, returning
        /// coordinates to the unshifted origin.
        /// </summary>
        public void ShiftBack() {
            if (ShiftValue != 0) {
                WaitForStop();
                MaxCourse -= ShiftValue;
                MinCourse -= ShiftValue;
                Location -= ShiftValue;
                if (myHomeLocation != double.Epsilon) myHomeLocation -= ShiftValue;
                ShiftValue = 0;
            }
        }

        public double DestLocation { get { return L1; } }

        public double Backlash {
            get { return myBacklash; }
            set
            {
                myBacklash = value;
                // Stored in pulses as value / Step rounded by Convert.ToInt32 (ties to even), e.g.
                // 0.05 with Step 0.01 gives 5.
                myDriver.AxisProperties[Index].Backlash = Convert.ToInt32(value / myStep);
            }
        }

        public string Name { get; set; }
        public string Unit { get; set; }
        public double MaxCourse { get; set; }
        public double MinCourse { get; set; }
        public double Course { get { return MaxCourse - MinCourse; } }

        public bool Enabled {
            // True only if all bits of Mask are set in the driver's shared enable mask.
            get { return (myDriver.myEnabled & Mask) == Mask; }
            set {
                if (value)
                    myDriver.myEnabled |= Mask;
                else
                    myDriver.myEnabled &= ~Mask;
            }
        }

        public bool Coupled { get; internal set; }

        public bool Ready { get { return (myDriver.myStatus.Ready & Mask) != 0; } }

        /// <summary>
        /// Displacements add up until ApplyChange consumes them, while the velocity replaces any
        /// earlier one; sets this axis's Jog bit and raises both change flags.
        /// </summary>
        internal void SetJog(double Displace, float Velocity) {
            ManualStop = false;
            JogDisplace += Displace;
            LJogVelocity = Velocity;
            StatusChanged = true;
            myDriver.myStatus.Jog |= Mask;
            myDriver.myStatusChanged = true;
        }

        public Driver.Directions Direction {
            get { return myDirection; }
            set {
                myDirection = value;
                myDriver.UpdateAxesCoeficient();
            }
        }

        /// <summary>
        /// Only raises flags; the deceleration itself happens in SetJogProfile.
        /// </summary>
        internal void SetStop() {
            StatusChanged = true;
            ManualStop = true;
            myDriver.myStatusChanged = true;
        }

        internal void ApplyChange() {
            double loc = L1 + JogDisplace;
            JogDisplace = 0;
            // Clamps to MinCourse..MaxCourse only when the axis is not Rotary and the driver's
            // Limit control bit is set, and otherwise to ±1e13.
            if (!Rotary && (myDriver.myStatus.Control & Driver.ControlStatus.Limit) != 0) {
                if (loc > MaxCourse) loc = MaxCourse;
                if (loc < MinCourse) loc = MinCourse;
            } else {
                if (loc > 10000000000000.0) loc = 10000000000000.0;
                if (loc < -10000000000000.0) loc = -10000000000000.0;
            }
            // An unchanged target marks the motion as finishable at the current driver index; a
            // new target cancels that with uint.MaxValue, and a manual stop leaves the marker
            // alone.
            if (!ManualStop) myStopHeader = L1 == loc ? myDriver.BufferIndex : uint.MaxValue;
            L1 = loc;
            JogVelocity = LJogVelocity;
        }

        /// <summary>
        /// Zero Direct is checked against the positive limit bit.
        /// </summary>
        internal bool Limit(double Direct) {
            if (Direct < 0) {
                if ((myDriver.myStatus.LimitN & Mask) != 0) return true;
            } else {
                if ((myDriver.myStatus.LimitP & Mask) != 0) return true;
            }
            return false;
        }

        /// <summary>
        /// Writes one position per ring slot from the header up to Count, at 0.5 ms per slot (the
        /// 0.0005 factor), following a speed ramp capped by Vcap and a braking limit toward L1.
        /// </summary>
        internal void SetJogProfile(uint Header, uint Count, bool Changed) {
            // setup destination and location for this process starting
            if (Changed) {
                myHeader = Header;
                L0 = myLocates[(myHeader - 1) & 0x3FFF];
                // On a restart, speed comes from the last two written slots times 2000 slots per
                // second, e.g. slots 0.005 apart give 10.
                V0 = Convert.ToSingle((L0 - myLocates[(myHeader - 2) & 0x3FFF]) * 2000);
                if (V0 != 0) {
                    Direct = Math.Sign(V0);
                    V0 = Math.Abs(V0);
                } else {
                    Direct = Math.Sign(L1 - L0);
                }
            }
            float Vcap = 0;
            if (Direct == 0) { // no more processes
                FillRest(L0, Count);
            } else { // motion not ended.
                // Cruise speed is allowed only when not stopping, when heading toward the target
                // and when no limit switch is active that way; otherwise Vcap stays 0 and the axis
                // decelerates.
                if (!ManualStop && Direct == Math.Sign(L1 - L0) && this.Limit(Direct) == false) {
                    Vcap = Math.Min(LimitVelocity, JogVelocity);
                }
            }
            // With Acc 500 this is 0.25 per slot, so reaching 10 from rest takes 40 slots (20 ms).
            var dV0 = (float)(Acc * 0.0005); // acceleration for this operation
            while (myHeader < Count) {
                if (V0 < Vcap) V0 = Math.Min(V0 + dV0, Vcap);
                else if (V0 > Vcap) V0 = Math.Max(V0 - dV0, Vcap);

                if (Direct == Math.Sign(L1 - L0)) {
                    // Braking cap: the fastest speed that can still stop within the remaining
                    // distance, e.g. Acc 500 with 1 unit left allows about 31.6.
                    V0 = Math.Min((float)Math.Sqrt(Acc2 * Math.Abs(L1 - L0)), V0);
                    L0 += Direct * V0 * 0.0005;
                    // A step past L1 flips the sign, so the position is snapped to L1 with speed
                    // 0.
                    if (Direct != Math.Sign(L1 - L0)) {
                        L0 = L1;
                        V0 = 0;
                    }
                } else {
                    // While heading away from the target, the axis coasts as V0 ramps down toward
                    // a cap of 0.
                    L0 += Direct * V0 * 0.0005;
                }

                // At speed 0 a manual stop freezes here, reaching L1 ends the motion, and
                // otherwise the direction turns toward L1 and the cap is recomputed.
                if (V0 == 0) {
                    if (ManualStop) {
                        L1 = L0;
                        Direct = 0;
                        myLocates[myHeader++ & 0x3FFF] = L0;
                        myStopHeader = myHeader;
                        FillRest(L0, Count);
                    } else if (L1 == L0) {
                        Direct = 0;

                        myLocates[myHeader++ & 0x3FFF] = L0;
                        myStopHeader = myHeader;
                        FillRest(L0, Count);
                    } else {
                        Direct = Math.Sign(L1 - L0);
                        Vcap = this.Limit(Direct) ? 0 : Math.Min(LimitVelocity, JogVelocity);
                        myLocates[myHeader++ & 0x3FFF] = L0;
                        myStopHeader = myHeader;
                    }
                } else {
                    myLocates[myHeader++ & 0x3FFF] = L0;
                    // Kept one past the last written slot so SetLocation knows where the motion
                    // output ends.
                    myStopHeader = myHeader;
                }
            }
        }

        /// <summary>
        /// Repeats L into every remaining slot up to Count, leaving myHeader at Count.
        /// </summary>
        private void FillRest(double L, uint Count) {
            while (myHeader < Count) myLocates[myHeader++ & 0x3FFF] = L;
        }

        internal void SetLocation(uint Index) {
            // Once the driver passes myStopHeader, clears the Jog bit and re-bases the ring on the
            // position reached, which also resets L0 and L1.
            if (Index > myStopHeader) {
                myDriver.myStatus.Jog &= ~Mask;
                myStopHeader = uint.MaxValue;
                Location = myLocates[Index & 0x3FFF];
            }
        }

        public bool Rotary { get; set; }
        public object Tag { get; set; }
        public bool DenyAlarm { get; set; }
    }
}
