/*
 * Validates one address value typed into the property grid. A null value passes. Blank or
 * whitespace-only text fails with the empty-value message. Any other text must pass
 * PluginsUtility.CheckNumericValue against the validator's lower and upper bounds. On failure the
 * message is stored in the shared PropertyValidatorBase.Message, and the method returns false.
 */
using System;
using VisualHint.SmartPropertyGrid;
using calravia.common.ResManager;

namespace calravia.Plugins.VCTAddress
{
    /// <summary>
    /// Validatore per il valore dell'indirizzo.
    /// </summary>
    public class PropertyValidatorVCTAddress : PropertyValidatorAddress
    {
        /// <summary>
        /// Resource manager for the error messages, either passed in by the caller or taken from
        /// the plugin-wide one.
        /// </summary>
        private BTResourceManager RM;
        public PropertyValidatorVCTAddress(PropertyEnumerator propEnum, ulong lowerValue, ulong upperValue, BTResourceManager rm)
            : base(propEnum, lowerValue, upperValue)
        {
            RM = rm;
        }
        public PropertyValidatorVCTAddress(PropertyEnumerator propEnum, ulong lowerValue, ulong upperValue)
            : base(propEnum, lowerValue, upperValue)
        {
            // This takes the static manager from VCTAddressUtility, so that class's constructor
            // must already have run, or RM is null here.
            RM = VCTAddressUtility.RM;
        }

        #region IPropertyValidator Members
        public override Boolean Check(Object value, Boolean modify)
        {
            if (value == null)
                return true;
            
            string _value = value.ToString();
            _value = _value.Trim();
            // Both bounds as text, passed as the two arguments of the format-error message.
            string[] _valueText = { LowerValue.ToString(), UpperValue.ToString() };
            #region Controllo
            if (_value == String.Empty)
            {
                PropertyValidatorBase.Message = RM.GetString("emptyValueError");
                return false;
            }
            if (PluginsUtility.CheckNumericValue(_value, LowerValue, UpperValue, false) == false)
            {
                PropertyValidatorBase.Message = RM.GetString("mistakenAddressFormal", _valueText);
                return false;
            }
            #endregion Controllo
            return true;
        }
        #endregion IPropertyValidator Members
    }
}
