using System.Windows.Forms;

namespace calravia.TiIntMM.Managers
{
    /// <summary>
    /// Manager of the IR scenarios step (minimal, see StepManager).
    /// </summary>
    class IRScenariosManager : StepManager
    {
        public IRScenariosManager(Control parentControl) : base(parentControl)
        {
        }
    }
}
