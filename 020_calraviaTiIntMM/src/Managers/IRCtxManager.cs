using System.Windows.Forms;

namespace calravia.TiIntMM.Managers
{
    /// <summary>
    /// Manager of the IR contexts step (minimal, see StepManager).
    /// </summary>
    class IRCtxManager : StepManager
    {
        public IRCtxManager(Control parentControl) : base(parentControl)
        {
        }
    }
}
