// Minimal manager of a configurator step whose component is still to be written (the IR steps:
// issue 15; the device configuration step: issue 16): it lets the configurator start and walk its
// steps.
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace calravia.TiIntMM.Managers
{
    /// <summary>
    /// A step hosted in the given parent, with nothing to show yet: always valid, nothing to save.
    /// </summary>
    abstract class StepManager : IBTComponentManager
    {
        protected Control _parentControl;

        #region Public Events
        public event ProjectModifiedEventHandler ProjectModified;

        public event DrawingInProgressEventHandler DrawStarted;

        public event DrawingInProgressEventHandler DrawEnded;
        #endregion

        protected StepManager(Control parentControl)
        {
            this._parentControl = parentControl;
        }

        public virtual void Init()
        {
        }

        public virtual void UnInit()
        {
        }

        public virtual void Reset()
        {
        }

        public virtual void Dispose()
        {
            UnInit();
        }

        public virtual void SaveConf()
        {
        }

        public virtual bool IsProjectValid(object sender, out List<String> projectErrors)
        {
            projectErrors = new List<String>();
            return true;
        }
    }
}
