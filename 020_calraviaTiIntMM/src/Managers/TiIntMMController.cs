using System;
using System.Collections.Generic;
using System.Text;
using System.Windows.Forms;
using System.IO;

using calravia.TiIntMM.Utility;
using calravia.common.utils;
using calravia.common.Exceptions;
using calravia.BtESUWizard.parameters;
using calravia.BtESUWizard;
using calravia.btgui;

namespace calravia.TiIntMM.Managers
{
    /// <summary>
    /// This class is a Singleton and keeps together all the managers's istances, it is responsible for the business
    /// logic of the application.
    /// <remarks>
    /// It is used by the MainForm to execute control and managar functions.
    /// </remarks>
    /// </summary>
    internal class TiIntMMController 
    {
        

        #region Fields & Properties
        
        private static TiIntMMController instance = null;
        private static object objLock = new object();
        private static bool _lockNotifications = false;
        private bool Cancel;
        static DeviceInfo _devInfo = null;
        static WorkingMode _workingMode = WorkingMode.withoutIR;
        static bool _operationCompletedOk = false;

        private ProjectValidityManager _prjValidityManager = new ProjectValidityManager();
        private List<BTFileInfo> emptyList = new List<BTFileInfo>();
        private bool _projectIsValid = true;
        //the managers
        private StatusbarManager _statusbarManager;
        private BTGUIManager _btGuiManager;
        private ProjectFileManager _prjManager;
        private WizardManager _wizardManager;

        private IRGestManager _irGestManager;
        private IRExitsManager _irExitsManager;
        private IRSequenceManager _irSequenceManager;

        private GenParsManager _genParsManager;
        private IRCtxManager _irCtxManager;
        private IRScenariosManager _irScenariosManager;

        private static Form _mainForm;

        private OpenFileDialog _openFileDialog;
        private SaveFileDialog _saveFileDialog;
        
        //is a project loaded?
        private bool _isPrjLoaded;
        public event StepChangedEventHandler StepChanged;
        /// <summary>
        /// Gets or sets the device info extracted from the configuration file.
        /// </summary>
        public static DeviceInfo DevInfo
        {
            get { return _devInfo; }
            set { _devInfo = value; }
        }

        /// <summary>
        /// Sets the working mode of the managers
        /// </summary>
        /// <param name="cfgMode"></param>
        public void SetWorkingMode(WorkingMode cfgMode)
        {
            _workingMode = cfgMode;
            _wizardManager.SetWorkingMode(cfgMode);
            _prjManager.SetWorkingMode(cfgMode);
        }

        /// <summary>
        /// Gets working mode of the managers
        /// </summary>
        /// <returns></returns>
        public WorkingMode GetWorkingMode()
        {
            return _workingMode;
        }
        #endregion

        #region Constructors
        
        /// <summary>
        /// private contructor
        /// Initialize all the istances of the managers using a multithreaded access.
        /// </summary>
        /// <param name="mainForm"></param>
        /// <param name="statusbarManager"></param>
        /// <param name="btGuiManager"></param>
        /// <param name="prjManager"></param>
        /// <param name="wizardManager"></param>
        /// <param name="irGestManager"></param>
        /// <param name="irExitsManager"></param>
        /// <param name="irSequenceManager"></param>
        /// <param name="genParsManager"></param>
        /// <param name="irCtxManager"></param>
        /// <param name="irScenariosManager"></param>
        /// <param name="openFileDialog"></param>
        /// <param name="saveFileDialog"></param>
        private TiIntMMController(Form mainForm,
            StatusbarManager statusbarManager,
            BTGUIManager btGuiManager,
            ProjectFileManager prjManager,
            WizardManager wizardManager,
            IRGestManager irGestManager,
            IRExitsManager irExitsManager,
            IRSequenceManager irSequenceManager,
            GenParsManager genParsManager,
            IRCtxManager irCtxManager,
            IRScenariosManager irScenariosManager,
            OpenFileDialog openFileDialog,
            SaveFileDialog saveFileDialog)
        {

            _mainForm = mainForm;
            _statusbarManager = statusbarManager;
            _btGuiManager = btGuiManager;
            _prjManager = prjManager;
            _wizardManager = wizardManager;
            _irGestManager = irGestManager;
            _irExitsManager = irExitsManager;
            _irSequenceManager = irSequenceManager;
            _genParsManager = genParsManager;
            _irCtxManager = irCtxManager;
            _irScenariosManager = irScenariosManager;
            _openFileDialog = openFileDialog;
            _saveFileDialog = saveFileDialog;
            // Every ProjectModules value except undefined gets a validity slot. A new module needs
            // a matching case in GetPrjModuleFromStep, or its step can never update the slot.
            ResetProjectValidity();

            // Set once at construction. The dialogs below still fall back to the project home when
            // DefaultFolder is empty.
            TiIntMMHelper.DefaultFolder = AppFolderManager.GetFolder(FolderType.projectHome);

            // Wired last because the handlers use the managers assigned above.
            AssignEventhandlers();
        }

        /// <summary>
        /// This method is the only one that can retrieve a TiIntMMController object in the system,
        /// managing it with multithreaded syncronized access ensure that only one instance of the controller
        /// is present in the system
        /// </summary>
        /// <param name="mainForm"></param>
        /// <param name="statusbarManager"></param>
        /// <param name="btGuiManager"></param>
        /// <param name="prjManager"></param>
        /// <param name="wizardManager"></param>
        /// <param name="irGestManager"></param>
        /// <param name="irExitsManager"></param>
        /// <param name="irSequenceManager"></param>
        /// <param name="genParsManager"></param>
        /// <param name="irCtxManager"></param>
        /// <param name="irScenariosManager"></param>
        /// <param name="openFileDialog"></param>
        /// <param name="saveFileDialog"></param>
        /// <returns></returns>
        public static TiIntMMController CreateInstance(Form mainForm,
            StatusbarManager statusbarManager,
            BTGUIManager btGuiManager,
            ProjectFileManager prjManager,
            WizardManager wizardManager,
            IRGestManager irGestManager,
            IRExitsManager irExitsManager,
            IRSequenceManager irSequenceManager,
            GenParsManager genParsManager,
            IRCtxManager irCtxManager,
            IRScenariosManager irScenariosManager,
            OpenFileDialog openFileDialog,
            SaveFileDialog saveFileDialog)
        {
            lock (objLock)
            {
                // Only the first call builds the controller. Arguments given to later calls are
                // ignored, and the existing instance is returned.
                if (instance == null)
                {
                    instance = new TiIntMMController(mainForm,
                        statusbarManager,
                        btGuiManager,
                        prjManager,
                        wizardManager,
                        irGestManager,
                        irExitsManager,
                        irSequenceManager,
                        genParsManager,
                        irCtxManager,
                        irScenariosManager,
                        openFileDialog,
                        saveFileDialog);
                }
                return instance;
            }
        }
        #endregion

