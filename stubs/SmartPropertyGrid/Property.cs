// Stand-in for VisualHint.SmartPropertyGrid: the property tree (Property, PropertyValue, PropertyEnumerator).
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;

namespace VisualHint.SmartPropertyGrid
{
    /// <summary>
    /// One row of the grid: a category (no value) or a property holding a PropertyValue.
    /// </summary>
    public class Property
    {
        internal PropertyGrid Grid;
        internal Property Parent;
        internal readonly List<Property> Children = new List<Property>();
        internal PropertyRow Row;
        private PropertyFeel _feel;
        private int _imageIndex = -1;
        private int _heightMultiplier = 1;
        private string _comment;
        private bool _enabled = true;
        private bool _visible = true;

        internal Property(PropertyGrid grid, Property parent, int id, string displayName, PropertyValue value)
        {
            Grid = grid;
            Parent = parent;
            Id = id;
            DisplayName = displayName;
            Value = value;
            if (value != null)
                value.Owner = this;
        }

        public int Id { get; }
        public string DisplayName { get; }
        public string Name { get { return DisplayName; } }
        public object Tag { get; set; }
        public PropertyValue Value { get; }
        public bool IsCategory { get { return Value == null; } }
        public bool Selected { get { return Grid != null && Grid.SelectedProperty == this; } }

        /// <summary>The in-place editor open on this row, or null.</summary>
        public Control InPlaceCtrlInAction { get { return Row != null ? Row.Editor : null; } }

        public string Comment
        {
            get { return _comment; }
            set { _comment = value; Changed(false); }
        }

        public int ImageIndex
        {
            get { return _imageIndex; }
            set { _imageIndex = value; Changed(false); }
        }

        public int HeightMultiplier
        {
            get { return _heightMultiplier; }
            set { _heightMultiplier = Math.Max(1, value); Changed(true); }
        }

        public PropertyFeel Feel
        {
            get { return _feel; }
            set { _feel = value; Changed(false); }
        }

        public PropertyLook Look
        {
            get { return Value != null ? Value.Look : null; }
            set { if (Value != null) Value.Look = value; }
        }

        public bool Enabled
        {
            get { return _enabled && (Parent == null || Parent.Enabled); }
            set { _enabled = value; Changed(false); }
        }

        public bool Visible
        {
            get { return _visible; }
            set { _visible = value; Changed(true); }
        }

        public bool ReadOnly
        {
            get { return Value != null && Value.ReadOnly; }
        }

        internal int Depth
        {
            get { return Parent == null ? 0 : Parent.Depth + 1; }
        }

        internal void Changed(bool layout)
        {
            if (Grid != null)
                Grid.OnPropertyAspectChanged(this, layout);
        }
    }

    /// <summary>
    /// The value of a property: the current object, its display strings, look, validator and images.
    /// </summary>
    public class PropertyValue
    {
        internal Property Owner;
        private object _value;
        private PropertyLook _look;
        private ImageList _imageList;
        private Size _imageSize = new Size(16, 16);
        private object[] _displayedValues;
        internal bool DisplayedValuesResolved;
        private readonly object _container;
        private readonly PropertyInfo _member;

        internal PropertyValue(Type type, object value, bool readOnly)
        {
            UnderlyingType = type ?? (value != null ? value.GetType() : typeof(string));
            _value = value;
            PreviousValue = value;
            ReadOnly = readOnly;
        }

        internal PropertyValue(object container, PropertyInfo member, bool readOnly)
            : this(member.PropertyType, (object)null, readOnly || !member.CanWrite)
        {
            _container = container;
            _member = member;
        }

        public Type UnderlyingType { get; }
        public bool ReadOnly { get; set; }
        public object PreviousValue { get; private set; }
        public PropertyValidatorBase Validator { get; set; }

        public PropertyLook Look
        {
            get { return _look; }
            set { _look = value; Notify(); }
        }

        public ImageList ImageList
        {
            get { return _imageList; }
            set { _imageList = value; Notify(); }
        }

        public Size ImageSize
        {
            get { return _imageSize; }
            set { _imageSize = value; Notify(); }
        }

