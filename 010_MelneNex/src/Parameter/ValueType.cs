namespace MelneNex.Parameter
{
    using System;

    /// <summary>
    /// A named kind of key value: its base type, optional bounds, the pick list split on "|" and
    /// the text shown beside the key.
    /// </summary>
    public class ValueType
    {
        private object myMin, myMax;
        public string Name { get; private set; }
        public BaseType BaseType { get; set; }
        /// <summary>
        /// Bounds are kept in the base type (an int bound of a Double type becomes a double), so
        /// Key can unbox them directly. Set BaseType first.
        /// </summary>
        public object Min { get { return myMin; } set { myMin = ToBaseType(value); } }
        public object Max { get { return myMax; } set { myMax = ToBaseType(value); } }
        public string[] List { get; set; }
        public bool ReadOnly { get; set; }
        public string Description { get; set; }
        public ValueType(string Name, BaseType BaseType, object Min, object Max, string List, bool ReadOnly, string Description)
        {
            this.Name = Name;
            this.BaseType = BaseType;
            this.Min = Min;
            this.Max = Max;
            this.List = List == null ? null : List.Split('|');
            this.ReadOnly = ReadOnly;
            this.Description = Description;
        }
        private object ToBaseType(object Value)
        {
            if (Value == null)
                return null;
            switch (BaseType)
            {
                case BaseType.Double: return Convert.ToDouble(Value, Manager.Culture);
                case BaseType.Int: return Convert.ToInt32(Value, Manager.Culture);
                default: return Value;
            }
        }
    }
}