        /// <summary>
        /// All the managers that are present in the controller (excepting the mainform of the application)
        /// are connected with its events using delegates (see TiIntMm.Utility.BTEventHandlers
        /// </summary>
        private void AssignEventhandlers()
        {
            //IRGEst Manager events
            _irGestManager.ProjectModified += new ProjectModifiedEventHandler(this._irGestManager_ProjectModified);
            // _StartWait locks the main form and _StopWait unlocks it, so every DrawStarted must
            // be followed by a DrawEnded for the UI to become usable again.
            _irGestManager.DrawEnded += new DrawingInProgressEventHandler(this._StopWait);
            _irGestManager.DrawStarted += new DrawingInProgressEventHandler(this._StartWait);
            
            //IrExits Manager events
            _irExitsManager.ProjectModified += new ProjectModifiedEventHandler(this._irExitsManager_ProjectModified);
            _irExitsManager.DrawEnded += new DrawingInProgressEventHandler(this._StopWait);
            _irExitsManager.DrawStarted += new DrawingInProgressEventHandler(this._StartWait);
            
            //IRSequence Manager events
            _irSequenceManager.ProjectModified += new ProjectModifiedEventHandler(this._irSequenceManager_ProjectModified);
            _irSequenceManager.DrawStarted += new DrawingInProgressEventHandler(this._StartWait);
            _irSequenceManager.DrawEnded += new DrawingInProgressEventHandler(this._StopWait);
            
            //IRScenariosManager events
            _irScenariosManager.ProjectModified += new ProjectModifiedEventHandler(this._irScenariosManager_ProjectModified);
            _irScenariosManager.DrawEnded += new DrawingInProgressEventHandler(this._StopWait);
            _irScenariosManager.DrawStarted += new DrawingInProgressEventHandler(this._StartWait);
            
            //BTGUI Manager Events
            _btGuiManager.ProjectModified += new calravia.btgui.ProjectModifiedEventHandler(this._btGuiManager_ProjectModified);
            _btGuiManager.DrawStarted += new calravia.btgui.DrawingInProgressEventHandler( _StartWait);
            _btGuiManager.DrawEnded += new calravia.btgui.DrawingInProgressEventHandler(_StopWait);

            //IRCtxManager events
            _irCtxManager.ProjectModified += new ProjectModifiedEventHandler(this._irCtxManager_ProjectModified);

            //GenParsManager events
            _genParsManager.ProjectModified += new ProjectModifiedEventHandler(this._genParsManager_ProjectModified);
            
            //Project manager events
            _prjManager.ProjectFileStatusChanged += new ProjectFileStatusChangeEventHandler(_prjManager_ProjectFileStatusChanged);

            //WizardManager
            _wizardManager.StepChanged += new StepChangedEventHandler(_wizardManager_StepChanged);
            _prjValidityManager.ProjectStatusChanged += new ProjectStatusChangedEventHandler(_prjValidityManager_ProjectStatusChanged);
        }
        private void _irManager_IRComponentConfigurationStatusChanged(object sender, bool hasFinished)
        {
            
        }

        /// <summary>
        /// Every module valid again: at start and for each project made current, so that the
        /// modules of the project left behind no longer count.
        /// </summary>
        private void ResetProjectValidity()
        {
            foreach (ProjectModules moduleType in Enum.GetValues(typeof(ProjectModules)))
            {
                if (moduleType != ProjectModules.undefined)
                {
                    _prjValidityManager.AddComponent(moduleType);
                }
            }
            _projectIsValid = true;
        }

        private void _prjValidityManager_ProjectStatusChanged(object sender, bool projectGlobalValidity, ProjectModules currentModule,Dictionary<ProjectModules, ModuleStatus> _modulesValidity)
        {
            _projectIsValid = projectGlobalValidity;
            // The dictionary lookup throws if currentModule has no entry. The constructor
            // registers every ProjectModules value except undefined. CheckProjectValidity also
            // returns early for steps without a manager, so undefined never reaches here as long
            // as GetManagerFromStep and GetPrjModuleFromStep keep mapping the same steps.
            _statusbarManager.SetPrjValidity(projectGlobalValidity, _modulesValidity[currentModule].Errors);
        }
        #region Notifications sent by Managers

        /// <summary>
        /// When a wizard step changes the InitInternalComponents method is invoked in order to initializes all the Managers
        /// with the current BTTAble
        /// </summary>
        /// <param name="currentStep"></param>
        private void _wizardManager_StepChanged(WizardManager.WizardStep currentStep)
        {
            // Listeners hear about the new step before its manager is initialized. Initialization
            // errors are shown to the user and not rethrown.
            if (StepChanged != null)
            { 
                StepChanged(currentStep);
            }

            try
            {
                InitInternalComponents(currentStep);
            }
            catch (Exception ex)
            {
                ManageException(ex);
            }
        } 
            
        /// <summary>
        /// Change the default cursor to the WAIT cursor (clessidra)
        /// </summary>
        private void _StartWait()
        {
            // _mainForm is cast to MainForm, so CreateInstance must receive a MainForm or this
            // throws InvalidCastException.
            _statusbarManager.StartWait();
            ((MainForm)_mainForm).LockUI();
        }

        /// <summary>
        /// Change the WAIT cursor (clessidra) to the default cursor.
        /// </summary>
        private void _StopWait()
        {
            _statusbarManager.EndWait();
            ((MainForm)_mainForm).UnlockUI();
        }

