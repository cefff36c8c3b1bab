/*
 * Holds one schedule scenario for editing. A flag set chooses which of four sections are in use
 * (start, stop, activation, deactivation), and each section has an address (Where), a switch
 * (What) and a description. ScheduleScenarioItem wraps its own entity instance, exposes paired
 * getters and setters for every field, resets the sections that are switched off when the flags
 * change, and checks all four sections in IsValid.
 */
using System;
using calravia.Plugins.AutomationAddress;
using System.Collections;

namespace calravia.Plugins.ScheduleScenario
{
    /// <summary>
    /// Bit values that combine: Start | ActivateAndDeactivate is 5, all three together are 7, and 0
    /// means no condition.
    /// </summary>
    [Flags]
    public enum DefinedConditions
    {
        Start = 1,
        Stop = 2,
        ActivateAndDeactivate = 4
    }

    /// <summary>
    /// The item the property grid edits; it holds a new entity instance, not the one handed to its
    /// constructor.
    /// </summary>
    internal class ScheduleScenarioItem : PluginsItem
    {
        private ScheduleScenarioEntity _scheduleScenarioEntity;

        #region Costruttori  e distruttori

        /// <summary>
        /// Builds a new ScheduleScenarioEntity from the argument, so the item does not hold the
        /// caller's instance.
        /// </summary>
        internal ScheduleScenarioItem(ScheduleScenarioEntity entity)
        {
            ScheduleScenarioEntity = new ScheduleScenarioEntity(entity);
        }

        #endregion

        #region Properties

        internal ScheduleScenarioEntity ScheduleScenarioEntity
        {
            get { return _scheduleScenarioEntity; }
            set { _scheduleScenarioEntity = value; }
        }

        #endregion

        #region Getter e setter

        /// <summary>
        /// "Value" methods map to the *Where fields, "Switch" methods to the *What fields, and
        /// "Descr" methods to the descriptions; Stop, Activation and Deactivation below follow the
        /// same pattern.
        /// </summary>
        internal string GetStartValue() { return _scheduleScenarioEntity.StartWhere; }
        internal string GetStartSwitch() { _scheduleScenarioEntity.StartWhat =
            _scheduleScenarioEntity.StartWhat; return _scheduleScenarioEntity.StartWhat; }
        internal string GetStartDescr() { return _scheduleScenarioEntity.StartDescr; }
        internal void SetStartValue(string value) { _scheduleScenarioEntity.StartWhere = value; }
        internal void SetStartSwitch(string value) { _scheduleScenarioEntity.StartWhat = value; }
        internal void SetStartDescr(string value) { _scheduleScenarioEntity.StartDescr = value; }

        internal string GetStopValue() { return _scheduleScenarioEntity.StopWhere; }
        internal string GetStopSwitch() { _scheduleScenarioEntity.StopWhat = _scheduleScenarioEntity.StopWhat; return _scheduleScenarioEntity.StopWhat; }
        internal string GetStopDescr() { return _scheduleScenarioEntity.StopDescr; }
        internal void SetStopValue(string value) { _scheduleScenarioEntity.StopWhere = value; }
        internal void SetStopSwitch(string value) { _scheduleScenarioEntity.StopWhat = value; }
        internal void SetStopDescr(string value) { _scheduleScenarioEntity.StopDescr = value; }

        internal string GetActivationValue() { return _scheduleScenarioEntity.ActivateWhere; }
        internal string GetActivationSwitch() { _scheduleScenarioEntity.ActivateWhat = _scheduleScenarioEntity.ActivateWhat; return _scheduleScenarioEntity.ActivateWhat; }
        internal string GetActivationDescr() { return _scheduleScenarioEntity.ActivateDescr; }
        internal void SetActivationValue(string value) { _scheduleScenarioEntity.ActivateWhere = value; }
        internal void SetActivationSwitch(string value) { _scheduleScenarioEntity.ActivateWhat = value; }
        internal void SetActivationDescr(string value) { _scheduleScenarioEntity.ActivateDescr = value; }

        internal string GetDeactivationValue() { return _scheduleScenarioEntity.DeactivateWhere; }
        internal string GetDeactivationSwitch() { _scheduleScenarioEntity.DeactivateWhat = _scheduleScenarioEntity.DeactivateWhat; return _scheduleScenarioEntity.DeactivateWhat; }
        internal string GetDeactivationDescr() { return _scheduleScenarioEntity.DeactivateDescr; }
        internal void SetDeactivationValue(string value) { _scheduleScenarioEntity.DeactivateWhere = value; }
        internal void SetDeactivationSwitch(string value) { _scheduleScenarioEntity.DeactivateWhat = value; }
        internal void SetDeactivationDescr(string value) { _scheduleScenarioEntity.DeactivateDescr = value; }

