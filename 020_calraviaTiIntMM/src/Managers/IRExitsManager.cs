/*
 * Hosts an IR exits component inside a parent control supplied by the caller, and passes on only
 * the component's ProjectModified event. The manager raises DrawStarted and DrawEnded itself
 * around creation. Init sets the localization resources before creating the component, and
 * SaveConf and IsProjectValid need that component to exist.
 */
using System;
using System.Windows.Forms;
using System.Collections.Generic;

namespace calravia.TiIntMM.Managers
{
    class IRExitsManager : IBTComponentManager
    {
        private Control _parentControl;

        calravia.TiIntMM.IRManagement.GUI.IRExitsComponent _irExitsComponent;

        #region Public Events
        public event ProjectModifiedEventHandler ProjectModified;

        public event DrawingInProgressEventHandler DrawStarted;

        public event DrawingInProgressEventHandler DrawEnded;
        #endregion

        public IRExitsManager(Control parentControl)
        {
            this._parentControl = parentControl;
        }

        public void Reset()
        {
        }

        public void Init()
        {
            calravia.TiIntMM.IRManagement.Internationalization.Localize.RM = GenericUtility.RM;
            InitComponent();
        }

        private void InitComponent()
        {
            try
            {
                // The parent is hidden while the component is built, and finally shows it again
                // even if creation fails.
                StartWait();
               
                _irExitsComponent = new calravia.TiIntMM.IRManagement.GUI.IRExitsComponent();
                _parentControl.Controls.Add(_irExitsComponent);
                AssignEventHandlers();
            }
            catch (Exception)
            {
                // Any failure becomes a BTException with a fixed code, and the original exception
                // is dropped.
                throw new common.Exceptions.BTException(16);
            }
            finally
            {
                EndWait();
            }
        }

        /// <summary>
        /// The component is removed from the parent but not disposed, and the reference is kept. A
        /// later call therefore detaches and removes it again, and WinForms ignores removing a
        /// control that is not a child.
        /// </summary>
        public void UnInit()
        {
            if (_irExitsComponent != null)
            {
                UnassignEventHandlers();
                _parentControl.Controls.Remove(_irExitsComponent);
            }
        }

        /// <summary>
        /// Same as UnInit; the component itself is not disposed.
        /// </summary>
        public void Dispose()
        {
            UnInit();
        }

        private void AssignEventHandlers()
        {
            if (_irExitsComponent != null)
            {
                _irExitsComponent.ProjectModified += new ProjectModifiedEventHandler(_irGestComponent_ProjectModified);
            }
        }

        /// <summary>
        /// Passes sender and arguments on unchanged; skipped when nobody subscribes.
        /// </summary>
        private void _irGestComponent_ProjectModified(object sender, object args)
        {
            if (ProjectModified != null)
                ProjectModified(sender, args);
        }

        private void UnassignEventHandlers()
        {
            if (_irExitsComponent != null)
            {
                _irExitsComponent.ProjectModified -= new ProjectModifiedEventHandler(_irGestComponent_ProjectModified);
            }
        }

        internal void EndWait()
        {
            _parentControl.Visible = true;
            if (this.DrawEnded != null)
                this.DrawEnded();
        }

        internal void StartWait()
        {
            _parentControl.Visible = false;
            if (this.DrawStarted != null)
                this.DrawStarted();
        }


        public void SaveConf()
        {
            _irExitsComponent.SaveConf();

        }

        /// <summary>
        /// sender is passed through to the component's step check.
        /// </summary>
        public bool IsProjectValid(object sender, out List<String> projectErrors)
        {
            return _irExitsComponent.IsStepValid(sender, out projectErrors);
        }
    }
}