        /// <summary>
        /// Updates the statusbar status in order to show to the user the status of the file that is actually 
        /// processing (open,save)
        /// </summary>
        /// <param name="source"></param>
        /// <param name="currentFileStatus"></param>
        /// <param name="args"></param>
        private void _prjManager_ProjectFileStatusChanged(object source, ProjectFileManager.FileStatus currentFileStatus, object args)
        {
            // Arguments that are not a string reach the status bar as null. The save button stays
            // enabled for every status except saved.
            _statusbarManager.UpdateStatusBar(currentFileStatus, args as string);
            ((MainForm)_mainForm).ToggleSaveButtonState(currentFileStatus != ProjectFileManager.FileStatus.saved);                
            
        }

        #region EventHandlers for project modified events
        private void _irExitsManager_ProjectModified(object sender, object args)
        {
            // While a load or step initialization holds the lock, changes made by managers neither
            // mark the project modified nor trigger re-validation.
            if (_lockNotifications) return;

            Console.WriteLine("[TiIntMMController][_irExitsManager_ProjectModified]");

            _prjManager.SetPrjModified();
            CheckProjectValidity(this, WizardManager.WizardStep.IRExitsManagement,false);
        }

        private void _irGestManager_ProjectModified(object sender, object args)
        {
            if (_lockNotifications) return;

            Console.WriteLine("[TiIntMMController][_irGestManager_ProjectModified]");

            _prjManager.SetPrjModified();
            CheckProjectValidity(this, WizardManager.WizardStep.IRGestManagement, false);
        }

        private void _irSequenceManager_ProjectModified(object sender, object args)
        {
            if (_lockNotifications) return;

            Console.WriteLine("[TiIntMMController][_irGestManager_ProjectModified]");
            _prjManager.SetPrjModified();
            CheckProjectValidity(this, WizardManager.WizardStep.IRSequenceManagement, false);
        }

        private void _btGuiManager_ProjectModified(object source, calravia.btgui.ModificationSource sourceType, object args, bool mustCheckPrjValidity)
        {
            if (_lockNotifications) return;

            Console.WriteLine("[TiIntMMController][_btGuiManager_ProjectModified]");
            _prjManager.SetPrjModified();
            // BTGUI changes always mark the project modified, but they re-validate only when the
            // sender asks for it.
            if(mustCheckPrjValidity)
                CheckProjectValidity(this, WizardManager.WizardStep.BTGUI, false);
        }

        private void _irCtxManager_ProjectModified(object sender, object args)
        {
            if (_lockNotifications) return;

            Console.WriteLine("[TiIntMMController][_irCtxManager_ProjectModified]");

            _prjManager.SetPrjModified();
            CheckProjectValidity(this, WizardManager.WizardStep.IRCtxManagement, false);
        }

        private void _genParsManager_ProjectModified(object sender, object args)
        {
            if (_lockNotifications) return;

            Console.WriteLine("[TiIntMMController][_genParsManager_ProjectModified]");
            _prjManager.SetPrjModified();
            CheckProjectValidity(this, WizardManager.WizardStep.DeviceConfiguration, false);
           
        }

        
        private void _irScenariosManager_ProjectModified(object sender, object args)
        {
            if (_lockNotifications) return;

            Console.WriteLine("[TiIntMMController][_irScenariosManager_ProjectModified]");
            _prjManager.SetPrjModified();
            CheckProjectValidity(this, WizardManager.WizardStep.IRScenarios, false);
        }

        #endregion


        #endregion

        #region implementation of Btappcontroller actions
        
        /// <summary>
        /// Manages all the necesary stuffs to start a new project
        /// </summary>
        internal void NewProject()
        {
            try
            {
                // Creating a project fills the managers. The lock keeps that from marking the new
                // project modified.
                _lockNotifications = true; //lock notifications for project modified during new project creation

                CheckProjectStatus(this, out Cancel, true, false);
                if (Cancel)
                    return;

                WorkingModeForm workingMmodeForm = new WorkingModeForm(WorkingModeContext.newProject, WorkingMode.undefined);
                workingMmodeForm.ShowDialog(_mainForm);

                if (workingMmodeForm.DialogResult == DialogResult.Cancel)
                    return;

                TiIntMMHelper.Controller.SetWorkingMode(workingMmodeForm.GetWorkingMode());
                
                //the project is not saved or is a new project, the user have to decide where to save the project' file
                NewProject newProjForm = new NewProject(NewProjectContext.newProject,
                                                        TiIntMMHelper.DefaultFolder == string.Empty ? AppFolderManager.GetFolder(FolderType.projectHome) : TiIntMMHelper.DefaultFolder,
                                                        "mmprj");
                newProjForm.ShowDialog(_mainForm);

                if (newProjForm.DialogResult == DialogResult.Cancel)
                    return;

                try
                {
                    ((MainForm)_mainForm).LockUI();
                    AppFolderManager.InitAppFolders();
                    _prjManager.GetAppResources();
                    _prjManager.New(Path.Combine(newProjForm.FilePath, newProjForm.FileName));
                    ResetProjectValidity();
                    _statusbarManager.SetPrjValidity(true);
                    _isPrjLoaded = true;

                }
                finally
                {
                    ((MainForm)_mainForm).UnlockUI();
                }

                // Moving forward raises StepChanged, which initializes the first step while
                // notifications are still locked.
                _wizardManager.Navigate(WizardManager.NavigationTarget.Forward);

            }
            finally
            { 
                _lockNotifications=false;
            }
        }

