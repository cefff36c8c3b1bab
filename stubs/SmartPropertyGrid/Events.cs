// Stand-in for VisualHint.SmartPropertyGrid: the grid's event arguments and handlers.
using System;

namespace VisualHint.SmartPropertyGrid
{
    public class PropertyEventArgs : EventArgs
    {
        public PropertyEventArgs(PropertyEnumerator propEnum)
        {
            PropertyEnum = propEnum;
        }

        public PropertyEnumerator PropertyEnum { get; }
    }

    /// <summary>Raised after the user changed a value through its feel.</summary>
    public class PropertyChangedEventArgs : PropertyEventArgs
    {
        public PropertyChangedEventArgs(PropertyEnumerator propEnum, int selectedIndex) : base(propEnum)
        {
            SelectedIndex = selectedIndex;
        }

        /// <summary>Index of the new value among the displayed values (list feels), else -1.</summary>
        public int SelectedIndex { get; }
    }

    public class PropertySelectedEventArgs : PropertyEventArgs
    {
        public PropertySelectedEventArgs(PropertyEnumerator propEnum) : base(propEnum) { }
    }

    /// <summary>Raised by the button feel; a handler that changed the value sets PropertyChanged.</summary>
    public class PropertyButtonClickedEventArgs : PropertyEventArgs
    {
        public PropertyButtonClickedEventArgs(PropertyEnumerator propEnum) : base(propEnum) { }

        public bool PropertyChanged { get; set; }
    }

    /// <summary>Asks the choices a list feel offers for a property.</summary>
    public class DisplayedValuesNeededEventArgs : PropertyEventArgs
    {
        public DisplayedValuesNeededEventArgs(PropertyEnumerator propEnum) : base(propEnum) { }

        public object[] DisplayedValues { get; set; }
    }

    /// <summary>Raised when an edited value is checked: Valid false means it was refused, Message tells why.</summary>
    public class ValueValidationEventArgs : PropertyEventArgs
    {
        public ValueValidationEventArgs(PropertyEnumerator propEnum, object value, bool valid, string message) : base(propEnum)
        {
            Value = value;
            Valid = valid;
            Message = message;
        }

        public object Value { get; }
        public bool Valid { get; }
        public string Message { get; }
    }

    public delegate void PropertyChangedEventHandler(object sender, PropertyChangedEventArgs e);
}
