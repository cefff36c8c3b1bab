using System.Windows.Forms;

namespace calravia.TiIntMM.Managers
{
    /// <summary>
    /// Manager of the IR sequences step (minimal, see StepManager).
    /// </summary>
    class IRSequenceManager : StepManager
    {
        public IRSequenceManager(Control parentControl) : base(parentControl)
        {
        }
    }
}