        /// <summary>
        /// Manages all the necesary stuffs to open a project.
        ///</summary>
        internal void OpenProject()
        {
            try
            {

                _lockNotifications = true; //lock notifications for project modified during the opening of a project

                CheckProjectStatus(this, out Cancel, true, false);
                if (Cancel)
                    return;

                bool OperationOk = false;
                FolderType fromDir = FolderType.temporaryFolder;
                try
                {

                    // The staging folder is emptied first so that files from an earlier open or
                    // upload cannot mix with the new project.
                    AppFolderManager.ClearFolder(fromDir);
                    string srcFilePath = string.Empty;

                    _openFileDialog.InitialDirectory = TiIntMMHelper.DefaultFolder == string.Empty ? AppFolderManager.GetFolder(FolderType.projectHome) : TiIntMMHelper.DefaultFolder;
                    DialogResult dr = _openFileDialog.ShowDialog(_mainForm);
                    if (dr == DialogResult.OK)
                        srcFilePath = _openFileDialog.FileName;
                    else
                        //open cancelled by user
                        return;
                    _prjManager.TryOpen(ProjectFileManager.Operation.openProject, AppFolderManager.GetFolder(fromDir), srcFilePath);
                    OperationOk = true;
                }

                finally
                {
                    // Open runs in two phases. TryOpen stages the project in the temporary folder,
                    // and only on success are the app folders rebuilt from it, resources loaded,
                    // the staged files moved into the system folder and the open committed. Every
                    // other path, including a cancelled file dialog that never reached TryOpen,
                    // ends in RollbackOpen. Exceptions from TryOpen are not caught here and
                    // propagate after the rollback.
                    if (OperationOk)
                    {
                        try
                        {
                            _mainForm.Cursor = Cursors.WaitCursor;
                            AppFolderManager.InitAppFolders((int)fromDir);
                            _prjManager.GetAppResources();
                            AppFolderManager.CopyFolder(fromDir, FolderType.systemFolder);
                            AppFolderManager.ClearFolder(fromDir);
                            _prjManager.CommitOpen();

                        }
                        finally
                        {
                            _mainForm.Cursor = Cursors.Default;
                        }
                    }
                    else
                        _prjManager.RollbackOpen();
                }

                if (OperationOk)
                {
                    ResetProjectValidity();
                    _statusbarManager.SetPrjValidity(true);
                    _isPrjLoaded = true;
                    // The working mode is taken from the opened project only after the commit.
                    // Navigate then raises StepChanged, which initializes the first step's manager
                    // while notifications are still locked.
                    SetWorkingMode(_prjManager.GetWorkingMode());
                    _irGestManager.Reset();
                    _wizardManager.Navigate(WizardManager.NavigationTarget.Forward);
                }
            }
            finally
            {
             _lockNotifications=false;
            }

        }

        /// <summary>
        /// Manages all the necesary stuffs to save a project.
        /// </summary>
        /// <param name="saveAs">
        /// <b>True</b> Save the project in a different path.<br/>
        /// <b>False</b> Save the project in the actual project path.<br/>
        /// </param>
        internal void SaveProject(bool saveAs)
        {
            try
            {
               // canContinueOnError false means an invalid project cannot be saved.
               CheckProjectStatus(this, out Cancel, false, saveAs);
                if (Cancel) return;
            }
            finally
            {
                // Unlocks the UI even if the check throws or is cancelled.
                this._StopWait();
            }
            
        }
        #region upload and download actions ...

        /// <summary>
        /// Start an upload operation and manage all the protocol stuff using the BtEsuWizard
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="checkProjectStatus"></param>
        internal void UploadAction(Form sender, bool checkProjectStatus)
        {
        
            if (checkProjectStatus)
            {
                CheckProjectStatus(this, out Cancel, true, false);
                if (Cancel)
                    return;
            }

            bool OperationOk = false;
            FolderType toDir=FolderType.temporaryFolder;
            NewProject newPrj = null;

            List<BTFileInfo> filesToDownload;
            filesToDownload = ExtraFilesManager.ExtraFilesForUpload;
            try
            {
                
                AppFolderManager.ClearFolder(toDir);

                // operations cancelled by user in BtEsu Wizard
                //means that 'OperationoK' is set to false and than
                //the project will not opened.
                RunProtocolOperation
                    (
                        AppFolderManager.GetFolder(toDir),
                        OperationType.UploadConfAndExtra,
                        ref filesToDownload,
                        out _operationCompletedOk
                    );
                // The upload goes on only when the flag written by the wizard is true. Returning
                // here still runs the finally, which calls RollbackOpen because OperationOk is
                // false.
                if (!_operationCompletedOk) return;
 
                // The wizard has unzipped the received conf.zip into the temporary folder, which is
                // the folder toDir names, and deleted it. TryOpen reads the configuration there.
                _prjManager.TryOpen(ProjectFileManager.Operation.upload, AppFolderManager.GetFolder(toDir), Path.Combine(AppFolderManager.GetFolder(FolderType.temporaryFolder), "conf.zip"));

                // operation cancelled by user in NewProject Form
                // the project will not opened.
                newPrj = new TiIntMM.Utility.NewProject(NewProjectContext.afterUpload, TiIntMMHelper.DefaultFolder, "mmprj");
                newPrj.ShowDialog(_mainForm);
                // Cancelling the name dialog discards the received configuration through
                // RollbackOpen, even though the transfer itself completed.
                if (newPrj.DialogResult == DialogResult.Cancel) return;

                OperationOk = true;
            }

            finally
            {
                if (OperationOk)
                {
                    try
                    {
                        _mainForm.Cursor = Cursors.WaitCursor;
                        AppFolderManager.InitAppFolders((int)toDir);
                        _prjManager.GetAppResources();
                        AppFolderManager.CopyFolder(toDir, FolderType.systemFolder);
                        AppFolderManager.ClearFolder(toDir);
                        _prjManager.CommitOpen();

                        // These paths must be rewritten after the copy and clear above. The
                        // received files now live in the system folder, and the temporary folder
                        // they arrived in has just been emptied.
                        foreach (BTFileInfo bfi in filesToDownload)
                            bfi.Folder = AppFolderManager.GetFolder(FolderType.systemFolder);

                        ExtraFilesManager.ManageUploadedExtraFiles(filesToDownload, _prjManager.GetWorkingMode());
                    }

                    finally
                    {
                        _mainForm.Cursor = Cursors.Default;
                    }
                }
                else
                    _prjManager.RollbackOpen();
            }

            if (OperationOk)
            {
                // newPrj is non-null here because OperationOk is set only after the dialog
                // returns. The project is created from the content already committed to the system
                // folder.
                _prjManager.New(AppFolderManager.GetFolder(FolderType.systemFolder),Path.Combine(newPrj.FilePath,newPrj.FileName));
                ResetProjectValidity();
                _statusbarManager.SetPrjValidity(true);
                _isPrjLoaded = true;
                
                _wizardManager.SetWorkingMode(_prjManager.GetWorkingMode());
                this.SetWorkingMode(_prjManager.GetWorkingMode());
                
                _wizardManager.Navigate(WizardManager.NavigationTarget.Forward);
                
            }
        }