        /// <summary>
        /// Returns the raw flags; the grid shows them as the presence checkboxes.
        /// </summary>
        internal DefinedConditions GetDefinedConditions() { return _scheduleScenarioEntity.DefinedCondition; }
        /// <summary>
        /// Replaces the flag set, then puts defaults back into every section whose flag is clear.
        /// For example, passing Stop (2) resets the start, activation and deactivation fields and
        /// keeps the stop fields as they are.
        /// </summary>
        internal void SetDefinedConditions(DefinedConditions value) 
        {
            _scheduleScenarioEntity.DefinedCondition = value;//anche se potrebbe essere = e non solo |=
            if ((value & DefinedConditions.Start) != DefinedConditions.Start)
            {
                _scheduleScenarioEntity.StartWhat = ScheduleScenarioUtility.DefaultStartWhat;
                _scheduleScenarioEntity.StartWhere = ScheduleScenarioUtility.DefaultStartWhere;
                _scheduleScenarioEntity.StartDescr = ScheduleScenarioUtility.DefaultStartDescr;
            }
            if ((value & DefinedConditions.Stop) != DefinedConditions.Stop)
            {
                _scheduleScenarioEntity.StopWhat = ScheduleScenarioUtility.DefaultStopWhat;
                _scheduleScenarioEntity.StopWhere = ScheduleScenarioUtility.DefaultStopWhere;
                _scheduleScenarioEntity.StopDescr = ScheduleScenarioUtility.DefaultStopDescr;
            }
            // One flag controls two sections, so both activation and deactivation are reset
            // together.
            if ((value & DefinedConditions.ActivateAndDeactivate) != DefinedConditions.ActivateAndDeactivate)
            {
                _scheduleScenarioEntity.ActivateWhat = ScheduleScenarioUtility.DefaultActivWhat;
                _scheduleScenarioEntity.ActivateWhere = ScheduleScenarioUtility.DefaultActivWhere;
                _scheduleScenarioEntity.ActivateDescr = ScheduleScenarioUtility.DefaultActivDescr;
                _scheduleScenarioEntity.DeactivateWhat = ScheduleScenarioUtility.DefaultDefusWhat;
                _scheduleScenarioEntity.DeactivateWhere = ScheduleScenarioUtility.DefaultDefusWhere;
                _scheduleScenarioEntity.DeactivateDescr = ScheduleScenarioUtility.DefaultDefusDescr;
            } 
        }

        /// <summary>
        /// Checks every section on its own, whatever the flags are. A section is valid when its
        /// description is 1 to 20 characters long, its address passes the address utility's check,
        /// and its switch parses to a number from 1 to 16.
        /// </summary>
        internal ScheduleScenarioValidationResult IsValid()
        {
            bool definedConditionStatus = true;
            bool startValid = true;
            bool stopValid = true;
            bool activValid = true;
            bool defusValid = true;

            // No condition selected is reported separately from the per-section results.
            if (_scheduleScenarioEntity.DefinedCondition == 0)
            {
                definedConditionStatus = false;
            }

            // One utility instance is reused for all four address checks.
            AutomationAddressUtility ua = new AutomationAddressUtility("it", false, 1, AddressType.Unicast, true, false);

            // Unlike the grid validator, this does not trim, so a description padded to 21
            // characters with spaces fails here.
            startValid = !  ( string.IsNullOrEmpty( _scheduleScenarioEntity.StartDescr)  ||    _scheduleScenarioEntity.StartDescr.Length > 20 )  ;
            // Any exception in this block marks the section invalid: a bad cast of the address
            // result, a null switch (ArgumentNullException) or a non-numeric one
            // (FormatException).
            try
            {
                ArrayList tmpA = new ArrayList();
                tmpA.Add(_scheduleScenarioEntity.StartWhere);

                // IsValid returns one result per address sent; element 0 belongs to the single
                // address added above.
                if (!(bool)ua.IsValid(tmpA)[0])
                {
                    startValid = false;
                }

                // "07" parses to 7 and passes; "17" and "00" fail; "" throws and is caught below.
                if (
                                 int.Parse(_scheduleScenarioEntity.StartWhat) < 1 || int.Parse(_scheduleScenarioEntity.StartWhat) > 16
                )
                {
                   startValid = false;
                }
            }
            catch
            {
                startValid = false;
            }

            // Same checks for the stop section.
            stopValid =   ! ( string.IsNullOrEmpty(_scheduleScenarioEntity.StopDescr) || _scheduleScenarioEntity.StopDescr.Length > 20 ) ;
            try
            {
                ArrayList tmpA = new ArrayList();
                tmpA.Add(_scheduleScenarioEntity.StopWhere);

                if (!(bool)ua.IsValid(tmpA)[0])
                {
                    stopValid = false;
                }

                if (int.Parse(_scheduleScenarioEntity.StopWhat) < 1 || int.Parse(_scheduleScenarioEntity.StopWhat) > 16
                )
                {
                    stopValid = false;
                }
            }
            catch
            {
                stopValid = false;
            }

            // Same checks for the activation section.
            activValid = !  ( string.IsNullOrEmpty(_scheduleScenarioEntity.ActivateDescr)     ||  _scheduleScenarioEntity.ActivateDescr.Length > 20 ) ;
            try
            {
                ArrayList tmpA = new ArrayList();
                tmpA.Add(_scheduleScenarioEntity.ActivateWhere);

                if (!(bool)ua.IsValid(tmpA)[0])
                {
                    activValid = false;
                }
                if (int.Parse(_scheduleScenarioEntity.ActivateWhat) < 1 || int.Parse(_scheduleScenarioEntity.ActivateWhat) > 16
                )
                {
                    activValid = false;
                }
            }
            catch
            {
                activValid = false;
            }

            // Same checks for the deactivation section.
            defusValid = !  (   string.IsNullOrEmpty(_scheduleScenarioEntity.DeactivateDescr) || _scheduleScenarioEntity.DeactivateDescr.Length > 20 ) ;
            try
            {
                ArrayList tmpA = new ArrayList();
                tmpA.Add(_scheduleScenarioEntity.DeactivateWhere);

                if (!(bool)ua.IsValid(tmpA)[0])
                {
                    defusValid = false;
                }
                if (int.Parse(_scheduleScenarioEntity.DeactivateWhat) < 1 || int.Parse(_scheduleScenarioEntity.DeactivateWhat) > 16
                )
                {
                    defusValid = false;
                }
            }
            catch
            {
                defusValid = false;
            }
            // All five results are passed on as they are; ScheduleScenarioValidationResult decides
            // how they combine.
            return new ScheduleScenarioValidationResult(definedConditionStatus, startValid, stopValid, activValid, defusValid);
        }

        #endregion

    }
}
