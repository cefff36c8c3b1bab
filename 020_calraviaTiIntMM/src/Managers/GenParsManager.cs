using System.Windows.Forms;

namespace calravia.TiIntMM.Managers
{
    /// <summary>
    /// Manager of the device configuration (genpars.xml) step (minimal, see StepManager).
    /// </summary>
    class GenParsManager : StepManager
    {
        public GenParsManager(Control parentControl) : base(parentControl)
        {
        }
    }
}