        /// <summary>
        /// Start a firmware update operation and manage all the protocol stuff
        /// using the BtEsuWizard.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="checkProjectStatus"></param>
        internal void UpdateFirmwareAction(Form sender,bool checkProjectStatus)
        {
            if(checkProjectStatus)
            {
                CheckProjectStatus(this, out Cancel, true, false);
                if(Cancel) 
                    return;
            }

            RunProtocolOperation(AppFolderManager.GetFolder(FolderType.systemFolder), OperationType.FirmwareUpdate, ref emptyList, out _operationCompletedOk); 
        }


        /// <summary>
        /// Start a download operation and manage all the protocol stuff
        /// using the BtEsuWizard. 
        /// Conf.zip file will be download.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="checkProjectStatus"></param>
        internal void DownloadExtraAndConfAction(Form sender, bool checkProjectStatus)
        {
            if (checkProjectStatus)
            {
                CheckProjectStatus(this, out Cancel, true, false);
                if (Cancel)
                    return;
            }


            // _projectIsValid changes only through ProjectStatusChanged, so this uses the last
            // validity the validity manager reported.
            if (!_projectIsValid)
            {
                MessageBox.Show(
                    GenericUtility.RM.GetString("projectNotValid.unableToDownload"),
                    GenericUtility.RM.GetString("error"),
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Error
                    );
                return;
            }
            //Manages extra file downloads
            List<BTFileInfo> filesToDownload = new List<BTFileInfo>();
            bool cancelDownload=false;
            // Extra files are collected only in withIR mode. In other modes only conf.zip is sent.
            switch (_workingMode)
            {
                case WorkingMode.withIR:
                    filesToDownload = ExtraFilesManager.SetupExtraFilesToDownload(out cancelDownload);
                    if(cancelDownload) return;
                    break;
            }
            
            // The archive is built in the temporary folder and added last. Each BTFileInfo carries
            // its own folder, so it does not depend on the working folder passed below.
            BTUtil.Zip(Path.Combine(AppFolderManager.GetFolder(FolderType.temporaryFolder), "conf.zip"), "<ZIP_PASSWORD>", ConfiguratorAttributes.ConfZipContent);
            filesToDownload.Add(new BTFileInfo(AppFolderManager.GetFolder(FolderType.temporaryFolder), "conf.zip", "<ZIP_PASSWORD>", false));
           

            RunProtocolOperation(AppFolderManager.GetFolder(FolderType.systemFolder), OperationType.Download,ref filesToDownload,out _operationCompletedOk);
        }

        /// <summary>
        /// Start a  download extra operation and manage all the protocol stuff
        /// using the BtEsuWizard. All files present in the ConfigurationRestore folder will be downloaded
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="checkProjectStatus"></param>
        internal void DownloadExtraAction(Form sender, bool checkProjectStatus)
        {
            List<BTFileInfo> filesToDownload = new List<BTFileInfo>();
            string sourceFolder = AppFolderManager.GetFolder(FolderType.cfgRestore);
            // xtz files present in the cfg restore folder
            string[] filePaths = Directory.GetFiles(sourceFolder, "*.*");
            BTFileInfo bfi;
            foreach (string path in filePaths)
            {
                // The extension comparison is case-sensitive, so a file ending in .ZIP is skipped.
                // .xtz files are sent as extra files with an XML info file built in the temporary
                // folder, and .zip files are sent as plain files.
                if (Path.GetExtension(path) == ".xtz" || Path.GetExtension(path) == ".zip") //ZIP FILE NEEDED BY THE FIRMWARE UPDATE
                {
                    bfi = new BTFileInfo();
                    bfi.Folder = sourceFolder;
                    bfi.Name = Path.GetFileName(path);
                    if (Path.GetExtension(path) == ".xtz")
                    {
                        bfi.IsExtra = true;
                        bfi.Pwd = "<EXTRA_FILES_PASSWORD>";
                        bfi.CreateExtraXMLFileInfo(AppFolderManager.GetFolder(FolderType.temporaryFolder));
                    }
                    else
                    {
                        bfi.IsExtra = false;
                        bfi.Pwd = "<ZIP_PASSWORD>";
                    }
                    //create info to send to IM
                    filesToDownload.Add(bfi);
                }
            }

            // With no matching files, no protocol operation is started.
            if (filesToDownload.Count == 0)
            {
                MessageBox.Show(
                    GenericUtility.RM.GetString("err.noExtraFilesToDownload", sourceFolder),
                    GenericUtility.RM.GetString("error"),
                    MessageBoxButtons.OK,
                 MessageBoxIcon.Error);
                return;
            }

            RunProtocolOperation(AppFolderManager.GetFolder(FolderType.systemFolder), OperationType.DownloadExtra, ref filesToDownload, out _operationCompletedOk);
        }
        internal void RequestDeviceInfoAction(MainForm mainForm)
        {
            RunProtocolOperation(AppFolderManager.GetFolder(FolderType.systemFolder), OperationType.DeviceInfo,ref emptyList, out _operationCompletedOk);
        }

        
        /// <summary>
        /// Runs a protocol operation that uses the BtESUWizard
        /// </summary>
        /// <param name="workingFolder"></param>
        /// <param name="optype"></param>
        /// <param name="extraFiles"></param>
        /// <param name="CancelledOperation"></param>
        public static void RunProtocolOperation(string workingFolder,
                                                        OperationType optype,
                                                        ref List<BTFileInfo> extraFiles,
                                                        out bool CancelledOperation)
        {
            string title = string.Empty;
            // Operation types without a case here get the default caption.
            switch (optype)
            {
                case OperationType.DeviceInfo:
                    title = GenericUtility.RM.GetString("tiintmm.btesuWiz.caption.DeviceInfo");
                break;
                case OperationType.Download:
                    title = GenericUtility.RM.GetString("tiintmm.btesuWiz.caption.Download");
                break;
                case OperationType.DownloadExtra:
                    title = GenericUtility.RM.GetString("tiintmm.btesuWiz.caption.DownloadExtra");
                break;
                case OperationType.UploadConfAndExtra:
                    title = GenericUtility.RM.GetString("tiintmm.btesuWiz.caption.UploadConfAndExtra");
                break;
                case OperationType.UploadExtra:
                    title = GenericUtility.RM.GetString("tiintmm.btesuWiz.caption.UploadExtra");
                    break;
                case OperationType.Upload:
                    title = GenericUtility.RM.GetString("tiintmm.btesuWiz.caption.Upload");
                break;
                case OperationType.FirmwareUpdate:
                    title = GenericUtility.RM.GetString("tiintmm.btesuWiz.caption.FirmwareUpdate");
                break;
                default:
                    title = GenericUtility.RM.GetString("tiintmm.btesuWiz.caption.Default");
                break;
            }
            RunProtocolOperation(workingFolder, optype, ref extraFiles, title, out CancelledOperation);
            
        }

