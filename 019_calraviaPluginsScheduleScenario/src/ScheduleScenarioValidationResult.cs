/*
 * Read-only record of which parts of a scenario passed validation: one flag each for presence,
 * start, stop, activation and deactivation, plus an overall flag fixed in the constructor.
 * BuildGraphicalInterface reads the part flags to decide which sections to reset to defaults.
 */
namespace calravia.Plugins.ScheduleScenario
{
    #region Using directives

    #endregion

    /// <summary>
    /// <para>Class      : ScheduleScenarioValidationResult</para>
    /// <para>Attiny     : Data for validation</para>
    /// <para>Level      : 2</para>
    /// <para>Category   : Plugin</para>
    /// <para>Languages  : C#</para>
    /// <para>Created on : 05/01/2005</para>
    /// </summary>
    public struct ScheduleScenarioValidationResult
    {
        #region Data members
        private bool _isValid;
        private bool _isPresenceValid;
        private bool _isStartValid;
        private bool _isStopValid;
        private bool _isActivationValid;
        private bool _isDeactivationValid;
        #endregion

        #region Constructors
        /// <summary>
        /// IsValid is true only when all five inputs are true. Example: (true, true, false, true,
        /// true) gives IsValid false and IsStopValid false. The implicit parameterless constructor
        /// of the struct leaves every flag false, including IsValid.
        /// </summary>
        public ScheduleScenarioValidationResult(
            bool isPresenceValid,
            bool isStartValid,
            bool isStopValid,
            bool isActivValid,
            bool isDefusValid)
        {
            _isPresenceValid = isPresenceValid;
            _isStartValid = isStartValid;
            _isStopValid = isStopValid;
            _isActivationValid = isActivValid;
            _isDeactivationValid = isDefusValid;
            _isValid = 
                (isPresenceValid == false ||
                isStartValid == false ||
                isStopValid == false ||
                isActivValid == false ||
                isDefusValid == false) ? false : true;
        }
        #endregion

        #region Properties
        /// <summary>
        /// There are no setters, so the flags can be set only through the constructor and a result
        /// cannot change after it is produced.
        /// </summary>
        public bool IsValid
        {
            get
            {
                return _isValid;
            }
        }
        
        public bool IsPresenceValid
        {
            get
            {
                return _isPresenceValid;
            }
        }

        public bool IsStartValid
        {
            get
            {
                return _isStartValid;
            }
        }

        public bool IsStopValid
        {
            get
            {
                return _isStopValid;
            }
        }

        public bool IsActivValid
        {
            get
            {
                return _isActivationValid;
            }
        }
        
        public bool IsDefusValid
        {
            get
            {
                return _isDeactivationValid;
            }
        }
        #endregion
    }
}
