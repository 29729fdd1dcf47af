/*
 * Draws a title followed by one text line per selected axis, each showing that axis's current
 * location from Interface.SolteZa, optionally as an offset from the main path's reference.
 * Initialize parses a comma-separated axis list into Items entries that carry three sign-specific
 * format strings, links each to its main-path slot, then calls the size handler to lay out
 * positions. The size handler places the title and spaces the lines evenly. Paint reads the live
 * locations on every repaint and picks a format by sign.
 */
using System;
using System.Windows.Forms;
using System.Drawing;

namespace RadTPro
{
    internal partial class LocationBox : UserControl
    {
        public LocationBox()
        {
            InitializeComponent();
            SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
        }

        Point TLocate = new Point(0, 0);

        private void LocationBox_SizeChanged(object sender, System.EventArgs e)
        {
            // The title position is reset before the early return, so with no items the title is
            // still drawn near the top-left corner.
            TLocate = new Point(10, 10);
            if (ItemsCount == 0) return;
            int i = 0;
            // The widest zero-format string, measured as that many '0' characters in the control
            // font, sets one column width that centers every line horizontally.
            foreach (Items I in Item)
                if (I.ZFormat.Length > i)
                    i = I.ZFormat.Length;
            SizeF S = CreateGraphics().MeasureString(new string('0', i), Font);
            // o is 1 when a title exists and 0 otherwise, so the title takes one row slot.
            int o = System.Math.Sign(myTitle.Length);
            // Example: Height 300, a measured line height of 40, 3 items and a title give h = 260
            // / 4 = 65, the title at y 33 and the items at y 99, 164 and 229.
            float h = (Height - S.Height) / (ItemsCount + o);
            TLocate = new Point(Convert.ToInt32((Width - S.Width) * 0.5F), 1 + Convert.ToInt32((h - 0) * 0.5F));
            // An index loop is used because Items is a struct, so assigning Locate through a
            // foreach variable would not reach the array.
            for (int j = 0; j < ItemsCount; j++)
                Item[j].Locate = new Point(TLocate.X, 1 + TLocate.Y + Convert.ToInt32((j + o) * h));
        }

        Items[] Item;
        int ItemsCount;
        private Brush myBrush = Brushes.Black;

        string myTitle;

        /// <summary>
        /// Returns with nothing changed while Interface.SolteZa is null; list entries that
        /// Interface.GetAxisIndex rejects are dropped before any item is built.
        /// </summary>
        public void Initialize(string Title, string Format, string Axes)
        {
            if (Interface.SolteZa == null) return;
            myTitle = Title;
            Pen P = new Pen(ForeColor);
            // The text brush comes from ForeColor at the time of this call.
            myBrush = P.Brush;
            Axes = Axes.Trim();
            object[] AD = Axes.Split(",".ToCharArray());
            System.Collections.Generic.List<string> A = new System.Collections.Generic.List<string>();
            foreach (string s in AD)
            {
                if (Interface.GetAxisIndex(s) >= 0)
                    A.Add(s);
            }
            AD = A.ToArray();
            if (Axes.Length > 0)
            {
                Item = new Items[6];
                ItemsCount = AD.Length;
                JalreRio.Driver RP = Interface.SolteZa;
                string s; string name; string unit;
                for (int i = 0; i < ItemsCount; i++)
                {
                    // Each entry is either a 1-based axis number or text containing an axis name.
                    s = AD[i].ToString().Trim().ToUpper();
                    Items Z = new Items();
                    if (Interface.SolteZa.MainPath.Axes[Z.Axis] == null) { ItemsCount = 0; Item = null; return; }
                    // TryParse leaves 0 when the entry is not a number, which sends it to the name
                    // search; a number n selects axis index n - 1.
                    int.TryParse(s, out Z.Axis);
                    if(Z.Axis == 0)
                    {
                        foreach (JalreRio.Axis _s in Interface.SolteZa.Axes)
                            if (s.Contains(_s.Name.ToUpper()))
                            {
                                Z.Axis = _s.Index;
                                break;
                            }
                    }
                    else
                        Z.Axis=Z.Axis - 1;
                    name = RP.Axes[Z.Axis].Name;
                    unit = " " + RP.Axes[Z.Axis].Unit;
                    // Name and unit are part of the numeric format string itself, so a single
                    // ToString call produces the whole line.
                    Z.NFormat = name + " -" + Format + unit;
                    Z.ZFormat = name + "  " + Format + unit;
                    Z.PFormat = name + " +" + Format + unit;
                    // -1 means no main-path slot, and relative mode then shows the absolute
                    // location.
                    Z.Relation = -1;
                    Item[i] = Z;
                }
                // The array is trimmed to the number of accepted axes.
                System.Array.Resize<Items>(ref Item, ItemsCount);
            }
            // Where several main-path slots hold the item's axis, the last one is kept as
            // Relation.
            for (int i = 0; i < ItemsCount; i++)
                for (int j = 0; j < Interface.SolteZa.MainPath.AxisCount; j++)
                    if ((Interface.SolteZa.MainPath.Axes[j] != null) && (Interface.SolteZa.MainPath.Axes[j].Index == Item[i].Axis))
                        Item[i].Relation = j;
            // The new items have no positions yet, so layout runs at once.
            LocationBox_SizeChanged(null, null);
        }
        public bool Relative { get; set; }

        private void LocationBox_Paint(object sender, PaintEventArgs e)
        {
            e.Graphics.DrawString(myTitle, Font, myBrush, TLocate);
            if (Relative)
            {
                if (Item == null) return;
                double l;
                foreach (Items I in Item)
                {
                    l = Interface.SolteZa.Location[I.Axis];
                    // In relative mode the main-path reference of the linked slot is subtracted
                    // first.
                    if (I.Relation >= 0) l -= Interface.SolteZa.MainPath.Reference[I.Relation];
                    // A negative value is drawn as its magnitude under the minus format, so the
                    // sign shown comes from the format text.
                    if (l > 0)
                        e.Graphics.DrawString(l.ToString(I.PFormat), Font, myBrush, I.Locate);
                    else if (l < 0)
                        e.Graphics.DrawString((-l).ToString(I.NFormat), Font, myBrush, I.Locate);
                    else
                        e.Graphics.DrawString(l.ToString(I.ZFormat), Font, myBrush, I.Locate);
                }
            }
            else
            {
                if (Item == null) return;
                double l;
                foreach (Items I in Item)
                {
                    l = Interface.SolteZa.Location[I.Axis];
                    if (l > 0)
                        e.Graphics.DrawString(l.ToString(I.PFormat), Font, myBrush, I.Locate);
                    else if (l < 0)
                        e.Graphics.DrawString((-l).ToString(I.NFormat), Font, myBrush, I.Locate);
                    else
                        e.Graphics.DrawString(l.ToString(I.ZFormat), Font, myBrush, I.Locate);
                }

            }
        }

        struct Items
        {
            public string ZFormat;
            public string PFormat;
            public string NFormat;
            public Point Locate;
            public int Axis;
            public int Relation;
        }
    }
}