        /// <summary>
        /// Runs a protocol operation that uses the BtESUWizard, showing the given title.
        /// </summary>
        /// <param name="workingFolder"></param>
        /// <param name="optype"></param>
        /// <param name="filesToDownload"></param>
        /// <param name="title"></param>
        /// <param name="CancelledOperation"></param> 
        public static void RunProtocolOperation(string workingFolder,
                                                OperationType optype,
                                                ref List<BTFileInfo> filesToDownload,
                                                string title,
                                                out bool CancelledOperation)
        {
            CancelledOperation = false;
            // _devInfo is passed as an out argument, so every protocol operation replaces DevInfo,
            // not only DeviceInfo requests. _mainForm is static and only the constructor assigns
            // it, so before CreateInstance the wizard receives a null owner.
            BtESUWizard.BtESUWizard.RunEmbedded(
                _mainForm,
                title,
                optype,
                ConfiguratorAttributes.AllowedProtocols,
                GenericUtility.Lang,
                workingFolder,
                AppFolderManager.GetFolder(FolderType.temporaryFolder),
                AppFolderManager.GetFolder(FolderType.servicePackFolder),
                "1", //address
                "<ZIP_PASSWORD>", //confPwd: the wizard unzips the uploaded conf.zip with it
                "3465", //vid_IP
                "3465", //pid_IP
                "34", //vid_USB
                "34", //pid_USB
                ConfiguratorAttributes.UsbVidsPids,
                ExtraFilesManager.ConfigurationRestoreFiles,
                "openconf", //user_name_IP
                "<CONF_PASSWORD>", //password_IP
                "openconf", //user_name_Bus
                "<CONF_PASSWORD>", //password_Bus
                "openupdate", //upd_user_name_IP
                "<UPDATE_PASSWORD>", //upd_password_IP
                "openconf", //upd_user_name_Bus
                "<RECOVERY_CONF_PASSWORD>", //upd_password_Bus
                "openupdate", //upd_user_name_Bus
                "<RECOVERY_UPDATE_PASSWORD>", //upd_password_Bus
                "conf.zip", //fileName
                AppFolderManager.GetFolder(FolderType.logFolder), //logFolder
                (short)(GenericUtility.BTEsuLog ? 1 : 0), //logLevel
                12, //responseWaitTime
                5000, //tcpSendBytesTimeout
                0, //stdBusInterface, 0 leave to wizard the PC and device search, otherwise force search on a specific interface
                "001", //commandLine
                GenericUtility.NoCheckMode,
                ref filesToDownload,
                out _devInfo,
                out CancelledOperation,ConfiguratorAttributes.CustomChecks);
        }
        #endregion

        #endregion
        #region Common methods
        
        /// <summary>
        /// Given a wizardstep returns the corresponding IBTComponentManager
        /// </summary>
        /// <param name="wizardStep"></param>
        /// <returns></returns>
        static internal IBTComponentManager GetManagerFromStep(WizardManager.WizardStep wizardStep)
        {
            switch (wizardStep)
            {
                case WizardManager.WizardStep.BTGUI:
                    return TiIntMMHelper.BTGUIManager;
                case WizardManager.WizardStep.IRGestManagement:
                    return TiIntMMHelper.IRGestManager;
                case WizardManager.WizardStep.IRSequenceManagement:
                    return TiIntMMHelper.IRSequenceManager;
                case WizardManager.WizardStep.DeviceConfiguration:
                    return TiIntMMHelper.GenParsManager;
                case WizardManager.WizardStep.IRCtxManagement:
                    return TiIntMMHelper.IRCtxManager;
                case WizardManager.WizardStep.IRScenarios:
                    return TiIntMMHelper.IRScenariosManager;
                case WizardManager.WizardStep.IRExitsManagement:
                    return TiIntMMHelper.IRExitsManager;

                // null means the step has no component manager. CheckProjectValidity then does
                // nothing, and UnInitInternalComponents finalizes every manager.
                default:
                    return null;
            }
        }


        static internal ProjectModules GetPrjModuleFromStep(WizardManager.WizardStep wizardStep)
        {
            switch (wizardStep)
            {
                case WizardManager.WizardStep.BTGUI:
                    return ProjectModules.btgui;
                case WizardManager.WizardStep.IRGestManagement:
                    return ProjectModules.irGestManager;
                case WizardManager.WizardStep.IRSequenceManagement:
                    return ProjectModules.irSequenceManager;
                case WizardManager.WizardStep.DeviceConfiguration:
                    return ProjectModules.deviceParams;
                case WizardManager.WizardStep.IRCtxManagement:
                    return ProjectModules.irCtxManager;
                case WizardManager.WizardStep.IRScenarios:
                    return ProjectModules.irScenariosManager;
                case WizardManager.WizardStep.IRExitsManagement:
                    return ProjectModules.irExitsManager;

                default:
                    return ProjectModules.undefined;

            }
        }
        #region Methods to manage the wizard steps

