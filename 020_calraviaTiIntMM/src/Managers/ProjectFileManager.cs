using System;
using System.IO;
using System.Windows.Forms;
using calravia.common.utils;
using calravia.common.Exceptions;
using calravia.TiIntMM.Utility;

namespace calravia.TiIntMM.Managers
{
    /// <summary>
    /// Keeps the project file: the project is the content of the system folder, saved as one zip
    /// file (.mmprj). Holds the configuration (conf.xml) through a ConfManager, the modified flag
    /// and the file status shown in the status bar.
    /// Opening runs in two phases: TryOpen stages the project in a folder and reads its
    /// configuration, then CommitOpen makes it current or RollbackOpen drops it.
    /// </summary>
    internal class ProjectFileManager
    {
        /// <summary>
        /// Bit flags: modified is added to notSaved or saved while there are unsaved changes.
        /// </summary>
        [Flags]
        public enum FileStatus
        {
            notSaved = 0x01,
            saved = 0x02,
            modified = 0x04
        }

        /// <summary>
        /// Where a project being opened comes from: a project file or a configuration uploaded
        /// from the device (conf.zip).
        /// </summary>
        public enum Operation
        {
            undefined,
            openProject,
            upload
        }

        #region Fields

        private SaveFileDialog _saveFileDialog;
        private Form _owner;
        private ConfManager _confManager = new ConfManager();
        private ConfManager _stagedConfManager;
        private string _stagedPrjPath;
        private string _prjPath;
        private bool _modified;
        private FileStatus _status = FileStatus.notSaved;

        #endregion

        public event ProjectFileStatusChangeEventHandler ProjectFileStatusChanged;

        public ProjectFileManager(SaveFileDialog saveFileDialog, Form owner)
        {
            _saveFileDialog = saveFileDialog;
            _owner = owner;
        }

        #region Working mode and status

        public void SetWorkingMode(WorkingMode cfgMode)
        {
            _confManager.SetWorkingMode(cfgMode);
        }

        public WorkingMode GetWorkingMode()
        {
            return _confManager.GetWorkingMode();
        }

        /// <summary>
        /// True while there are unsaved changes, and for a project never written to its file.
        /// </summary>
        public bool IsModified()
        {
            return _modified || (_prjPath != null && _status == FileStatus.notSaved);
        }

        public void SetPrjModified()
        {
            _modified = true;
            OnStatusChanged(null);
        }

        public void ResetPrjModified()
        {
            _modified = false;
            OnStatusChanged(null);
        }

        private void OnStatusChanged(string fileName)
        {
            if (ProjectFileStatusChanged != null)
                ProjectFileStatusChanged(this, _modified ? _status | FileStatus.modified : _status, fileName);
        }

        #endregion

        #region New, open, save

        /// <summary>
        /// Copies the program's data files (AppResources beside the program) into the system
        /// folder; navigation.xml is the step list of the working mode of the project being opened
        /// or created.
        /// </summary>
        public void GetAppResources()
        {
            string source = Path.Combine(Path.GetDirectoryName(typeof(ProjectFileManager).Assembly.Location), "AppResources");
            string system = AppFolderManager.GetFolder(FolderType.systemFolder);
            WorkingMode mode = (_stagedConfManager ?? _confManager).GetWorkingMode();
            try
            {
                foreach (string file in Directory.GetFiles(source))
                {
                    string name = Path.GetFileName(file);
                    if (name == TiIntMMHelper.NavigationFilename || name == TiIntMMHelper.NavigationFilenameWithoutIR)
                        continue;
                    File.Copy(file, Path.Combine(system, name), true);
                }
                string navigation = mode == WorkingMode.withIR ? TiIntMMHelper.NavigationFilename : TiIntMMHelper.NavigationFilenameWithoutIR;
                File.Copy(Path.Combine(source, navigation), Path.Combine(system, TiIntMMHelper.NavigationFilename), true);
            }
            catch (Exception)
            {
                throw new BTException((int)ErrorCodes.internalError_unableToFindDefaultConf);
            }
        }

        /// <summary>
        /// Starts a new project from the default configuration in the system folder, to be saved
        /// as prjPath; the project folder is made.
        /// </summary>
        public void New(string prjPath)
        {
            New(AppFolderManager.GetFolder(FolderType.systemFolder), prjPath, true);
        }

        /// <summary>
        /// Starts a project from the configuration found in sourceFolder (one just uploaded from
        /// the device), to be saved as prjPath; its working mode is the configuration's.
        /// </summary>
        public void New(string sourceFolder, string prjPath)
        {
            New(sourceFolder, prjPath, false);
        }

        private void New(string sourceFolder, string prjPath, bool isNew)
        {
            ConfManager conf = new ConfManager();
            conf.SetWorkingMode(_confManager.GetWorkingMode());
            conf.Load(ReadConf(sourceFolder), isNew);
            conf.SetFileName(Path.GetFileNameWithoutExtension(prjPath));
            BTUtil.CreateFolder(Path.GetDirectoryName(prjPath));

            SetCurrent(conf, prjPath, FileStatus.notSaved);
        }

