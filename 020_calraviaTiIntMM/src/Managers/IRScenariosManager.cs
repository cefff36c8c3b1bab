using System.Windows.Forms;
using calravia.TiIntMM.IRManagement.GUI;

namespace calravia.TiIntMM.Managers
{
    /// <summary>
    /// Manager of the IR scenarios step (see StepManager).
    /// </summary>
    class IRScenariosManager : StepManager
    {
        public IRScenariosManager(Control parentControl) : base(parentControl, ErrorCodes.undefined)
        {
        }

        protected override IRStepComponent CreateComponent()
        {
            return new IRScenariosComponent();
        }
    }
}
