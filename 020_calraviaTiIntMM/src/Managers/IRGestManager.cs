/*
 * Hosts an IR management component inside a parent control supplied by the caller, and passes on
 * its ProjectModified event. The manager raises DrawStarted and DrawEnded itself and hides the
 * parent while the component is created. Init sets the localization resources first; SaveConf and
 * IsProjectValid hand off to the component and need Init to have run. Unlike UnInit, Dispose also
 * disposes the component.
 */
using System;
using System.Windows.Forms;
using System.Collections.Generic;
using calravia.common.Exceptions;

namespace calravia.TiIntMM.Managers
{
    class IRGestManager : IBTComponentManager
    {
        private Control _parentControl;

        IRManagement.GUI.IRGestComponent _irGestComponent;


        public event ProjectModifiedEventHandler ProjectModified;

        public event DrawingInProgressEventHandler DrawStarted;

        public event DrawingInProgressEventHandler DrawEnded;

        public IRGestManager(Control parentControl)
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
                StartWait();

                _irGestComponent = new calravia.TiIntMM.IRManagement.GUI.IRGestComponent();

                _parentControl.Controls.Add(_irGestComponent);
                AssignEventHandlers();
            }
            catch (BTException)
            {
                // A BTException from the component passes through with its own code; any other
                // exception becomes unableToInitIRGestComponent.
                throw;
            }
            catch (Exception)
            {
                throw new BTException((int)ErrorCodes.unableToInitIRGestComponent);
            }
            finally
            {
                // In finally, so the parent is shown again and DrawEnded is raised even when
                // creation throws.
                EndWait();
            }
        }

        /// <summary>
        /// Removes the component without disposing it; the reference stays set.
        /// </summary>
        public void UnInit()
        {
            if (_irGestComponent != null)
            {
                UnassignEventHandlers();
                _parentControl.Controls.Remove(_irGestComponent);
            }
        }

        /// <summary>
        /// Detaches and disposes the component before removing it from the parent.
        /// </summary>
        public void Dispose()
        {
            if (_irGestComponent != null)
            {
                UnassignEventHandlers();
                _irGestComponent.Dispose();

                _parentControl.Controls.Remove(_irGestComponent);
            }
        }

        private void AssignEventHandlers()
        {
            if (_irGestComponent != null)
            {
                _irGestComponent.ProjectModified += new ProjectModifiedEventHandler(_irGestComponent_ProjectModified);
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
            if (_irGestComponent != null)
            {
                _irGestComponent.ProjectModified -= new ProjectModifiedEventHandler(_irGestComponent_ProjectModified);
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
            // The parent stays hidden until EndWait, so the component is not shown while it is
            // being created.
            _parentControl.Visible = false;
            if (this.DrawStarted != null)
                this.DrawStarted();
        }


        public void SaveConf()
        {
            _irGestComponent.SaveConf();

        }

        /// <summary>
        /// sender goes through to the component's step check, which sets projectErrors.
        /// </summary>
        public bool IsProjectValid(object sender, out List<String> projectErrors)
        {
            return _irGestComponent.IsStepValid(sender, out projectErrors);
        }
    }
}
