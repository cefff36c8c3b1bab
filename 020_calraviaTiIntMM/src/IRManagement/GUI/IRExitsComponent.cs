// Minimal component of the IR exits step: it lets the configurator start and walk its steps; its
// editing is still to be written (issue 15).
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using calravia.TiIntMM.Managers;

namespace calravia.TiIntMM.IRManagement.GUI
{
    /// <summary>
    /// The IR exits step, filling its parent.
    /// </summary>
    class IRExitsComponent : UserControl
    {
        public event ProjectModifiedEventHandler ProjectModified;

        public IRExitsComponent()
        {
            this.Dock = DockStyle.Fill;
        }

        public void SaveConf()
        {
        }

        public bool IsStepValid(object sender, out List<String> stepErrors)
        {
            stepErrors = new List<String>();
            return true;
        }
    }
}