        /// <summary>
        /// Stages a project: the project file is unzipped into destFolder (an uploaded
        /// configuration is already there) and its configuration read. Nothing current changes
        /// until CommitOpen.
        /// </summary>
        public void TryOpen(Operation operation, string destFolder, string srcFilePath)
        {
            _stagedConfManager = null;
            try
            {
                // An upload arrives unzipped: the wizard has extracted conf.zip into destFolder
                // and deleted it.
                if (operation != Operation.upload)
                    BTUtil.UnzipAll(srcFilePath, string.Empty, destFolder);
            }
            catch (Exception)
            {
                throw new BTException((int)ErrorCodes.unableToOpenFile);
            }

            ConfManager conf = new ConfManager();
            conf.Load(ReadConf(destFolder), false);
            _stagedConfManager = conf;
            _stagedPrjPath = operation == Operation.openProject ? srcFilePath : null;
        }

        /// <summary>
        /// Makes the staged project the current one, its files being in the system folder now.
        /// </summary>
        public void CommitOpen()
        {
            if (_stagedConfManager == null)
                return;
            SetCurrent(_stagedConfManager, _stagedPrjPath, FileStatus.saved);
            _stagedConfManager = null;
            _stagedPrjPath = null;
        }

        public void RollbackOpen()
        {
            _stagedConfManager = null;
            _stagedPrjPath = null;
        }

        /// <summary>
        /// Writes the project file. On exit the user is asked first (yes saves, no leaves without
        /// saving, cancel stays); with saveAs, or when the project has no file yet, the file is
        /// chosen in the save dialog. accepted tells that the file was written.
        /// </summary>
        public void Save(bool onExit, out bool Cancel, out bool accepted, bool saveAs)
        {
            Cancel = false;
            accepted = false;

            if (onExit)
            {
                DialogResult answer = MessageBox.Show(_owner,
                    GenericUtility.RM.GetString("tiintmm.prjFileManager.saveBeforeExit"),
                    GenericUtility.RM.GetString("warning"),
                    MessageBoxButtons.YesNoCancel,
                    MessageBoxIcon.Question);
                if (answer == DialogResult.Cancel)
                {
                    Cancel = true;
                    return;
                }
                if (answer == DialogResult.No)
                    return;
            }

            string prjPath = _prjPath;
            if (saveAs || string.IsNullOrEmpty(prjPath))
            {
                _saveFileDialog.InitialDirectory = string.IsNullOrEmpty(prjPath) ? TiIntMMHelper.DefaultFolder : Path.GetDirectoryName(prjPath);
                _saveFileDialog.FileName = string.IsNullOrEmpty(prjPath) ? string.Empty : Path.GetFileName(prjPath);
                if (_saveFileDialog.ShowDialog(_owner) != DialogResult.OK)
                {
                    Cancel = true;
                    return;
                }
                prjPath = _saveFileDialog.FileName;
            }

            // The step shown writes its data into the system folder first.
            IBTComponentManager current = TiIntMMController.GetManagerFromStep(TiIntMMHelper.WizardManager.GetCurrentStep());
            if (current != null)
                current.SaveConf();

            string system = AppFolderManager.GetFolder(FolderType.systemFolder);
            try
            {
                // conf.xml may have been written by a step: read again, keeping the working mode.
                _confManager.Load(ReadConf(system), true);
                _confManager.FileLocation = system;
                _confManager.FileName = TiIntMMHelper.ConfFileName;
                _confManager.SetFileName(Path.GetFileNameWithoutExtension(prjPath));
                _confManager.Save();

                BTUtil.CreateFolder(Path.GetDirectoryName(prjPath));
                BTUtil.Zip(prjPath, string.Empty, system, "*.*");
            }
            catch (BTException)
            {
                throw;
            }
            catch (Exception)
            {
                throw new BTException((int)ErrorCodes.unableToSaveFile);
            }

            _prjPath = prjPath;
            _status = FileStatus.saved;
            accepted = true;
            OnStatusChanged(Path.GetFileName(prjPath));
        }

        #endregion

        #region Private Methods

        private static string ReadConf(string folder)
        {
            string confPath = Path.Combine(folder, TiIntMMHelper.ConfFileName);
            if (!File.Exists(confPath))
                throw new BTException((int)ErrorCodes.confXMLNotFound);
            return File.ReadAllText(confPath);
        }

        private void SetCurrent(ConfManager conf, string prjPath, FileStatus status)
        {
            conf.FileLocation = AppFolderManager.GetFolder(FolderType.systemFolder);
            conf.FileName = TiIntMMHelper.ConfFileName;
            _confManager = conf;
            TiIntMMHelper.ConfManager = conf;
            _prjPath = prjPath;
            _modified = false;
            _status = status;
            OnStatusChanged(prjPath == null ? null : Path.GetFileName(prjPath));
        }

        #endregion
    }
}
