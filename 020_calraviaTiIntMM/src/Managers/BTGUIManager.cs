/*
 * Hosts a BTGUI control inside a parent control supplied by the caller, and passes the control's
 * project-modified and drawing events on to its own subscribers. Init builds the control, points
 * it at the configuration files in the system folder, attaches the forwarding handlers and loads
 * the project. SaveConf and IsProjectValid then hand off to that control, so they need Init to
 * have run first. UnInit, which Dispose also calls, detaches the handlers, removes the control and
 * drops the reference.
 */
using System;
using System.IO;
using System.Windows.Forms;
using System.Collections;
using System.Collections.Generic;
using calravia.btgui;
using calravia.TiIntMM.Utility;

namespace calravia.TiIntMM.Managers
{
    class BTGUIManager : IBTComponentManager
    {
        private Control _parentControl;
        
        private String _confFileName;
        
        /// <summary>
        /// Null before Init and again after UnInit.
        /// </summary>
        private calravia.btgui.BTGUI btgui1;

        #region Events

        public event calravia.btgui.ProjectModifiedEventHandler ProjectModified;

        public event calravia.btgui.DrawingInProgressEventHandler DrawStarted;

        public event calravia.btgui.DrawingInProgressEventHandler DrawEnded;

        #endregion

        public BTGUIManager(Control parentControl)
        {
            this._parentControl = parentControl;
        }

        #region Public Methods
        /// <summary>
        /// Has no body; calling it leaves the hosted control and its project as they are.
        /// </summary>
        public void Reset()
        {
        }
        #endregion

        #region Private Methods

        public void Init()
        {
            try
            {
                // Raised directly, because neither the control nor its forwarding handlers exist
                // yet.
                btgui1_DrawStarted();

                btgui1 = new calravia.btgui.BTGUI();
         
                _parentControl.Controls.Add(btgui1);

                btgui1.AutoSize = true;
                btgui1.BackColor = System.Drawing.SystemColors.Control;
                btgui1.Dock = System.Windows.Forms.DockStyle.Fill;
                btgui1.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(177)));
                btgui1.Location = new System.Drawing.Point(3, 3);
                btgui1.Name = "btgui1";
                btgui1.Size = new System.Drawing.Size(990, 539);
                btgui1.TabIndex = 1;

                string temporaryFolder = AppFolderManager.GetFolder(FolderType.systemFolder);

                // Option table for the control: irPresent is added as true only in withIR mode. In
                // any other mode the key is absent rather than false.
                System.Collections.Hashtable ht = new System.Collections.Hashtable();

                WorkingMode wrkMode = TiIntMMHelper.Controller.GetWorkingMode();

                if (wrkMode == WorkingMode.withIR)
                    ht.Add("irPresent", true);
  
                // The four XML files are all found in the system folder; the temporary, skin and
                // log folders come from the folder manager.
                btgui1.Init(GenericUtility.RM, Path.Combine(temporaryFolder, "btgui.config.xml"), Path.Combine(temporaryFolder, "conf.xml"), Path.Combine(temporaryFolder, "gui.xml"), Path.Combine(temporaryFolder, "navigation.xml"), AppFolderManager.GetFolder(FolderType.temporaryFolder), AppFolderManager.GetFolder(FolderType.skinFolder), GenericUtility.Lang, -1, true, ConfiguratorAttributes.SkinName, TiIntMMHelper.MyLogger.GetLevel(), AppFolderManager.GetFolder(FolderType.logFolder), ht);
                // Handlers are attached before InitProject, so any events raised while the project
                // loads are already passed on.
                AssignEventHandlers();
                btgui1.InitProject();
            }
            finally
            {
                // In finally, so listeners always get DrawEnded after DrawStarted, even when
                // creating or loading throws.
                btgui1_DrawEnded();
            }
        }

        /// <summary>
        /// Handlers are detached first, while btgui1 is still set. Once the reference is cleared, a
        /// second call does nothing.
        /// </summary>
        public void UnInit()
        {
            UnassignEventHandlers();
            if (btgui1 != null)
            {
                _parentControl.Controls.Remove(btgui1);
                btgui1.UnInit();
                btgui1 = null;
            }
        }

        public void Dispose()
        {
            UnInit();
        }

        private void AssignEventHandlers()
        {
            btgui1.ProjectModified += new calravia.btgui.ProjectModifiedEventHandler(btgui1_ProjectModified);
            btgui1.DrawStarted += new calravia.btgui.DrawingInProgressEventHandler(btgui1_DrawStarted);
            btgui1.DrawEnded += new calravia.btgui.DrawingInProgressEventHandler(btgui1_DrawEnded);
        }

        private void UnassignEventHandlers()
        {
            if (btgui1 != null)
            {
                // Unsubscribing with a new delegate works because two delegates compare equal when
                // their target and method match.
                btgui1.ProjectModified -= new calravia.btgui.ProjectModifiedEventHandler(btgui1_ProjectModified);
                btgui1.DrawStarted -= new calravia.btgui.DrawingInProgressEventHandler(btgui1_DrawStarted);
                btgui1.DrawEnded -= new calravia.btgui.DrawingInProgressEventHandler(btgui1_DrawEnded);
            }
        }

        internal void btgui1_DrawEnded()
        {
            if (DrawEnded != null)
                DrawEnded();
        }

        internal void btgui1_DrawStarted()
        {
            if (DrawStarted != null)
                DrawStarted();
        }


        /// <summary>
        /// Passes all four arguments on unchanged; when there are no subscribers the event is
        /// skipped.
        /// </summary>
        internal void btgui1_ProjectModified(object source, ModificationSource sourceType, object args, bool mustCheckPrjValidity)
        {
            if (ProjectModified != null)
                ProjectModified(source, sourceType, args, mustCheckPrjValidity);
        }

        #endregion

        public bool IsProjectValid(object sender, out List<String> projectErrors)
        {
            return btgui1.IsProjectValid(out projectErrors);
        }

        public void SaveConf()
        {
            btgui1.SaveConf();
        }

        /// <summary>
        /// Reads the given XML file through a static reader, so it needs neither Init nor the
        /// hosted control.
        /// </summary>
        public bool IsIRSequenceUsed(string xmlPath, string id)
        {
            return calravia.btgui.DataAccessLayer.GenericConfXMLReader.IsIRSequenceUsed(xmlPath, id);
        }
    }
}
