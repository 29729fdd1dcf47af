/*
 * A named set of display units with one current selection, used to turn raw numbers into text.
 * Units are stored under string keys and numbered by Index in the order they were added.
 * SelectUnit, SelectNextUnit and the index lookups all move through that numbering. Changing the
 * selection raises UnitChanged with the old and new unit, and reselecting the current unit raises
 * nothing. GetText multiplies by the selected unit's factor, formats the result and appends the
 * unit name. A unit must be selected before GetText or SelectNextUnit is called.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace MelneNex
{
    public class Units
    {
        Dictionary<string, Unit> myUnits = new Dictionary<string, Unit>();

        public delegate void UnitChangedEvent(Unit OldUnit, Unit NewUnit);
        public event UnitChangedEvent UnitChanged;

        public void AddUnit(string Key, string Name, double Factor, string Format, Image Image, string Description, object Object)
        {
            try
            {
                Unit temp = new Unit(Name, Factor, Format, Image, Description, Object);
                // Index is the count before adding, so units are numbered 0, 1, 2 in the order
                // they were added.
                temp.Index = myUnits.Count;
                // A duplicate key makes Add throw. The catch shows the message and the unit is not
                // stored.
                myUnits.Add(Key, temp);
            }
            catch (System.Exception exception) { MessageBox.Show(exception.Message); }
        }

        public void AddUnit(string Key, string Name, double Factor, string Format, Image Image)
        {
            try
            {
                Unit temp = new Unit(Name, Factor, Format, Image, "", null);
                temp.Index = myUnits.Count;
                myUnits.Add(Key, temp);
            }
            catch (System.Exception exception) { MessageBox.Show(exception.Message); }
        }

        public Unit SelectedUnit { get; set; }

        public Unit SelectUnit(int Index)
        {
            // The index is turned into a key through the dictionary's key sequence, and then the
            // key overload does the selection.
            return SelectUnit(myUnits.Keys.ToArray()[Index]);
        }

        public Unit SelectUnit(string Key)
        {
            // An unknown key throws KeyNotFoundException. On the first selection the handler
            // receives null as the old unit.
            if (myUnits[Key] != SelectedUnit)
            {
                Unit temp = SelectedUnit;
                SelectedUnit = myUnits[Key];
                if (UnitChanged != null) UnitChanged(temp, SelectedUnit);
            }
            return SelectedUnit;
        }

        public string[] GetKeys()
        {
            return myUnits.Keys.ToArray();
        }

        public int UnitCount { get { return myUnits.Count; } }

        public Unit GetUnit(int Index)
        {
            return myUnits[myUnits.Keys.ToArray()[Index]];
        }

        public Unit GetUnit(string Key)
        {
            return myUnits[Key];
        }

        public Unit SelectNextUnit()
        {
            // Wraps from the last unit back to the first, e.g. with 3 units, Index 2 leads to 0.
            int Index = SelectedUnit.Index + 1;
            if (Index >= myUnits.Count) Index = 0;
            return SelectUnit(Index);
        }

        /// <summary>
        /// E.g. with Factor 1000, Format "0.0" and Name "mm", the value 2.5 becomes "2500.0mm". The
        /// float overload uses SingleFactor.
        /// </summary>
        public string GetText(float Value) { return (Value * SelectedUnit.SingleFactor).ToString(SelectedUnit.Format) + SelectedUnit.Name; }

        public string GetText(double Value) { return (Value * SelectedUnit.SingleFactor).ToString(SelectedUnit.Format) + SelectedUnit.Name; }

        /// <summary>
        /// Holds a unit's display data. Each factor is stored in double and float form, together
        /// with its reciprocal.
        /// </summary>
        public class Unit
        {
            public string Name;
            public double Factor;
            public double IFactor;
            public float SingleFactor;
            public float ISingleFactor;
            public int Index { get; internal set; }
            public Image Image;
            public string Description;
            public object Object;
            public string Format;

            public Unit(string Name, double Factor, string Format, Image Image, string Description, object Object)
            {
                this.Name = Name;
                this.Factor = Factor;
                // The reciprocal converts displayed values back. A Factor of 0 gives infinity here
                // instead of an exception.
                this.IFactor = 1 / this.Factor;
                this.Format = Format;
                // Float copies let float values be scaled without widening them to double.
                SingleFactor = System.Convert.ToSingle(Factor);
                ISingleFactor = System.Convert.ToSingle(IFactor);
                this.Image = Image;
                this.Description = Description;
                this.Object = Object;
            }
        }
    }
}
