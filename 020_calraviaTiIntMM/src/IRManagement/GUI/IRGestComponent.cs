// Minimal component of the IR commands step: it lets the configurator start and walk its steps; its
// editing is still to be written (issue 15).
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using calravia.TiIntMM.Managers;

namespace calravia.TiIntMM.IRManagement.GUI
{
    /// <summary>
    /// The IR commands step, filling its parent.
    /// </summary>
    class IRGestComponent : UserControl
    {
        /// <summary>
        /// The IR catalogue library's control hosted by the step; the controller asks it for the
        /// commands selected.
        /// </summary>
        public static GestIRlib.frmMain GestIrForm;

        public event ProjectModifiedEventHandler ProjectModified;

        public IRGestComponent()
        {
            this.Dock = DockStyle.Fill;
            GestIrForm = new GestIRlib.frmMain();
            GestIrForm.Dock = DockStyle.Fill;
            this.Controls.Add(GestIrForm);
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
