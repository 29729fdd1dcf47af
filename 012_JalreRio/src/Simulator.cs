/*
 * Emulates the motion hardware behind the Commuinication interface, using static register arrays
 * shared with the nested Controller view. Write applies plain register writes to ORegister at once
 * and queues flagged pairs into a 32 KB ring, where a 0x40 flag closes a frame and bumps MCount.
 * Each Read sleeps 20 ms, replays up to 40 queued frames into ORegister, accumulates per-axis
 * pulse counts from them, and reports the frame counter, inputs and echoed registers through
 * IRegister. A write to register 127 runs a command in Method that trims, drops or resets the
 * queue.
 */
using System;
using System.Threading;
using System.Timers;
using System.Windows.Forms;

namespace JalreRio {
    public class Simulator : Commuinication {

        /// <summary>
        /// Static, so every Simulator instance and Controller share the same register state.
        /// </summary>
        private static byte[] ORegister = new byte[128];
        private static byte[] IRegister = new byte[64];

        /// <summary>
        /// A power of two so BUFFERMASK wraps ring positions.
        /// </summary>
        private const uint BUFFERSIZE = 32768;
        private const uint BUFFERMASK = (32768u - 1);
        private static byte[] Buffer = new byte[BUFFERSIZE];
        private bool myOnline;
        /// <summary>
        /// BufferCount is the write position and BufferIndex the read position; MCount and MIndex
        /// count queued and replayed frames, and Read stops replaying when they are equal.
        /// </summary>
        private static uint BufferCount = 1u;
        private static uint BufferIndex = 1u;
        private static uint MCount = 1u;
        private static uint MIndex = 1u;
        /// <summary>
        /// Set by a driver reset so the next Read reports one set bit in each of input registers
        /// 56..63.
        /// </summary>
        private bool First;
        private int lv = 0;

        public bool Read(byte[] dataBuffer, uint numBytesToRead) {
            // The caller's array becomes IRegister, so results land directly in it, and later
            // Controller.InPort writes do too; this happens even while offline.
            IRegister = dataBuffer;
            if (!myOnline) return false;
            // Snapshot taken before replay for the per-second rate below.
            int[] p1 = (int[])Controller.myPulse.Clone();

            Thread.Sleep(20);

            for (int loop = 0; loop < 40; loop++) {
                if (MIndex == MCount) { break; }
                int fl;
                do {
                    fl = Buffer[BufferIndex];
                    // The low six bits of the flag byte select the register, and bit 0x40 ends the
                    // frame.
                    ORegister[fl & 0x3F] = Buffer[BufferIndex + 1 & BUFFERMASK];
                    BufferIndex = BufferIndex + 2 & BUFFERMASK;
                } while ((fl & 0x40) == 0);
                MIndex++;
                for (int axis = 0; axis < 8; axis++) {
                    // Bit n of register 8 sets the sign for axis n; registers 0..7 hold the pulses
                    // each frame adds.
                    if ((ORegister[8] & (1 << axis)) != 0) {
                        Controller.myPulse[axis] += ORegister[axis];
                    } else {
                        Controller.myPulse[axis] -= ORegister[axis];
                    }
                }
            }
            for (int axis = 0; axis < 8; axis++) {
                // 50 times the change over the ~20 ms read, e.g. 200 pulses give 10000 per second.
                Controller.myPulsePerSecond[axis] = 50 * (Controller.myPulse[axis] - p1[axis]);
            }
            if (Math.Abs(Controller.myPulsePerSecond[0] - lv) > 100000) lv = 0;
            lv = Controller.myPulsePerSecond[0];
            Controller.Index = MIndex;
            // After CaptureSimulator, the frame counter is also copied into bytes 36..39, low byte
            // first like 32..35.
            if (myCaptured) {
                myCaptured = false;
                IRegister[32] = IRegister[36] = unchecked((byte)((uint)MIndex));
                IRegister[33] = IRegister[37] = unchecked((byte)((uint)MIndex >> 8));
                IRegister[34] = IRegister[38] = unchecked((byte)((uint)MIndex >> 16));
                IRegister[35] = IRegister[39] = unchecked((byte)((uint)MIndex >> 24));
            } else {
                IRegister[32] = unchecked((byte)((uint)MIndex));
                IRegister[33] = unchecked((byte)((uint)MIndex >> 8));
                IRegister[34] = unchecked((byte)((uint)MIndex >> 16));
                IRegister[35] = unchecked((byte)((uint)MIndex >> 24));
            }
            IRegister[4] = ORegister[9];
            // Bytes 0..3 come from InPortSimulator on every read, replacing what Controller.InPort
            // wrote.
            IRegister[0] = (byte)(uint)InPortSimulator;
            IRegister[1] = unchecked((byte)((uint)InPortSimulator >> 8));
            IRegister[2] = unchecked((byte)((uint)InPortSimulator >> 16));
            IRegister[3] = unchecked((byte)((uint)InPortSimulator >> 24));
            // Each nonzero register 56..63 is reported once and then cleared; Write stores 0xFF
            // there whatever value was sent.
            for (int i = 56; i < 64; i++) {
                IRegister[i] = 0;
                if (ORegister[i] != 0) {
                    IRegister[i] = ORegister[i];
                    ORegister[i] = 0;
                }
            }
            // After a driver reset, the first read overrides these with register 56 holding bit 0
            // through register 63 holding bit 7.
            if (First) {
                First = false;
                IRegister[56] = 1;
                IRegister[57] = 2;
                IRegister[58] = 4;
                IRegister[59] = 8;
                IRegister[60] = 16;
                IRegister[61] = 32;
                IRegister[62] = 64;
                IRegister[63] = 128;
            }
            return true;
        }

