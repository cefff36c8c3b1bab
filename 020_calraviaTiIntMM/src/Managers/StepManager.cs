/*
 * Hosts an IR step's component inside a parent control for a derived manager, which supplies the
 * component through CreateComponent. Init discards any previous component, hides the parent while
 * raising DrawStarted, builds and subscribes the new component and adds it to the parent, then
 * shows the parent and raises DrawEnded. UnInit undoes those steps in reverse. SaveConf and
 * IsProjectValid pass through to the component when one exists, and its ProjectModified is
 * re-raised as this manager's own.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using calravia.common.Exceptions;
using calravia.TiIntMM.IRManagement.GUI;

namespace calravia.TiIntMM.Managers
{
    /// <summary>
    /// Hosts the component of an IR step inside the given parent and forwards its modified event,
    /// like IRExitsManager; the component is made anew on each Init, from the project's IR data.
    /// </summary>
    abstract class StepManager : IBTComponentManager
    {
        /// <summary>
        /// Owned by the caller: UnInit removes the component from it but never disposes it.
        /// </summary>
        protected Control _parentControl;

        private IRStepComponent _component;

        private ErrorCodes _initError;

        #region Public Events
        public event ProjectModifiedEventHandler ProjectModified;

        public event DrawingInProgressEventHandler DrawStarted;

        public event DrawingInProgressEventHandler DrawEnded;
        #endregion

        /// <param name="initError">The error reported when the component cannot be made.</param>
        protected StepManager(Control parentControl, ErrorCodes initError)
        {
            this._parentControl = parentControl;
            this._initError = initError;
        }

        /// <summary>
        /// The step's component, made by Init.
        /// </summary>
        protected abstract IRStepComponent CreateComponent();

        public virtual void Init()
        {
            calravia.TiIntMM.IRManagement.Internationalization.Localize.RM = GenericUtility.RM;
            // Calling UnInit first makes Init repeatable: a second call disposes the old component
            // instead of leaving two in the parent.
            UnInit();
            try
            {
                StartWait();
                _component = CreateComponent();
                _component.ProjectModified += new ProjectModifiedEventHandler(_component_ProjectModified);
                _parentControl.Controls.Add(_component);
            }
            catch (BTException)
            {
                // A BTException from CreateComponent keeps its own code; only other exceptions are
                // wrapped with the init error.
                throw;
            }
            catch (Exception)
            {
                throw new BTException((int)_initError);
            }
            finally
            {
                // Runs on success and failure alike, so the parent is shown again and DrawEnded
                // always pairs with DrawStarted.
                EndWait();
            }
        }

        public virtual void UnInit()
        {
            if (_component != null)
            {
                // A new delegate for the same method and target compares equal, so this removes
                // the handler added in Init.
                _component.ProjectModified -= new ProjectModifiedEventHandler(_component_ProjectModified);
                _parentControl.Controls.Remove(_component);
                _component.Dispose();
                _component = null;
            }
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
            if (_component != null)
                _component.SaveConf();
        }

        public virtual bool IsProjectValid(object sender, out List<String> projectErrors)
        {
            if (_component == null)
            {
                // With no component yet there is nothing to check: valid, with an empty error
                // list.
                projectErrors = new List<String>();
                return true;
            }
            return _component.IsStepValid(sender, out projectErrors);
        }

        private void _component_ProjectModified(object sender, object args)
        {
            if (ProjectModified != null)
                ProjectModified(sender, args);
        }

        private void StartWait()
        {
            _parentControl.Visible = false;
            if (this.DrawStarted != null)
                this.DrawStarted();
        }

        private void EndWait()
        {
            _parentControl.Visible = true;
            if (this.DrawEnded != null)
                this.DrawEnded();
        }
    }
}
