/*
 * Reads G-code text line by line, splits each line into letter-and-number words, and keeps the
 * latest value of every letter A to Z, raising events as values change. Open rewrites each line
 * through the change list, blanks lines that begin with a remark prefix, then sorts each word by
 * the letter masks. Location letters are scaled, offset and tracked in absolute or relative mode,
 * arc letters are scaled and offset, and the remaining letters are stored as floats and may fire
 * their own events. After each line it reports the changed letters, whether the line yielded
 * nothing, and progress in thousandths of the stream length. Coefficients, offsets, masks, ZLimit
 * and the change list are read during Open, so they must be set before it; the accessors and
 * Location then expose the state the last line left behind.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;

namespace RadGCPro
{
    /// <summary>
    /// G-Code Processor class.
    /// </summary>
    public class Interpreter
    {
        /// <summary>
        /// Arrays indexed by letter code use this size. The formula (c &amp; 0x5F) - 65 maps A to
        /// Z, in either case, to 0 to 25, and each Mask bit is 1 shifted left by that code.
        /// </summary>
        private const int Letters = 32;
        /// <summary>
        /// Letter codes in the order Location reads and writes them. This is null until
        /// LocationQueue or SetMasks is called, so Location throws before then.
        /// </summary>
        private int[] myQueue;
        /// <summary>
        /// Reused buffer that the Location getter fills and returns.
        /// </summary>
        private double[] myLocation;

        /// <summary>
        /// Member values 0 to 25 equal the letter codes computed from the text, so (Index)Code and
        /// DValue[(int)Index.X] pick the same slot.
        /// </summary>
        public enum Index
        {
            /// <summary>
            /// A -Axis
            /// </summary>
            A,
            /// <summary>
            /// B -Axis
            /// </summary>
            B,
            /// <summary>
            /// C -Axis
            /// </summary>
            C,
            D,
            /// <summary>
            /// Integer Speed (M3I..)
            /// </summary>
            E,
            /// <summary>
            /// Feed Rate
            /// </summary>
            F,
            /// <summary>
            /// General Function (G0,G1,G2,G3,G90,G91...)
            /// </summary>
            G,
            H,
            /// <summary>
            /// X-Axis Offset
            /// </summary>
            I,
            /// <summary>
            /// Y-Axis Offset
            /// </summary>
            J,
            /// <summary>
            /// Z-Axix Offset
            /// </summary>
            K,
            L,
            /// <summary>
            /// M -Function
            /// </summary>
            M,
            /// <summary>
            /// Line Number
            /// </summary>
            N,
            /// <summary>
            /// Comment
            /// </summary>
            O,
            /// <summary>
            /// Integer User Variable (P3=..)
            /// </summary>
            P,
            /// <summary>
            /// Double User Variable (Q3=..)
            /// </summary>
            Q,
            /// <summary>
            /// Curvature Radius
            /// </summary>
            R,
            /// <summary>
            /// Spindle Speed
            /// </summary>
            S,
            /// <summary>
            /// Tool Number
            /// </summary>
            T,
            /// <summary>
            /// A-Axis
            /// </summary>
            U,
            /// <summary>
            /// B-Axis
            /// </summary>
            V,
            /// <summary>
            /// C-Axis
            /// </summary>
            W,
            /// <summary>
            /// X, Y and Z are codes 23, 24 and 25. Open clamps only code 25 (Z) to ZLimit, and only
            /// while Z is a location letter.
            /// </summary>
            X,
            Y,
            Z
        }

        /// <summary>
        /// Logical order of Masks
        /// </summary>
        public enum Mask
        {
            /// <summary>
            /// No Flags
            /// </summary>
            None = 0,
            /// <summary>
            /// A -Axis
            /// </summary>
            A = 1,
            /// <summary>
            /// B -Axis
            /// </summary>
            B = 2,
            /// <summary>
            /// C -Axis
            /// </summary>
            C = 4,
            D = 8,
            /// <summary>
            /// Integer User Variable
            /// </summary>
            E = 16,
            /// <summary>
            /// Feed Rate
            /// </summary>
            F = 32,
            /// <summary>
            /// General Function
            /// </summary>
            G = 64,
            H = 128,
            /// <summary>
            /// I Axis
            /// </summary>
            I = 256,
            /// <summary>
            /// J -Axis
            /// </summary>
            J = 512,
            /// <summary>
            /// K -Axis
            /// </summary>
            K = 1024,
            L = 2048,
            /// <summary>
            /// Miscellaneous Function
            /// </summary>
            M = 4096,
            /// <summary>
            /// Line Number
            /// </summary>
            N = 8192,
            /// <summary>
            /// General Comment
            /// </summary>
            O = 16384,
            /// <summary>
            /// Integer User Variable
            /// </summary>
            P = 32768,
            /// <summary>
            /// General User Variable
            /// </summary>
            Q = 65536,
            /// <summary>
            /// Radius
            /// </summary>
            R = 131072,
            /// <summary>
            /// Spindle Speed
            /// </summary>
            S = 262144,
            /// <summary>
            /// Tool Number
            /// </summary>
            T = 524288,
            /// <summary>
            /// A-Axis
            /// </summary>
            U = 1048576,
            /// <summary>
            /// B-Axis
            /// </summary>
            V = 2097152,
            /// <summary>
            /// C-Axis
            /// </summary>
            W = 4194304,
            /// <summary>
            /// X-Axis
            /// </summary>
            X = 8388608,
            /// <summary>
            /// Y-Axis
            /// </summary>
            Y = 16777216,
            /// <summary>
            /// Z-Axis
            /// </summary>
            Z = 33554432
        }

        /// <summary>
        /// Value events pass the number parsed from the current word. G, M, T and P are truncated
        /// to int, and G may be swapped between 2 and 3 by ReplaceG2G3.
        /// </summary>
        public delegate void GChangedEvent(int Value);
        public delegate void MChangedEvent(int Value);
        public delegate void SChangedEvent(float Value);
        public delegate void TChangedEvent(int Value);
        public delegate void PChangedEvent(int Value);
        public delegate void LocationChangedEvent(Mask Mask);
        public delegate void EChangedEvent(float Value);
        public delegate void FChangedEvent(float Value);
        public delegate void BeginEvent();
        public delegate void EndEvent();
        public delegate void BlockEndEvent(bool Error);
        public delegate void ProgressEvent(float Value);
        /// <summary>
        /// Events are raised only from Open, synchronously and in the order the words appear,
        /// before LocationChanged and BlockEnd for the same line.
        /// </summary>
        public event GChangedEvent GChanged;
        public event MChangedEvent MChanged;
        public event SChangedEvent SChanged;
        public event TChangedEvent TChanged;
        public event PChangedEvent PChanged;
        public event LocationChangedEvent LocationChanged;
        public event EChangedEvent EChanged;
        public event FChangedEvent FChanged;
        public event BeginEvent Begin;
        public event EndEvent End;
        public event BlockEndEvent BlockEnd;
        public event ProgressEvent Progress;

        /// <summary>
        /// New Instance of Interpreter class.
        /// </summary>
        public Interpreter()
        {
            // Default categories: axis letters are tracked as positions and I, J, K and R as arc
            // parameters. SetMasks and LocationQueue replace these.
            LocationMask = Mask.A | Mask.B | Mask.C | Mask.U | Mask.V | Mask.W | Mask.X | Mask.Y | Mask.Z;
            ArcMask = Mask.I | Mask.J | Mask.K | Mask.R;
            OtherMask = Mask.E | Mask.F | Mask.G | Mask.M | Mask.P | Mask.S | Mask.T;
            Remarks = ";,/,%";
            // Coefficients start at 1 so values pass unscaled; offsets stay at 0 through the array
            // default.
            ClearCoefficient();
            // The smallest double lets any Z value through the Math.Max clamp in Open.
            ZLimit = double.MinValue;
        }

        /// <summary>
        /// One text rule. Either Original is replaced by Equivalent everywhere in a line, or, when
        /// Append is true, Equivalent is added to the end of any line containing Original.
        /// </summary>
        private struct Changes
        {
            public string Original;
            public string Equivalent;
            public bool Append;

            public Changes(string Original, string Equivalent, bool Append)
            {
                this.Original = Original;
                this.Equivalent = Equivalent;
                this.Append = Append;
            }
        }

        /// <summary>
        /// Number of live entries in Dic; Open applies entries 0 to DicCount - 1 in insertion
        /// order.
        /// </summary>
        int DicCount;
        /// <summary>
        /// Fixed capacity of 100: a 101st AddChange or AddAppend before ClearChange throws
        /// IndexOutOfRangeException.
        /// </summary>
        private Changes[] Dic = new Changes[100];

        /// <summary>
        /// Rules run in order and each sees the previous result, so replacing A with B and then B
        /// with C turns A into C.
        /// </summary>
        public void AddChange(string Original, string Equivalent)
        {
            Dic[DicCount++] = new Changes(Original, Equivalent, false);
        }

        /// <summary>
        /// The Contains test sees the line as already rewritten by earlier rules, and the appended
        /// text is seen by later ones.
        /// </summary>
        public void AddAppend(string Original, string Append)
        {
            Dic[DicCount++] = new Changes(Original, Append, true);
        }

        /// <summary>
        /// Entries are not erased; later additions overwrite them from index 0.
        /// </summary>
        public void ClearChange()
        {
            DicCount = 0;
        }

        /// <summary>
        /// Each argument is a list of letters, with commas optional and case ignored. Queue sets
        /// Location's order and buffer, and the three masks are rebuilt from the other arguments.
        /// The string returned by LocationQueue is left unchanged, and LocationMask need not match
        /// Queue.
        /// </summary>
        public void SetMasks(string Queue, string Location, string Arc, string Other)
        {
            Queue = Queue.Trim().ToUpper().Replace(",", "");
            myLocation = new double[Queue.Length];
            myQueue = new int[Queue.Length];
            for (int i = 0; i < Queue.Length; i++)
            {
                // Example: x is 120, 120 & 0x5F is 88, and minus 65 gives 23, the X slot.
                myQueue[i] = (char.Parse(Queue.Substring(i, 1)) & 0x5F) - 65;
            }
            Location = Location.Trim().ToUpper().Replace(",", "");
            LocationMask = 0;
            for (int i = 0; i < Location.Length; i++)
            {
                // The same code as a bit: X gives 1 << 23 = 8388608, which is Mask.X.
                LocationMask |= (Mask)(1 << (char.Parse(Location.Substring(i, 1)) & 0x5F) - 65);
            }
            Arc = Arc.Trim().ToUpper().Replace(",", "");
            ArcMask = 0;
            for (int i = 0; i < Arc.Length; i++)
            {
                ArcMask |= (Mask)(1 << (char.Parse(Arc.Substring(i, 1)) & 0x5F) - 65);
            }
            Other = Other.Trim().ToUpper().Replace(",", "");
            OtherMask = 0;
            for (int i = 0; i < Other.Length; i++)
            {
                OtherMask |= (Mask)(1 << (char.Parse(Other.Substring(i, 1)) & 0x5F) - 65);
            }
        }

        /// <summary>
        /// returns queue string
        /// </summary>
        private string myLocationQueue = "";

        /// <summary>
        /// Queue just A to Z letters. (Example: "XYZUVW")
        /// </summary>
        public string LocationQueue
        {
            get
            {
                return myLocationQueue;
            }
            set
            {
                // Unlike SetMasks, the value is not trimmed or stripped of commas, so it must hold
                // letters only; case is still ignored through the 0x5F mask.
                myLocationQueue = value;
                myQueue = new int[value.Length];
                myLocation = new double[value.Length];
                // LocationMask is rebuilt from the queue, so only queued letters are tracked as
                // positions.
                LocationMask = 0;
                for (int i = 0; i < value.Length; i++)
                {
                    int Index = (char.Parse(value.Substring(i, 1)) & 0x5F) - 65;
                    myQueue[i] = Index;
                    LocationMask |= (Mask)(1 << Index);
                }
            }
        }

        /// <summary>
        /// Location Array of Queue
        /// </summary>
        public double[] Location
        {
            get
            {
                // Refreshes and returns the same array on each call, so a caller holding an
                // earlier result sees it overwritten.
                for (int i = 0; i < myQueue.Length; i++)
                {
                    myLocation[i] = DValue[myQueue[i]];
                }
                return myLocation;
            }
            set
            {
                // Keeps the caller's array as the buffer, so later gets write into it. The value
                // needs at least as many elements as the queue.
                myLocation = value;
                for (int i = 0; i < myQueue.Length; i++)
                {
                    DValue[myQueue[i]] = value[i];
                }
            }
        }

        private string myRemarks;
        public string Remarks
        {
            get
            {
                return myRemarks;
            }
            set
            {
                myRemarks = value;
                // Split once here so Open can test each line with StartsWith; the default gives
                // three prefixes: semicolon, slash and percent.
                myRemarksArray = value.Split(',');
            }
        }

        /// <summary>
        /// Open tests LocationMask first, then ArcMask. A letter in neither takes the float path
        /// whether or not it is in OtherMask, which Open does not read.
        /// </summary>
        public Mask LocationMask { get; set; }
        public Mask ArcMask { get; set; }
        public Mask OtherMask { get; set; }

        /// <summary>
        /// Latest double value per letter code, used for location and arc letters.
        /// </summary>
        private double[] DValue = new double[Letters];   // Letters[A..Z]
        /// <summary>
        /// Latest float value per letter code, used for every other letter.
        /// </summary>
        private float[] FValue = new float[Letters];
        /// <summary>
        /// Set by the Remarks setter, which the constructor calls, so Open finds it filled.
        /// </summary>
        private string[] myRemarksArray;
        /// <summary>
        /// Union of the masks of all lines since the last Open began; Contain reads it.
        /// </summary>
        private Mask myContain;
        /// <summary>
        /// Fixed culture number format, so numbers parse the same whatever the machine's current
        /// culture.
        /// </summary>
        private System.Globalization.NumberFormatInfo Format = System.Globalization.CultureInfo.GetCultureInfo(1033).NumberFormat;
        /// <summary>
        /// Used only in the error message of the stream overload.
        /// </summary>
        private string myFileName = "";

        /// <summary>
        /// Readed G-Code Line
        /// </summary>
        public string Text { get; set; }

        /// <summary>
        /// Readed G-Code File
        /// </summary>
        public string FileName { get; private set; }

        /// <summary>
        /// Open An G-Code File
        /// </summary>
        /// <param name="FileName"></param>
        /// <returns></returns>
        public bool Open(string FileName)
        {
            // Start 0 and Length int.MaxValue read the whole file from its first line.
            return Open(FileName, 0, int.MaxValue);
        }

        /// <summary>
        /// Open An G-Code File
        /// </summary>
        /// <param name="FileName"></param>
        /// <param name="Start"></param>
        /// <param name="Length"></param>
        /// <returns></returns>
        public bool Open(string FileName, int Start, int Length)
        {
            FileInfo File = new FileInfo(FileName);
            // A missing or empty file returns false without raising Begin or End.
            if (File.Exists && File.Length > 0)
            {
                // Set first so the error message inside the stream overload can name this file.
                myFileName = FileName;
                bool Result = Open(File.OpenText(), Start, Length);
                // Assigned only after the read, because the stream overload clears FileName to an
                // empty string.
                this.FileName = FileName;
                return Result;
            }
            return false;
        }

        /// <summary>
        /// if G90 or G91 set
        /// </summary>
        public bool Absolute { get; private set; }

        /// <summary>
        /// Open An G-Code File
        /// </summary>
        /// <param name="File"></param>
        /// <param name="Start"></param>
        /// <param name="Length"></param>
        /// <returns></returns>
        public bool Open(StreamReader File, int Start, int Length)
        {
            // Position starts at -2 because each line adds its length plus 2 for a two-character
            // line ending; after a first line of 10 characters it holds 10.
            int IntProgress = 0, Position = -2;
            // The stream must be seekable, since Length and Position are used; an empty stream
            // returns false before Begin is raised.
            if (File.BaseStream.Length != 0)
            {
                File.BaseStream.Position = 0;
            }
            else
            {
                return false;
            }
            // Per-run reset: the mode returns to absolute, the contained-letter set empties, and
            // every letter starts again at its offset.
            FileName = "";
            Absolute = true;
            myContain = 0;
            for (Index i = 0; (int)i < Letters; i++)
            {
                // Each letter starts at its offset rounded through float; with offsets left at 0,
                // every value starts at 0.
                DValue[(int)i] = FValue[(int)i] = Convert.ToSingle(myOffset[(int)i]);
            }
            // Begin fires before any line is skipped or read, so handlers can reset their own
            // state first.
            if (Begin != null) Begin();
            // Scales a character position to thousandths of the stream length; for a 10000-byte
            // stream each character counts 0.1.
            float Divider = 1000f / File.BaseStream.Length;
            // Start counts lines from 1: Start 3 skips two lines, and 0 or 1 skips none. Skipped
            // lines are not added to Position.
            while (Start > 1 && !File.EndOfStream)
            {
                Start--;
                File.ReadLine();
            }
            // Any exception in the loop closes the reader, raises End, shows an error box and
            // makes Open return false.
            try
            {
                while (!File.EndOfStream)
                {
                    Mask Mask = Mask.None;
                    string Line = File.ReadLine();
                    // Rewrites run before Text is set and before remark detection, so a rule can
                    // create or remove a remark prefix.
                    if (DicCount > 0)
                    {
                        for (int i = 0; i < DicCount; i++)
                        {
                            var Change = Dic[i];
                            if (Change.Append)
                            {
                                if (Line.Contains(Change.Original))
                                {
                                    Line += Change.Equivalent;
                                }
                            }
                            else
                            {
                                Line = Line.Replace(Change.Original, Change.Equivalent);
                            }
                        }
                    }
                    // Text holds the rewritten line, including remark lines that are blanked next.
                    Text = Line;
                    Position += Line.Length + 2;
                    // A blanked line gives no words, so BlockEnd reports true for it.
                    for (int i = 0; i < myRemarksArray.Length; i++)
                    {
                        if (Line.StartsWith(myRemarksArray[i]))
                        {
                            Line = "";
                            break;
                        }
                    }
                    // A letter in the last position has no room for a number and is not examined,
                    // and a one-character line gives no words.
                    for (int i = 0; i < Line.Length - 1; i++)
                    {
                        if (char.IsLetter(Line, i))
                        {
                            // Steps past the letter, so i now points at the first character of its
                            // number.
                            i++;
                            // Two adjacent letters make the line unrecognized. The mask is cleared
                            // and the rest of the line ignored, but values and events from earlier
                            // words stay: in X10 MSG, X is updated, then MS clears the mask, so no
                            // LocationChanged follows and BlockEnd reports true.
                            if (char.IsLetter(Line, i))
                            {
                                Mask = Mask.None;
                                break;
                            }
                            // x scans to the next letter or the end, so the number text is
                            // everything in between, spaces included; for G1 X5 the G word's text
                            // is 1 followed by a space.
                            int x = i;
                            while (x < Line.Length && !char.IsLetter(Line, x))
                            {
                                x++;
                            }
                            if (i != x)
                            {
                                // The letter sits one before i, since i was advanced past it.
                                int Code = (char.Parse(Line.Substring(i - 1, 1)) & 0x5F) - 65;
                                // Mask bit for this letter; for example, code 25 for Z gives
                                // 33554432.
                                Mask Addr = (Mask)((int)1 << Code);
                                // Location letters are scaled by their coefficient, then either
                                // set absolutely or added relatively.
                                if ((Addr & LocationMask) != 0)
                                {
                                    double Value;
                                    if (double.TryParse(Line.Substring(i, x - i), System.Globalization.NumberStyles.Float, Format, out Value))
                                    {
                                        Value *= myCoefficient[Code];
                                        // In absolute mode the offset is added, and the letter is
                                        // marked only when the result differs, so repeating X10 on
                                        // the next line leaves X out of that line's mask. Example:
                                        // X10 with coefficient 25.4 and offset 5 gives 259.
                                        if (Absolute)
                                        {
                                            Value += myOffset[Code];
                                            if (Code == (int)Index.Z)
                                            {
                                                Value = Math.Max(Value, ZLimit);
                                            }
                                            if (Value != DValue[Code])
                                            {
                                                DValue[Code] = Value;
                                                Mask |= Addr;
                                            }
                                        }
                                        else
                                        {
                                            // In relative mode a zero step is ignored and the
                                            // offset is not added; X2 with coefficient 1 moves X
                                            // from 259 to 261.
                                            if (Value != 0)
                                            {
                                                double NewValue = DValue[Code] + Value;
                                                if (Code == (int)Index.Z)
                                                {
                                                    // Z is clamped after the step is added, so a step
                                                    // below ZLimit leaves Z at ZLimit, and if Z already
                                                    // sits there it is not marked.
                                                    NewValue = Math.Max(NewValue, ZLimit);
                                                }
                                                if (NewValue != DValue[Code])
                                                {
                                                    DValue[Code] = NewValue;
                                                    Mask |= Addr;
                                                }
                                            }
                                        }
                                    }
                                }
                                else
                                {
                                    // Arc letters are stored and marked on every parsed word, even
                                    // when unchanged, and ZLimit does not apply to them.
                                    if ((Addr & ArcMask) != 0)
                                    {
                                        double Value;
                                        if (double.TryParse(Line.Substring(i, x - i), System.Globalization.NumberStyles.Float, Format, out Value))
                                        {
                                            // Example: I5 with coefficient 2 and offset 1 stores
                                            // 11.
                                            DValue[Code] = Value * myCoefficient[Code] + myOffset[Code];
                                            Mask |= Addr;
                                        }
                                    }
                                    else
                                    {
                                        // Remaining letters are parsed as float into FValue, and
                                        // the events below fire for every parsed word, even when
                                        // the value repeats.
                                        float Value;
                                        if (float.TryParse(Line.Substring(i, x - i), System.Globalization.NumberStyles.Float, Format, out Value))
                                        {
                                            FValue[Code] = Value;
                                            Mask |= Addr;
                                            // Only E, F, G, M, P, S and T have events; other
                                            // letters, such as N or Q, are stored and marked
                                            // silently.
                                            switch ((Index)Code)
                                            {
                                                case Index.G:
                                                    // G90 and G91 switch the mode for the location words
                                                    // that follow, including later words on the same
                                                    // line.
                                                    if (Value == 90)
                                                    {
                                                        Absolute = true;
                                                    }
                                                    else if (Value == 91)
                                                    {
                                                        Absolute = false;
                                                    }
                                                    else if (ReplaceG2G3)
                                                    {
                                                        // The swap applies only to the value passed to
                                                        // GChanged; FValue and the G accessor keep the
                                                        // number from the file.
                                                        if (Value == 2)
                                                        {
                                                            Value = 3;
                                                        }
                                                        else if (Value == 3)
                                                        {
                                                            Value = 2;
                                                        }
                                                    }
                                                    if (GChanged != null) GChanged((int)Value);
                                                    break;
                                                case Index.M:
                                                    if (MChanged != null) MChanged((int)Value);
                                                    break;
                                                case Index.E:
                                                    if (EChanged != null) EChanged((float)Value);
                                                    break;
                                                case Index.T:
                                                    if (TChanged != null) TChanged((int)Value);
                                                    break;
                                                case Index.S:
                                                    if (SChanged != null) SChanged((float)Value);
                                                    break;
                                                case Index.F:
                                                    if (FChanged != null) FChanged((float)Value);
                                                    break;
                                                case Index.P:
                                                    if (PChanged != null) PChanged((int)Value);
                                                    break;
                                            }
                                        }
                                        else
                                        {
                                            // A letter followed by a space and text that does not
                                            // parse, as in G X5, stores 0 and marks the letter
                                            // without raising its event; other unparsable text
                                            // leaves the letter unmarked.
                                            if (char.IsSeparator(Line, i))
                                            {
                                                FValue[Code] = 0;
                                                Mask |= Addr;
                                            }
                                        }
                                    }
                                }
                            }
                            // Resumes at the next letter, since the loop's i++ lands on x.
                            i = x - 1;
                        }
                    }
                    // A cleared mask adds nothing, so letters from an unrecognized line do not
                    // count for Contain.
                    myContain |= Mask;
                    // Raised once per line with all marked letters, Other bits included, and only
                    // when at least one location or arc bit is set.
                    if ((Mask & (LocationMask | ArcMask)) != 0 && LocationChanged != null)
                    {
                        LocationChanged(Mask);
                    }
                    if (BlockEnd != null)
                    {
                        // True means the line marked no word: blank, remark, unrecognized, or
                        // every absolute location word repeating its value.
                        BlockEnd(Mask == Mask.None);
                    }
                    // Progress is in thousandths and is reported only when the rounded value
                    // changes; after 48 characters of a 10000-byte stream, Gup is 5 and 0.005 is
                    // reported.
                    int Gup = Convert.ToInt32(Position * Divider);
                    if (Gup != IntProgress)
                    {
                        IntProgress = Gup;
                        if (Progress != null)
                        {
                            Progress(0.001f * Gup);
                        }
                    }
                    // Length counts processed lines after Start: Length 1 reads one line, and 0 or
                    // less still reads one, since the check follows processing.
                    if(--Length <= 0)
                    {
                        break;
                    }
                }
                // The reader is closed here on success as well as on failure, so it cannot be read
                // again after Open.
                File.Close();
                if (End != null)
                {
                    End();
                }
                return true;
            }
            catch
            {
                File.Close();
                if (End != null)
                {
                    End();
                }
                // The name shown is the last one given to Open(string), since the stream overload
                // does not set myFileName.
                MessageBox.Show("\"" + Path.GetFileName(myFileName) + "\" File Error.", Application.ProductName,
                    MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }
        }

        // Variable Accessors.

        /// <summary>
        /// Current E Value
        /// </summary>
        public float E
        {
            get { return FValue[(int)Index.E]; }
            set { FValue[(int)Index.E] = value; }
        }

        /// <summary>
        /// Current Feed Rate (F)
        /// </summary>
        public float F
        {
            get { return FValue[(int)Index.F]; }
            set { FValue[(int)Index.F] = value; }
        }

        /// <summary>
        /// Current General Function (G)
        /// </summary>
        public int G
        {
            // The stored float is truncated toward zero, and ReplaceG2G3 does not affect it.
            get { return (int)FValue[(int)Index.G]; }
            set { FValue[(int)Index.G] = value; }
        }

        /// <summary>
        /// Current Integer User Variable (P)
        /// </summary>
        public int P
        {
            get { return (int)FValue[(int)Index.P]; }
            set { FValue[(int)Index.P] = value; }
        }

        /// <summary>
        /// Current User Variable (Q)
        /// </summary>
        public float Q
        {
            get { return FValue[(int)Index.Q]; }
            set { FValue[(int)Index.Q] = value; }
        }

        // Current Location Accessors.

        /// <summary>
        /// Current Location A
        /// </summary>
        public double A
        {
            // Setting a location letter changes the value the next absolute word is compared with;
            // the next Open resets it to its offset.
            get { return DValue[(int)Index.A]; }
            set { DValue[(int)Index.A] = value; }
        }

        /// <summary>
        /// Current Location B
        /// </summary>
        public double B
        {
            get { return DValue[(int)Index.B]; }
            set { DValue[(int)Index.B] = value; }
        }

        /// <summary>
        /// Current Location C
        /// </summary>
        public double C
        {
            get { return DValue[(int)Index.C]; }
            set { DValue[(int)Index.C] = value; }
        }

        /// <summary>
        /// Current Location I
        /// </summary>
        public double I
        {
            // Arc values hold whatever the last word set; they are not cleared between lines.
            get { return DValue[(int)Index.I]; }
            set { DValue[(int)Index.I] = value; }
        }

        /// <summary>
        /// Current Location J
        /// </summary>
        public double J
        {
            get { return DValue[(int)Index.J]; }
            set { DValue[(int)Index.J] = value; }
        }

        /// <summary>
        /// Current Location K
        /// </summary>
        public double K
        {
            get { return DValue[(int)Index.K]; }
            set { DValue[(int)Index.K] = value; }
        }

        /// <summary>
        /// Current Location R
        /// </summary>
        public double R
        {
            get { return DValue[(int)Index.R]; }
            set { DValue[(int)Index.R] = value; }
        }

        /// <summary>
        /// Current Location X
        /// </summary>
        public double X
        {
            get { return DValue[(int)Index.X]; }
            set { DValue[(int)Index.X] = value; }
        }

        /// <summary>
        /// Current Location Y
        /// </summary>
        public double Y
        {
            get { return DValue[(int)Index.Y]; }
            set { DValue[(int)Index.Y] = value; }
        }

        /// <summary>
        /// Current Location Z
        /// </summary>
        public double Z
        {
            get { return DValue[(int)Index.Z]; }
            set { DValue[(int)Index.Z] = value; }
        }

        /// <summary>
        /// Current Location U
        /// </summary>
        public double U
        {
            get { return DValue[(int)Index.U]; }
            set { DValue[(int)Index.U] = value; }
        }

        /// <summary>
        /// Current Location V
        /// </summary>
        public double V
        {
            get { return DValue[(int)Index.V]; }
            set { DValue[(int)Index.V] = value; }
        }

        /// <summary>
        /// Current Location W
        /// </summary>
        public double W
        {
            get { return DValue[(int)Index.W]; }
            set { DValue[(int)Index.W] = value; }
        }

        /// <summary>
        /// Set Location Factor for Current File
        /// </summary>
        /// <param name="Characheter">Letter code.</param>
        /// <param name="Factor">Factor.</param>
        public void SetCoefficient(string Characheter, double Factor)
        {
            Characheter = Characheter.Trim();
            // Trimmed input must be exactly one character, and other lengths are ignored. The
            // factor scales location and arc words read by later Open calls; other letters ignore
            // it.
            if (Characheter.Length != 1) return;
            myCoefficient[(char.Parse(Characheter) & 0x5F) - 65] = Factor;
        }

        /// <summary>
        /// Get Coefficient of Character
        /// </summary>
        /// <param name="Characheter">Character(A..Z)</param>
        /// <returns></returns>
        public double GetCoefficient(string Characheter)
        {
            Characheter = Characheter.Trim();
            // A bad argument returns 0, whereas an unset letter returns 1.
            if (Characheter.Length != 1) return 0;
            return myCoefficient[(char.Parse(Characheter) & 0x5F) - 65];
        }

        /// <summary>
        /// Per-letter multipliers, all 1 after ClearCoefficient.
        /// </summary>
        private double[] myCoefficient = new double[Letters];

        /// <summary>
        /// Clear All Coefficients
        /// </summary>
        public void ClearCoefficient()
        {
            for (int i = 0; i < myCoefficient.Length; i++)
            {
                // Resets to 1, the neutral factor, rather than 0.
                myCoefficient[i] = 1;
            }
        }

        /// <summary>
        /// Set Offset of Location for Current File
        /// </summary>
        /// <param name="Characheter">Character(A..Z)</param>
        /// <param name="Value">Offset</param>
        public void SetOffset(string Characheter, double Value)
        {
            Characheter = Characheter.Trim();
            if (Characheter.Length != 1) return;
            // The offset is added to absolute location values and to arc values, and it is each
            // letter's starting value at every Open; relative steps do not use it.
            myOffset[(char.Parse(Characheter) & 0x5F) - 65] = Value;
        }

        /// <summary>
        /// Get Offset of Character
        /// </summary>
        /// <param name="Characheter">Character(A..Z)</param>
        /// <returns></returns>
        public double GetOffset(string Characheter)
        {
            Characheter = Characheter.Trim();
            // A bad argument returns 0, the same as an unset offset.
            if (Characheter.Length != 1) return 0;
            return myOffset[(char.Parse(Characheter) & 0x5F) - 65];
        }

        private double[] myOffset = new double[Letters];

        /// <summary>
        /// Clear All Offsets
        /// </summary>
        public void ClearOffset()
        {
            // Values already read are unchanged; the new offsets apply from the next Open.
            for (int i = 0; i < myOffset.Length; i++)
            {
                myOffset[i] = 0;
            }
        }

        /// <summary>
        /// returns false if file not contain the letter (Char A..Z)
        /// </summary>
        /// <param name="Characheter">Letter (A..Z)</param>
        /// <returns></returns>
        public bool Contain(string Characheter)
        {
            // Reports whether the letter was marked on any line of the last Open; input other than
            // one character returns false.
            Characheter = Characheter.Trim();
            if (Characheter.Length != 1) return false;
            int Code = (char.Parse(Characheter) & 0x5F) - 65;
            return ((myContain & (Mask)(1 << Code)) != 0);
        }

        /// <summary>
        /// When true, G2 and G3 are swapped in GChanged events.
        /// </summary>
        public bool ReplaceG2G3 { get; set; }
        /// <summary>
        /// Lower bound for Z, applied in both absolute and relative mode; it defaults to the
        /// smallest double.
        /// </summary>
        public double ZLimit { get; set; }
    }
}