        public bool Exist { get { return true; } }

        public bool Write(byte[] dataBuffer, uint numBytesToWrite) {
            if (!myOnline) return false;
            // Input is (register, value) byte pairs; bit 0x80 on the register byte queues the pair
            // instead of applying it.
            for (int i = 0; i < numBytesToWrite; i += 2) {
                byte reg = dataBuffer[i];
                if ((reg & 0x80) != 0) {
                    Buffer[BufferCount] = reg;
                    Buffer[BufferCount + 1 & BUFFERMASK] = dataBuffer[i + 1];
                    BufferCount = BufferCount + 2 & BUFFERMASK;
                    if ((reg & 0x40) != 0) MCount++;
                } else {
                    int index = dataBuffer[i];
                    ORegister[index] = dataBuffer[i + 1];
                    if (index >= 56 && index <= 63) ORegister[index] = 0xFF;
                    IRegister[4] = ORegister[9];
                    // Register 127 acts as a command slot that runs immediately and is cleared.
                    if (ORegister[127] != 0) {
                        Method(ORegister[127]);
                        ORegister[127] = 0;
                    }
                }
            }
            return true;
        }

        private void Method(byte Value) {
            uint mi;
            switch (Value) {
                // Drops the last ORegister[33] * 8 queued frames, e.g. 2 drops 16, by counting
                // frame ends from the read position up to the new MCount and placing the write
                // position after that pair. With no match in a full lap, the write position
                // returns to the read position.
                case 5: { // Axis Reset
                    mi = MIndex;
                    MCount = MCount - ((uint)ORegister[33] << 3);
                    uint i;
                    for (i = BufferIndex; i < BufferIndex + BUFFERSIZE; i += 2) {
                        if ((Buffer[i & BUFFERMASK] & 0x40) != 0)
                            if (++mi == MCount) { i += 2; break; }
                    }
                    BufferCount = i & BUFFERMASK;
                    break;
                }
                case 30: { // Current Abort
                    // Discards every queued frame not yet replayed.
                    BufferCount = BufferIndex;
                    MCount = MIndex;
                    break;
                }
                case 128: { // Driver Reset
                    // Clears both register arrays and sets all counters back to 1.
                    for (uint i = 0; i < 128; i++) ORegister[i] = 0;
                    for (uint i = 0; i < 64; i++) IRegister[i] = 0;
                    MIndex = 1;
                    MCount = 1;
                    BufferIndex = 1;
                    BufferCount = 1;
                    First = true;
                    break;
                }
                // Accepted commands with no simulated effect.
                case 6:
                case 7:
                case 10:
                case 60:
                case 70:
                case 80:
                    break;
            }
        }

        public void Initialize() {

        }

        /// <summary>
        /// Descriptor is ignored; only the online flag gates Read and Write.
        /// </summary>
        public bool Open(string Descriptor) {
            myOnline = true;
            return true;
        }

        public void Close() {
            myOnline = false;
            Thread.Sleep(50);
        }

        /// <summary>
        /// Reports empty whatever is queued.
        /// </summary>
        public bool BufferEmpty() {
            return true;
        }
        public Driver.IOPin InPortSimulator { get; set; }

        public static class Controller {
            static private Driver.IOPin myInPort;
            internal static int[] myPulse = new int[8];
            internal static int[] myPulsePerSecond = new int[8];
            public static int[] Pulse { get { return myPulse; } set { myPulse = value; } }
            public static uint Index { get; internal set; }
            public static int[] PulsePerSecond { get { return myPulsePerSecond; } set { myPulsePerSecond = value; } }

            public static Driver.IOPin OutPort {
                get {
                    // Assembles the output port from registers 12..15, low byte first.
                    return (Driver.IOPin)(Simulator.ORegister[12] + ((ulong)Simulator.ORegister[13] << 8) + ((ulong)Simulator.ORegister[14] << 16) + ((ulong)Simulator.ORegister[15] << 24));
                }
            }
            public static Driver.IOPin InPort {
                get { return myInPort; }
                set {
                    myInPort = value;
                    Simulator.IRegister[0] = (byte)(uint)value;
                    Simulator.IRegister[1] = unchecked((byte)((uint)value >> 8));
                    Simulator.IRegister[2] = unchecked((byte)((uint)value >> 16));
                    Simulator.IRegister[3] = unchecked((byte)((uint)value >> 24));
                }
            }
            public static float PWM1 { get; set; }
            public static float PWM2 { get; set; }
            /// <summary>
            /// Both read register 9, the same byte Read echoes into input byte 4.
            /// </summary>
            public static Driver.AxisFlag Enabled { get { return (Driver.AxisFlag)Simulator.ORegister[9]; } }
            public static Driver.AxisFlag Ready { get { return (Driver.AxisFlag)Simulator.ORegister[9]; } }
        }

        private bool myCaptured;

        /// <summary>
        /// Only sets a flag that the next Read consumes.
        /// </summary>
        public void CaptureSimulator() {
            myCaptured = true;
        }
    }
}