        /// <summary>
        /// Manages all the neceseray pre step operations before the user navigate to the next/previous step.
        /// </summary>
        /// <param name="target"></param>
        /// <param name="Cancel"></param>
        public void PreNavigation(WizardManager.NavigationTarget target, out bool Cancel)
        {

            WizardManager.WizardStep oldStep = _wizardManager.GetCurrentStep();


            switch (oldStep)
            {
                case WizardManager.WizardStep.IRGestManagement:
                    // Leaving the IR command step forward requires at least one selected command.
                    // Going back does not.
                    if (target == WizardManager.NavigationTarget.Forward)
                    {
                        if (calravia.TiIntMM.IRManagement.GUI.IRGestComponent.GestIrForm.GetNumCommandSelected() == 0)
                        {
                            MessageBox.Show(
                                GenericUtility.RM.GetString("ir.gui.IRManager.nrOfIRCmdKO"),
                                GenericUtility.RM.GetString("error"),
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Error
                            );
                            Cancel = true;
                            return;
                        }
                        calravia.TiIntMM.IRManagement.GUI.IRGestComponent.GestIrForm.GetIrCommandSelected();
                        // The selection just handed to the step is kept: the next IR steps read it.
                        _irGestManager.SaveConf();
                    }
                    break;
                default :

                    break;
            }


            // Reached only after the checks above pass. The old step's manager is finalized for
            // both forward and backward targets.
            UnInitInternalComponents(oldStep);


            Cancel = false;
        }


        /// <summary>
        /// Manages navigation between different wizard steps, the navigation target may be selected between forward and backward
        /// </summary>
        /// <param name="target"></param>
        public void Navigate(WizardManager.NavigationTarget target)
        {
            Navigate(target, true);
        }
        public void Navigate(WizardManager.NavigationTarget target,bool doChecks)
        {
            // With doChecks false, both the save prompt and PreNavigation are skipped, so the old
            // step's manager is not uninitialized before the wizard moves.
            if (doChecks)
            {
                // Moving forward passes canContinueOnError false, so an invalid project blocks it.
                // Moving back tolerates errors.
                bool checkPrjStatus = target == WizardManager.NavigationTarget.Forward ? false : true;
                CheckProjectStatus(this, out Cancel, checkPrjStatus, false);
                if (Cancel)
                    return;

                PreNavigation(target, out Cancel);
                if (Cancel)
                    return;
            }
            
            
            _wizardManager.Navigate(target);

        }

        internal void UnInitInternalComponents()
        {
            // undefined has no manager, so the overload below finalizes the managers of all steps.
            UnInitInternalComponents(WizardManager.WizardStep.undefined);
        }
        /// <summary>
        /// Finalizes the component manager of the given step, or the managers of all steps when the step has none.
        /// </summary>
        /// <param name="currentStep"></param>
        internal void UnInitInternalComponents(WizardManager.WizardStep currentStep)
        {
            IBTComponentManager component = GetManagerFromStep(currentStep);

            if (component != null)
            {
                component.UnInit();
            }
            else
            {
                // Steps without a manager are skipped. Each manager is reached once for every step
                // that maps to it.
                foreach (WizardManager.WizardStep step in Enum.GetValues(typeof(WizardManager.WizardStep)))
                {
                    IBTComponentManager componentIterator = GetManagerFromStep(step);
                    if (componentIterator != null)
                        componentIterator.UnInit();
                }

            }
        }
        
        /// <summary>
        /// Initializes the component manager of the new current step.
        /// </summary>
        internal void InitInternalComponents(WizardManager.WizardStep currentStep)
        {
            try
            {
                ((MainForm)_mainForm).LockUI();
                ((MainForm)_mainForm).UpdateUI(currentStep);
                // _lockNotifications is a single static flag, not a counter. When this method runs
                // nested inside NewProject or OpenProject (through Navigate and StepChanged), the
                // finally below clears it before the outer method's own finally does.
                // ProjectModified notifications are therefore live again from that point on.
                _lockNotifications=true;
                IBTComponentManager component =GetManagerFromStep(currentStep);
                if (component != null)
                    component.Init();

                CheckProjectValidity(this,currentStep,false);
            }
            finally
            {
                _lockNotifications = false;
                ((MainForm)_mainForm).UnlockUI();
            }
        }
        #endregion
       
        /// <summary>
        /// Exit from the application and manages backup
        /// </summary>
        /// <returns></returns>
        internal bool Exit()
        {
            // onExit true is forwarded to Save. A cancelled prompt keeps the application running,
            // and false is returned.
            CheckProjectStatus(this, out Cancel, true, false,true);
            if (Cancel)
                return false;

            // Managers are finalized before the app folders are released, and only then does the
            // application quit.
            UnInitInternalComponents();
            AppFolderManager.UninitAppFolders();
            Application.Exit();
            return true;
        }

        /// <summary>
        /// Checks the validity of the module corersponding to the given wizard step.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="step"></param>
        /// <param name="readOnly">indicates if the validation of the module have to be read only or not</param>
        internal void CheckProjectValidity(object sender, WizardManager.WizardStep step,bool readOnly)
        {
            List<string> currentModuleErrors = new List<string>();
            bool readValidity=false;

            IBTComponentManager currentManager = TiIntMMController.GetManagerFromStep(step);
            if (currentManager == null)
                return;

            currentManager.IsProjectValid(sender,out currentModuleErrors);


            // A null error list counts as invalid, the same as a non-empty one. Only a non-null
            // empty list makes the module valid. For example, null gives false, zero errors give
            // true and two errors give false.
            readValidity = currentModuleErrors == null || currentModuleErrors.Count > 0 ? false : true;
            // The last argument is the negation of readOnly. Reads from CheckProjectStatus pass
            // false, while the modification handlers pass true.
            _prjValidityManager.SetComponentValidity(GetPrjModuleFromStep(step), readValidity, currentModuleErrors,!readOnly);
            Console.WriteLine("[UpdateProjectValidity] module is valid? {0}", readValidity);
        }

        #region CheckProjectStatus and its overloads
            