        /// <summary>The choices of the list feels, asked to the grid (DisplayedValuesNeeded) the first time they are needed.</summary>
        public object[] DisplayedValues
        {
            get
            {
                if (!DisplayedValuesResolved && Owner != null && Owner.Grid != null)
                {
                    DisplayedValuesResolved = true;
                    _displayedValues = Owner.Grid.RaiseDisplayedValuesNeeded(Owner);
                }
                return _displayedValues;
            }
        }

        public object GetValue()
        {
            return _member != null ? _member.GetValue(_container, null) : _value;
        }

        /// <summary>Sets the value from code (converted to the underlying type); raises no event.</summary>
        public void SetValue(object value)
        {
            object v = ConvertToUnderlying(value);
            PreviousValue = GetValue();
            if (_member != null)
                _member.SetValue(_container, v, null);
            else
                _value = v;
            Notify();
        }

        public string DisplayStringWithoutLook
        {
            get { return ToDisplay(GetValue()); }
        }

        public string DisplayString
        {
            get { return _look != null ? _look.GetDisplayString(this) : DisplayStringWithoutLook; }
        }

        /// <summary>Index of the current value among the displayed values, or -1.</summary>
        public int SelectedIndex
        {
            get
            {
                object[] values = DisplayedValues;
                if (values == null)
                    return -1;
                object current = GetValue();
                if (UnderlyingType.IsEnum && !IsFlags && current != null)
                {
                    int i = Array.IndexOf(Enum.GetValues(UnderlyingType), current);
                    if (i >= 0 && i < values.Length)
                        return i;
                }
                string s = DisplayStringWithoutLook;
                for (int i = 0; i < values.Length; i++)
                    if (values[i] != null && String.Equals(values[i].ToString().Trim(), s.Trim(), StringComparison.CurrentCultureIgnoreCase))
                        return i;
                return -1;
            }
        }

        internal bool IsFlags
        {
            get { return UnderlyingType.IsEnum && UnderlyingType.IsDefined(typeof(FlagsAttribute), false); }
        }

        internal string ToDisplay(object value)
        {
            if (value == null)
                return String.Empty;
            if (value is string)
                return (string)value;
            try
            {
                return TypeDescriptor.GetConverter(UnderlyingType).ConvertToString(value);
            }
            catch (Exception)
            {
                return value.ToString();
            }
        }

        /// <summary>Turns a value (most often the text of an editor) into the underlying type; throws when it can't.</summary>
        internal object ConvertToUnderlying(object value)
        {
            if (value == null || UnderlyingType.IsInstanceOfType(value))
                return value;
            if (UnderlyingType.IsEnum && !(value is string))
                return Enum.ToObject(UnderlyingType, value);
            string text = value.ToString();
            if (UnderlyingType == typeof(string))
                return text;
            return TypeDescriptor.GetConverter(UnderlyingType).ConvertFromString(text.Trim());
        }

        private void Notify()
        {
            if (Owner != null)
                Owner.Changed(false);
        }
    }

    /// <summary>
    /// Points at one property of the grid; Property is null when it points nowhere (a search that found nothing).
    /// Moves through the tree depth first.
    /// </summary>
    public class PropertyEnumerator
    {
        private readonly PropertyGrid _grid;

        internal PropertyEnumerator(PropertyGrid grid, Property property)
        {
            _grid = grid;
            Property = property;
        }

        public Property Property { get; private set; }

        public PropertyEnumerator Parent
        {
            get { return new PropertyEnumerator(_grid, Property != null ? Property.Parent : null); }
        }

        /// <summary>The enumerator over the visible rows, placed on this property.</summary>
        public PropertyEnumerator GetVisibleDeepEnumerator()
        {
            return new PropertyEnumerator(_grid, Property);
        }

        /// <summary>Moves to the next property, depth first; false at the end.</summary>
        public bool MoveNext()
        {
            if (Property == null)
                return false;
            List<Property> order = _grid.AllProperties();
            int i = order.IndexOf(Property);
            Property = (i >= 0 && i + 1 < order.Count) ? order[i + 1] : null;
            return Property != null;
        }

        public override bool Equals(object obj)
        {
            PropertyEnumerator other = obj as PropertyEnumerator;
            return other != null && other.Property == Property;
        }

        public override int GetHashCode()
        {
            return Property != null ? Property.GetHashCode() : 0;
        }
    }
}
