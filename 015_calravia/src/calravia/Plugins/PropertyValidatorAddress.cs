using System;
using VisualHint.SmartPropertyGrid;

namespace calravia.Plugins
{
    /// <summary>
    /// Base of the validators of a numeric address: the property checked and the bounds of its
    /// value. Each plug-in's validator checks the value against them and gives its own messages.
    /// </summary>
    public abstract class PropertyValidatorAddress : PropertyValidatorBase
    {
        #region Members
        private readonly PropertyEnumerator _propEnum;
        private readonly ulong _lowerValue;
        private readonly ulong _upperValue;
        #endregion Members

        #region Constructor
        protected PropertyValidatorAddress(PropertyEnumerator propEnum, ulong lowerValue, ulong upperValue)
        {
            _propEnum = propEnum;
            _lowerValue = lowerValue;
            _upperValue = upperValue;
        }
        #endregion Constructor

        #region Properties
        public PropertyEnumerator PropEnum
        {
            get { return _propEnum; }
        }

        public ulong LowerValue
        {
            get { return _lowerValue; }
        }

        public ulong UpperValue
        {
            get { return _upperValue; }
        }
        #endregion Properties
    }
}