        internal void CheckProjectStatus(object sender,out bool Cancel,bool canContinueOnError,bool saveAs)
        {

            CheckProjectStatus(sender, out Cancel, canContinueOnError, saveAs, false);
            return;
        }

        /// <summary>
        /// Verify the status (saved/not saved) and validity (valid/not valid) of a project. Fixes problems with user
        /// interaction.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="Cancel"></param>
        /// <param name="canContinueOnError">
        /// <b>True</b> the application work with errors(file not valid).<br/>
        /// <b>False</b> the application do not work with errors (file not valid).
        /// </param>
        /// <param name="saveAs">
        /// <b>True</b> the project will be saved in a different folder.<br/>
        /// <b>False</b> the project will be saved in the actual folder.
        /// </param>
        internal void CheckProjectStatus(object sender,out bool Cancel,bool canContinueOnError,bool saveAs,bool onExit)
        {
            //Inizializziamo il valore di ritorno
            Cancel = false;

            // Before any step is shown there is nothing to check, and Cancel stays false.
            if (_wizardManager.GetCurrentStep() == WizardManager.WizardStep.undefined)
                return;
            // Validity of the current step is refreshed in read-only mode before it is read below.
            // This means the status reflects the data the user sees now.
            CheckProjectValidity(sender,_wizardManager.GetCurrentStep(),true);
            bool isProjectModified = _prjManager.IsModified();
            bool isProjectValid = _prjValidityManager.GetCurrentModuleStatus().Validity;

            //Problemi nella validità del progetto
            if (!isProjectValid)
            {
                if (isProjectModified)
                {
                    Console.WriteLine("[CheckProjectStatus] non valido + modificato");

                    bool DiscardChanges;
                    ManagePrjErrorsActionBeforeSave(_prjValidityManager.GetCurrentModuleStatus().Errors, out Cancel, out DiscardChanges, canContinueOnError);
                    // When errors cannot be tolerated, the caller is always cancelled after the
                    // blocking message, whatever the dialog returned.
                    if (Cancel || !canContinueOnError)
                    {
                        Cancel = true;
                        return;
                    }
                    // Only the modified flag and the status bar are reset here. Nothing is saved.
                    if (DiscardChanges)
                    {
                        _prjManager.ResetPrjModified();
                        _statusbarManager.SetPrjValidity(true);
                    }

                }
                else
                {
                    Console.WriteLine("[CheckProjectStatus] non valido + non modificato");
                    if (!canContinueOnError)
                    {
                        MessageBox.Show
                        (
                            GenericUtility.FormatErrorMessage(GenericUtility.RM.GetString("err.prjErrors_ValidationKo"), _prjValidityManager.GetCurrentModuleStatus().Errors),
                            GenericUtility.RM.GetString("error"),
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error
                        );    
                        Cancel = true;
                    }
                }
            }
            else 
            {
                // saveAs forces the save dialog even for an unmodified project. A valid,
                // unmodified project falls through without any action.
                if (isProjectModified || saveAs)
                {
                    bool accepted = false;
                    Console.WriteLine("[CheckProjectStatus] valido + modificato");
                    try
                    {
                        // Errors from Save are reported below and not rethrown. Cancel is then
                        // set to true, so the caller stops and the unsaved changes are kept.
                        _prjManager.Save(onExit,out Cancel, out accepted, saveAs);
                        if (Cancel)
                        {
                            Console.WriteLine("[CheckProjectStatus] Cancel");
                            return;
                        }
                        if(accepted)
                        {
                            _prjManager.ResetPrjModified();
                            
                        }
                    }
                    catch (Exception ex)
                    {
                        string exceptionMessage = string.Empty;
                        if (ex is BTException)
                        {
                            exceptionMessage = ((BTException)ex).Message;
                        }
                        else
                        {
                            exceptionMessage = GenericUtility.RM.GetString("internalError", ex.Message, ex.StackTrace);
                        }
                        MessageBox.Show(
                            exceptionMessage,
                            GenericUtility.RM.GetString("error"),
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error);
                        Cancel = true;
                    }
                 
                }
                else
                    Console.WriteLine("[CheckProjectStatus] valido + non modificato");
            }
        }

        #endregion

        #region CheckProjectStatus auxiliary Methods
        public void ManagePrjErrorsActionBeforeSave(List<string> errorList, out bool Cancel, out bool DiscardChanges, bool canContinueOnError)
        {
            Cancel = false;
            DiscardChanges = false;
            
            // Yes sets DiscardChanges, and No sets Cancel. In the blocking branch both stay false,
            // and the caller cancels because canContinueOnError is false.
            if (canContinueOnError)
            {
                DialogResult saveChanges1 = MessageBox.Show
                    (
                        GenericUtility.FormatErrorMessage(GenericUtility.RM.GetString("err.prjErrors_ValidationKoBeforeSave_NonBlocking"),errorList), 
                        GenericUtility.RM.GetString("warning"), 
                        MessageBoxButtons.YesNo, 
                        MessageBoxIcon.Warning
                    );
                switch (saveChanges1)
		        {
                    case DialogResult.No:
                        Cancel = true;
                        break;
                    case DialogResult.Yes:
                        DiscardChanges = true;
                        break;
                }
            }
            else
            {
                MessageBox.Show
                (
                    GenericUtility.FormatErrorMessage(GenericUtility.RM.GetString("err.prjErrors_ValidationKoBeforeSave_Blocking"), errorList),
                    GenericUtility.RM.GetString("error"),
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Error
                );                
            }
        }
        #endregion
        #endregion
        internal bool IsPrjLoaded()
        {
            return _isPrjLoaded;
        }
        public void ManageException(Exception ex)
        {
            // BTException messages come from their error codes. Any other exception shows its
            // message and stack trace.
            if (ex is BTException)
            {
                MessageBox.Show(_mainForm,
                    ErrorCodesManager.GetErrorMessage(ex as BTException, GenericUtility.RM),
                    GenericUtility.RM.GetString("error"),
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Error);
            }
            else
            {
                MessageBox.Show(_mainForm,
                    GenericUtility.RM.GetString("internalError", ex.Message, ex.StackTrace),
                    GenericUtility.RM.GetString("error"),
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Error);
            }
        }
    }  
 }
