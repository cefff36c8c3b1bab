using System;
using VisualHint.SmartPropertyGrid;
using calravia.common.ResManager;

namespace calravia.Plugins
{
    /// <summary>
    /// Validator of a free description: refuses a blank text ("emptyValueError") and one longer
    /// than the 20 characters of the description mask ("mistakenDescr"), with the messages of the
    /// plug-in's resources.
    /// </summary>
    public class PropertyValidatorGenericText : PropertyValidatorBase
    {
        #region Members
        /// <summary>Longest text accepted.</summary>
        public const int MaxLength = 20;

        private readonly PropertyEnumerator _propEnum;
        private readonly BTResourceManager RM;
        #endregion Members

        #region Constructor
        public PropertyValidatorGenericText(PropertyEnumerator propEnum, BTResourceManager rm)
        {
            _propEnum = propEnum;
            RM = rm;
        }
        #endregion Constructor

        #region Methods
        public override bool Check(object value, bool modify)
        {
            if (value == null)
                return true;

            string text = value.ToString().Trim();
            if (text == string.Empty)
            {
                PropertyValidatorBase.Message = RM.GetString("emptyValueError");
                return false;
            }
            if (text.Length > MaxLength)
            {
                PropertyValidatorBase.Message = RM.GetString("mistakenDescr");
                return false;
            }
            return true;
        }
        #endregion Methods
    }
}
