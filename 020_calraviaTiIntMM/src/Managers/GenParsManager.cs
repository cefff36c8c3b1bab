using System;
using System.IO;
using System.Windows.Forms;
using System.Collections.Generic;
using calravia.common.GeneralParameters.Gui;
using calravia.common.ResManager;
using calravia.TiIntMM.Utility;

namespace calravia.TiIntMM.Managers
{
    /// <summary>
    /// Hosts the device configuration editor (BTGeneralParameters) inside the given parent: the
    /// parameters declared in genpars.xml, their values in the project's conf.xml, both read from
    /// the system folder. Forwards the editor's modified event.
    /// </summary>
    class GenParsManager : IBTComponentManager
    {
        private Control _parentControl;

        private BTGeneralParameters _genPars;

        public event ProjectModifiedEventHandler ProjectModified;

        public GenParsManager(Control parentControl)
        {
            this._parentControl = parentControl;
        }

        public void Reset()
        {
        }

        public void Init()
        {
            string systemFolder = AppFolderManager.GetFolder(FolderType.systemFolder);

            _genPars = new BTGeneralParameters();
            _genPars.Dock = DockStyle.Fill;
            _genPars.Name = "genPars";
            _parentControl.Controls.Add(_genPars);

            _genPars.InitComponent(LanguageManager.InitLanguage(GenericUtility.Lang, typeof(BTGeneralParameters).Assembly, null),
                Path.Combine(systemFolder, TiIntMMHelper.GenParsConfigFilename),
                Path.Combine(systemFolder, TiIntMMHelper.ConfFileName),
                GenericUtility.Lang, GenericUtility.TextID, TiIntMMHelper.MyLogger.GetLevel());
            _genPars.ProjectModified += new calravia.common.GeneralParameters.Gui.PropGrid.Events.ProjectModifiedEventHandler(_genPars_ProjectModified);
        }

        /// <summary>
        /// Leaves the step: the editor is removed, the edits not saved by SaveConf with it. A second
        /// call does nothing.
        /// </summary>
        public void UnInit()
        {
            if (_genPars == null)
                return;
            _genPars.ProjectModified -= new calravia.common.GeneralParameters.Gui.PropGrid.Events.ProjectModifiedEventHandler(_genPars_ProjectModified);
            _parentControl.Controls.Remove(_genPars);
            _genPars.UnInit();
            _genPars.Dispose();
            _genPars = null;
        }

        public void Dispose()
        {
            UnInit();
        }

        private void _genPars_ProjectModified(object sender, object args)
        {
            if (ProjectModified != null)
                ProjectModified(sender, args);
        }

        /// <summary>
        /// Writes the parameter values to the project's conf.xml. Init must have run first.
        /// </summary>
        public void SaveConf()
        {
            _genPars.Save();
        }

        /// <summary>
        /// Every parameter checked, no message shown. Init must have run first.
        /// </summary>
        public bool IsProjectValid(object sender, out List<String> projectErrors)
        {
            return _genPars.IsProjectValid(false, out projectErrors);
        }
    }
}
