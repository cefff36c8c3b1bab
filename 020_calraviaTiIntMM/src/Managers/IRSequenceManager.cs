using System.Windows.Forms;
using calravia.TiIntMM.IRManagement.GUI;

namespace calravia.TiIntMM.Managers
{
    /// <summary>
    /// Manager of the IR sequences step (see StepManager).
    /// </summary>
    class IRSequenceManager : StepManager
    {
        public IRSequenceManager(Control parentControl) : base(parentControl, ErrorCodes.unableToInitIRSequenceComponent)
        {
        }

        protected override IRStepComponent CreateComponent()
        {
            return new IRSequenceComponent();
        }
    }
}
