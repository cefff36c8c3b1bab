/*
 * Validates a grid cell's text. Null passes, text that is blank after trimming fails with the
 * empty-value message, and other text must pass CheckNumericValue between LowerValue and
 * UpperValue or fails with a message carrying both bounds. Messages go into the shared
 * PropertyValidatorBase.Message rather than being returned.
 */
using System;
using System.Text;
using VisualHint.SmartPropertyGrid;

using calravia.common.ResManager;

namespace calravia.Plugins.DiffAddress
{
    public class PropertyValidatorDiffAddress : PropertyValidatorAddress
    {
        #region Members
        BTResourceManager RM;
        #endregion Members

        #region Constructor
        public PropertyValidatorDiffAddress(PropertyEnumerator propEnum, ulong lowerValue, ulong upperValue, BTResourceManager rm)
            : base(propEnum, lowerValue, upperValue)
        {
            this.RM = rm;
        }

        /// <summary>
        /// Takes the utility's shared manager, so a utility must have been constructed first.
        /// </summary>
        public PropertyValidatorDiffAddress(PropertyEnumerator propEnum, ulong lowerValue, ulong upperValue)
            : base(propEnum, lowerValue, upperValue)
        {
            this.RM = DiffAddressUtility.RM;
        }
        #endregion Constructor

        #region Methods
        public override bool Check(object value, bool modify)
        {
            if (value == null)
                return true;

            string strCheckString = value.ToString();
            strCheckString = strCheckString.Trim();
            // Format arguments for the range message, e.g. "1" and "9" for the PF cell.
            string[] rangeValue = { LowerValue.ToString(), UpperValue.ToString() };

            if (strCheckString == string.Empty)
            {
                PropertyValidatorBase.Message = RM.GetString("emptyValueError");
                return false;
            }
            else
            {
                if (!PluginsUtility.CheckNumericValue(strCheckString, LowerValue, UpperValue))
                {
                    PropertyValidatorBase.Message = RM.GetString("mistakenAddressFormal", rangeValue);
                    return false;
                }
            }
            return true;
        }
        #endregion Methods
    }
}
