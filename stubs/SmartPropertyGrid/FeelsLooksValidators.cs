// Stand-in for VisualHint.SmartPropertyGrid: feels (in-place editors), looks (display formats) and validators.
using System;
using System.Windows.Forms;

namespace VisualHint.SmartPropertyGrid
{
    /// <summary>
    /// How a value is edited; the grid registers one per name (PropertyGrid.FeelEdit ...) and
    /// builds the in-place editor from it when the row is selected.
    /// </summary>
    public class PropertyFeel
    {
        internal PropertyFeel(string name)
        {
            Name = name;
        }

        public string Name { get; }

        public override string ToString()
        {
            return Name;
        }
    }

    /// <summary>How a value is shown.</summary>
    public class PropertyLook
    {
        public virtual string GetDisplayString(PropertyValue value)
        {
            return value.DisplayStringWithoutLook;
        }
    }

    /// <summary>Mask of the masked-edit feel (MaskedTextBox syntax: 9 digit, C any character).</summary>
    public class PropertyMaskedEditLook : PropertyLook
    {
        public PropertyMaskedEditLook(string mask) : this(mask, '_') { }

        public PropertyMaskedEditLook(string mask, char promptChar)
        {
            Mask = mask;
            PromptChar = promptChar;
        }

        public string Mask { get; }
        public char PromptChar { get; }
    }

    /// <summary>Date/time format of the datetime feel, e.g. "HH:mm:ss".</summary>
    public class PropertyDateTimeLook : PropertyLook
    {
        public PropertyDateTimeLook() : this("G") { }

        public PropertyDateTimeLook(string format)
        {
            Format = format;
        }

        public string Format { get; }

        public override string GetDisplayString(PropertyValue value)
        {
            object v = value.GetValue();
            return v is DateTime ? ((DateTime)v).ToString(Format) : value.DisplayStringWithoutLook;
        }
    }

    /// <summary>Shows an enum or bool value as check boxes.</summary>
    public class PropertyCheckboxLook : PropertyLook
    {
    }

    /// <summary>
    /// Checks a value before the grid accepts it. A refusing validator returns false and leaves
    /// the reason in Message, which the grid shows.
    /// </summary>
    public abstract class PropertyValidatorBase
    {
        /// <summary>Reason of the last refusal (shared by all validators).</summary>
        public static string Message { get; set; }

        public abstract bool Check(object value, bool modify);
    }
}
