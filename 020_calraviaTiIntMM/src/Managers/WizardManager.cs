/*
 * Keeps the ordered list of wizard steps for the current working mode and a position in it, moving
 * back, forward or home and raising StepChanged with the step reached. SetWorkingMode replaces the
 * list and returns to its first entry. Navigation follows list order, not the enum values: in
 * withIR mode IRCtxManagement (6) comes before BTGUI (5).
 */
using System.Collections.Generic;
using System.Windows.Forms;

namespace calravia.TiIntMM.Managers
{
    /// <summary>
    /// Manages how the wizard behaves
    /// </summary>
    internal class WizardManager
    {

         public enum WizardStep
        {
            undefined = -1,
            StartMenu = 0,
            IRGestManagement = 1,
            IRExitsManagement = 2,
            IRSequenceManagement = 3,
            IRScenarios = 4,
            BTGUI = 5,
            IRCtxManagement = 6,
            DeviceConfiguration = 7
        }

        public enum NavigationTarget
        {
            Back = 0,
            Forward = 1,
            Home = 2,
        }

        #region Private Vars
        private List<WizardStep> _stepArray = new List<WizardStep>();
        /// <summary>
        /// Index into _stepArray. Navigate keeps it between 0 and Count - 1.
        /// </summary>
        private int currentIndex = 0;
        #endregion


        public WizardManager()
        {
            // Default configuration
            _stepArray.Add(WizardStep.StartMenu);
        }



        #region Public Routines

        public void Navigate(NavigationTarget target)
        {
            switch (target)
            {
                case NavigationTarget.Forward:
                    // Clamps at the last step: with the eight withIR steps, Forward at index 7
                    // stays at 7.
                    if (currentIndex + 1 <= _stepArray.Count - 1) currentIndex++;
                    break;
                case NavigationTarget.Back:
                    if (currentIndex - 1 >= 0) currentIndex--;
                    break;
                case NavigationTarget.Home:
                    currentIndex = 0;
                    break;
            }

            // Raised even when the index did not move, e.g. Back at index 0 still reports
            // StartMenu.
            if (StepChanged != null)
            {
                StepChanged(_stepArray[currentIndex]);
            }
        }

        internal WizardStep GetCurrentStep()
        {
            return _stepArray[currentIndex];
        }

        /// <summary>
        /// Preloads the list with the wizard steps for the given working mode.
        /// </summary>
        internal void SetWorkingMode(WorkingMode cfgMode)
        {
            // A new list and index 0, so the previous position never carries over into the new
            // mode.
            _stepArray = new List<WizardStep>();
            currentIndex = 0;
            
            switch (cfgMode)
            {
                default:
                    // Unlisted modes return with an empty step list.
                    return;
                case WorkingMode.withoutIR:
                _stepArray.Add(WizardStep.StartMenu);
                _stepArray.Add(WizardStep.IRCtxManagement);
                _stepArray.Add(WizardStep.BTGUI);
                _stepArray.Add(WizardStep.DeviceConfiguration);
                // withoutIR gives four steps and leaves out the gesture, exits, sequence and
                // scenario steps.
                break;
            case WorkingMode.withIR:
                _stepArray.Add(WizardStep.StartMenu);
                _stepArray.Add(WizardStep.IRGestManagement);
                _stepArray.Add(WizardStep.IRExitsManagement);
                _stepArray.Add(WizardStep.IRSequenceManagement);
                _stepArray.Add(WizardStep.IRScenarios);
                _stepArray.Add(WizardStep.IRCtxManagement);
                _stepArray.Add(WizardStep.BTGUI);
                _stepArray.Add(WizardStep.DeviceConfiguration);
                break;
            case WorkingMode.mce:
                _stepArray.Add(WizardStep.StartMenu);
                _stepArray.Add(WizardStep.DeviceConfiguration);
                break;
            }
        }
        #endregion


        public event StepChangedEventHandler StepChanged;

    }
}
