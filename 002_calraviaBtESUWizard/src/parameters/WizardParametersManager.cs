using System.Windows.Forms;
using System.Runtime.InteropServices;
using calravia.BtESUWizard.internationalization;

namespace calravia.BtESUWizard.parameters
{
    /// <summary>
    /// Holds one WizardParameter for the whole process. Every GetInstance call returns that same
    /// object.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    class WizardParametersManager
    {
        static private WizardParameter _params;

        /// <summary>
        /// The static constructor runs once, before first use, so the instance is created without
        /// locking.
        /// </summary>
        static WizardParametersManager()
        {
            _params = new WizardParameter();
        }

        static public WizardParameter GetInstance()
        {
            return _params;
        }
        /// <summary>
        /// This method must only be called on wizard shutdown.
        /// Calling parametermanager.getinstance after the dispose
        /// will cause the recreation of a new parametermanager instance.
        /// </summary>
        ///
        /// This is an hack:
        /// If i update wizardparameter values after WizardFIRST.Start(..) call i get an exception
        /// saying that parametermanager class has already been disposed.
        /// The only quick solution i found was to have a static instancing
        /// of wizardparameters in the same way of dataprovider and a method
        /// DisposeInstance which does nothing.
        ///
        static internal void DisposeInstance()
        {
        }

    }
}
