using System.Windows.Forms;
using calravia.TiIntMM.IRManagement.GUI;

namespace calravia.TiIntMM.Managers
{
    /// <summary>
    /// Manager of the IR contexts step (see StepManager).
    /// </summary>
    class IRCtxManager : StepManager
    {
        public IRCtxManager(Control parentControl) : base(parentControl, ErrorCodes.unableToInitIRCtxComponent)
        {
        }

        protected override IRStepComponent CreateComponent()
        {
            return new IRCtxComponent();
        }
    }
}
