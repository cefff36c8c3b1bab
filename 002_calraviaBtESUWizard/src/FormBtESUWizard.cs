/*
 * Hosts a wizard window that runs one device operation over a chosen protocol. Both constructors
 * copy their arguments into the static WizardParameter fields through Init. Init then sets up
 * logging and the protocol helper, builds the form, adds every step of a new StepManager to the
 * panel and advances to the first step. Back and Next move through StepManager and show the
 * resulting step. Status changes raised by the operation's thread set the running flag and redraw
 * the buttons on the window's thread. Closing cancels a running operation, unsubscribes from
 * status changes and uninitialises the current step, leaving OperationCompleted for the caller to
 * read.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using calravia.BtESUProtocol;
using calravia.BtESUWizard.internationalization;
using calravia.BtESUWizard.parameters;
using calravia.BtESUWizard.service;
using calravia.BtESUWizard.steps;
using calravia.BtESUWizard.utility;
using calravia.common.utils;

namespace calravia.BtESUWizard
{
    /// <summary>
    /// The wizard window: stores the run's settings in WizardParameter, hosts the steps of the
    /// StepManager and moves between them with Back and Next.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public class FormBtESUWizard : Form, LocalizedObj
    {
        /// <summary>
        /// True once the last operation of the run ended with success; the entry points read it
        /// after the window closes.
        /// </summary>
        public static bool OperationCompleted = false;

        /// <summary>
        /// Owns the step controls; it is disposed and set to null in Dispose.
        /// </summary>
        private StepManager sm;
        private ProtocolHelper btESUProtocol;
        /// <summary>
        /// Mirrors whether the last reported status was Running; while set, it disables Back and
        /// Next and makes closing cancel the operation.
        /// </summary>
        private bool _running = false;

        private Panel panelSteps;
        private Button btnBack;
        private Button btnNext;
        private Button btnCancel;

        /// <summary>
        /// Extra files handled by rules (xtrFilesRules).
        /// </summary>
        public FormBtESUWizard(string caption, OperationType operation, SupportedProtocol defaultAllowedProtocols,
            string language, string appWorkingFolder, string projectTmpFolder, string projectTmpFrwFolder,
            string managedFirmwareVersion, string confPwd, string zipFrwPassword, string deviceID,
            string deviceCodeEthOpen, string deviceCodeUSB,
            string ftp_user_uploadCfg, string ftp_pwd_uploadCfg, string ftp_user_downloadCfg, string ftp_pwd_downloadCfg,
            string ftp_user_updateFw, string ftp_pwd_updateFw, string ftp_user_ConfRecovery, string ftp_pwd_ConfRecovery,
            string ftp_user_UpdateRecovery, string ftp_pwd_UpdateRecovery,
            string zipConfFileName, string logFolder, short logLevel,
            int usbSerialTransferResultTimeoutFactor, int usbSerialDefaultReadTimeout, int usbSerialTxDelay,
            string fuso, int noCheckMode, List<BTFileInfo> extraFileList, List<ExtraFileRule> xtrFilesRules,
            string[] usbVidsPids, int[] customChecks)
        {
            // Only this constructor replaces the extra-file rules; the other one leaves the static
            // WizardParameter.ExtraRules as it was.
            WizardParameter.ExtraRules = xtrFilesRules ?? new List<ExtraFileRule>();
            // Passes null for the restore list, which Init turns into an empty list.
            Init(caption, operation, defaultAllowedProtocols, appWorkingFolder, projectTmpFolder, projectTmpFrwFolder,
                managedFirmwareVersion, confPwd, zipFrwPassword, deviceID, deviceCodeEthOpen, deviceCodeUSB, null,
                ftp_user_uploadCfg, ftp_pwd_uploadCfg, ftp_user_downloadCfg, ftp_pwd_downloadCfg,
                ftp_user_updateFw, ftp_pwd_updateFw, ftp_user_ConfRecovery, ftp_pwd_ConfRecovery,
                ftp_user_UpdateRecovery, ftp_pwd_UpdateRecovery, zipConfFileName, logFolder, logLevel,
                usbSerialTransferResultTimeoutFactor, usbSerialDefaultReadTimeout, usbSerialTxDelay,
                fuso, noCheckMode, extraFileList, usbVidsPids, customChecks);
        }

        /// <summary>
        /// Extra files handled by the configurator's list and the restore list (restoreCfgFiles).
        /// </summary>
        public FormBtESUWizard(string caption, OperationType operation, SupportedProtocol defaultAllowedProtocols,
            string language, string appWorkingFolder, string projectTmpFolder, string projectTmpFrwFolder,
            string managedFirmwareVersion, string confPwd, string zipFrwPassword, string deviceID,
            string deviceCodeEthOpen, string deviceCodeUSB, List<BTFileInfo> restoreCfgFiles,
            string ftp_user_uploadCfg, string ftp_pwd_uploadCfg, string ftp_user_downloadCfg, string ftp_pwd_downloadCfg,
            string ftp_user_updateFw, string ftp_pwd_updateFw, string ftp_user_ConfRecovery, string ftp_pwd_ConfRecovery,
            string ftp_user_UpdateRecovery, string ftp_pwd_UpdateRecovery,
            string zipConfFileName, string logFolder, short logLevel,
            int usbSerialTransferResultTimeoutFactor, int usbSerialDefaultReadTimeout, int usbSerialTxDelay,
            string fuso, int noCheckMode, List<BTFileInfo> extraFileList,
            string[] usbVidsPids, int[] customChecks)
        {
            Init(caption, operation, defaultAllowedProtocols, appWorkingFolder, projectTmpFolder, projectTmpFrwFolder,
                managedFirmwareVersion, confPwd, zipFrwPassword, deviceID, deviceCodeEthOpen, deviceCodeUSB, restoreCfgFiles,
                ftp_user_uploadCfg, ftp_pwd_uploadCfg, ftp_user_downloadCfg, ftp_pwd_downloadCfg,
                ftp_user_updateFw, ftp_pwd_updateFw, ftp_user_ConfRecovery, ftp_pwd_ConfRecovery,
                ftp_user_UpdateRecovery, ftp_pwd_UpdateRecovery, zipConfFileName, logFolder, logLevel,
                usbSerialTransferResultTimeoutFactor, usbSerialDefaultReadTimeout, usbSerialTxDelay,
                fuso, noCheckMode, extraFileList, usbVidsPids, customChecks);
        }

        /// <summary>
        /// Null lists are taken as empty. The steps are built last, since they read the settings.
        /// </summary>
        private void Init(string caption, OperationType operation, SupportedProtocol defaultAllowedProtocols,
            string appWorkingFolder, string projectTmpFolder, string projectTmpFrwFolder,
            string managedFirmwareVersion, string confPwd, string zipFrwPassword, string deviceID,
            string deviceCodeEthOpen, string deviceCodeUSB, List<BTFileInfo> restoreCfgFiles,
            string ftp_user_uploadCfg, string ftp_pwd_uploadCfg, string ftp_user_downloadCfg, string ftp_pwd_downloadCfg,
            string ftp_user_updateFw, string ftp_pwd_updateFw, string ftp_user_ConfRecovery, string ftp_pwd_ConfRecovery,
            string ftp_user_UpdateRecovery, string ftp_pwd_UpdateRecovery,
            string zipConfFileName, string logFolder, short logLevel,
            int usbSerialTransferResultTimeoutFactor, int usbSerialDefaultReadTimeout, int usbSerialTxDelay,
            string fuso, int noCheckMode, List<BTFileInfo> extraFileList, string[] usbVidsPids, int[] customChecks)
        {
            // Reset first, because the field is static and would otherwise keep the result of an
            // earlier wizard run in the same process.
            OperationCompleted = false;

            WizardParameter.OperType = operation;
            WizardParameter.DefaultAllowedProtocols = defaultAllowedProtocols;
            WizardParameter.AppWorkingFolder = appWorkingFolder;
            WizardParameter.ProjectTmpFolder = projectTmpFolder;
            WizardParameter.ProjectTmpFrwFolder = projectTmpFrwFolder;
            WizardParameter.ManagedFirmwareVersion = managedFirmwareVersion;
            WizardParameter.DefaultPwd = confPwd;
            WizardParameter.FirmwareFilePwd = zipFrwPassword;
            // Looked up once here from the working folder; FindFirmwarePackage decides which file
            // is picked.
            WizardParameter.FirmwareFilePath = FindFirmwarePackage(appWorkingFolder, managedFirmwareVersion);
            WizardParameter.DeviceID = deviceID;
            WizardParameter.DeviceCodeEthOpen = deviceCodeEthOpen;
            WizardParameter.DeviceCodeUSB = deviceCodeUSB;
            WizardParameter.RestoreCfgFiles = restoreCfgFiles ?? new List<BTFileInfo>();
            WizardParameter.Ftp_user_uploadCfg = ftp_user_uploadCfg;
            WizardParameter.Ftp_pwd_uploadCfg = ftp_pwd_uploadCfg;
            WizardParameter.Ftp_user_downloadCfg = ftp_user_downloadCfg;
            WizardParameter.Ftp_pwd_downloadCfg = ftp_pwd_downloadCfg;
            WizardParameter.Ftp_user_updateFw = ftp_user_updateFw;
            WizardParameter.Ftp_pwd_updateFw = ftp_pwd_updateFw;
            WizardParameter.Ftp_user_ConfRecovery = ftp_user_ConfRecovery;
            WizardParameter.Ftp_pwd_ConfRecovery = ftp_pwd_ConfRecovery;
            WizardParameter.Ftp_user_UpdateRecovery = ftp_user_UpdateRecovery;
            WizardParameter.Ftp_pwd_UpdateRecovery = ftp_pwd_UpdateRecovery;
            WizardParameter.ZipConfFileName = zipConfFileName;
            // Combined once here from the arguments as given; a null in either of them makes
            // Path.Combine throw.
            WizardParameter.ZipConfFullPath = Path.Combine(projectTmpFolder, zipConfFileName);
            WizardParameter.LogFolder = logFolder;
            WizardParameter.LogLevel = logLevel;
            WizardParameter.UsbSerialTransferResultTimeoutFactor = usbSerialTransferResultTimeoutFactor;
            WizardParameter.UsbSerialDefaultReadTimeout = usbSerialDefaultReadTimeout;
            WizardParameter.UsbSerialTxDelay = usbSerialTxDelay;
            WizardParameter.TimeZone = fuso;
            WizardParameter.NoCheck = noCheckMode;
            WizardParameter.FilesTransferList = extraFileList ?? new List<BTFileInfo>();
            WizardParameter.UsbVidsPids = usbVidsPids;
            // Unlike the lists and customChecks, usbVidsPids is stored as given and may stay null.
            WizardParameter.CustomChecks = customChecks ?? new int[0];

            // Logging is set up before anything is logged; the next line already writes through
            // it.
            GenericUtility.SetLog(logFolder, logLevel);
            GenericUtility.Log.Log("Wizard started: operation {0}, protocols {1}", WizardParameter.OperationName(operation), defaultAllowedProtocols);

            // The protocol instance comes from the factory, and Init gives it the temporary folder
            // and the configuration archive name before any step runs.
            btESUProtocol = BtESUProtocolFactory.GetInstance();
            btESUProtocol.Init(projectTmpFolder, zipConfFileName);

            // The controls must exist before the steps are added to panelSteps and before Localize
            // sets the button texts.
            InitializeComponent();
            this.Text = caption;

            sm = new StepManager();
            // Every step control is placed in the same panel; ShowCurrentStep makes the current
            // one visible.
            foreach (Control c in sm.StepList)
                panelSteps.Controls.Add(c);

            // Subscribed on the shared WizardParametersManager instance, so FormClosing removes
            // the handler to keep it from reaching a closed window.
            WizardParametersManager.GetInstance().OperationStatusChanged += new OperationStatusChangeEventHandler(FormBtESUWizard_OperationStatusChanged);

            // Registered with InternationalizationHandler and then localised once now; Dispose
            // clears that registry.
            InternationalizationHandler.AddObject(this);
            Localize();

            // From Init to the first step of the operation.
            sm.Next();
            ShowCurrentStep();
        }

        /// <summary>
        /// The firmware package for the operations that ask for none: the .fwz file of the working
        /// folder whose name holds the managed version, else the first one; empty when there is none.
        /// </summary>
        private static string FindFirmwarePackage(string folder, string version)
        {
            // A missing or empty folder gives an empty path instead of letting GetFiles throw.
            if (String.IsNullOrEmpty(folder) || !Directory.Exists(folder))
                return "";
            string[] files = Directory.GetFiles(folder, "*.fwz");
            // Sorting makes the first match and the fallback independent of the order in which the
            // file system returns the files.
            Array.Sort(files);
            // Contains is case-sensitive on the file name without its extension. For version
            // "2.1", the files "a_2.0.fwz" and "b_2.1.fwz" give "b_2.1.fwz", while an empty
            // version skips matching and gives "a_2.0.fwz".
            string match = files.FirstOrDefault(f => !String.IsNullOrEmpty(version) && Path.GetFileNameWithoutExtension(f).Contains(version));
            return match ?? files.FirstOrDefault() ?? "";
        }

        /// <summary>
        /// Stops the protocol: an operation still running is cancelled.
        /// </summary>
        public void UninitBtESUProtocol()
        {
            btESUProtocol.UnInit();
        }

        private void ShowCurrentStep()
        {
            // Only the current step is made visible here; a step that becomes visible may run its
            // own setup in a VisibleChanged handler, as StepCommunicationType does.
            Control c = sm.CurrentStep;
            if (c != null && !c.Visible)
                c.Visible = true;
            UpdateButtons();
        }

        /// <summary>
        /// Back is off on the first step and while an operation runs; Next is off on the last step,
        /// where Cancel becomes Close once the operation has ended.
        /// </summary>
        private void UpdateButtons()
        {
            IStep s = sm.CurrentIStep;
            // A null current step disables both Back and Next.
            bool last = s != null && s.IsLast();
            btnBack.Enabled = s != null && !s.IsFirst() && !_running;
            btnNext.Enabled = s != null && !last && !_running;
            // Example: on the last step with no operation running, Cancel reads gen.close. On the
            // same step while running, it reads gen.cancel, and Back and Next are both off.
            btnCancel.Text = (last && !_running)
                ? GenericUtility.RM.GetString("gen.close")
                : GenericUtility.RM.GetString("gen.cancel");
        }

        /// <summary>
        /// Raised from the operation's thread: the buttons are updated later on the window's.
        /// </summary>
        private void FormBtESUWizard_OperationStatusChanged(OperationStatus status)
        {
            // Every status other than Running clears the flag, so the buttons come back once the
            // operation reports any other status.
            _running = (status == OperationStatus.Running);
            // BeginInvoke needs a window handle; before the handle exists or after disposal, the
            // redraw is skipped and only the flag is kept.
            if (IsHandleCreated && !IsDisposed)
                BeginInvoke(new MethodInvoker(UpdateButtons));
        }

        private void btnNext_Click(object sender, EventArgs e)
        {
            // The button is disabled on the last step and while running, so a click reaches
            // StepManager.Next only from other states.
            sm.Next();
            ShowCurrentStep();
        }

        private void btnBack_Click(object sender, EventArgs e)
        {
            sm.Prev();
            ShowCurrentStep();
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            // Closing goes through FormClosing, which cancels a running operation.
            Close();
        }

        private void FormBtESUWizard_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Cancels a running operation before the current step is uninitialised.
            if (_running)
                btESUProtocol.CancelOperation();

            // A new delegate for the same method and target removes the handler that Init
            // attached.
            WizardParametersManager.GetInstance().OperationStatusChanged -= new OperationStatusChangeEventHandler(FormBtESUWizard_OperationStatusChanged);
            // Only the current step is uninitialised; the other steps are not told that the window
            // is closing.
            IStep s = sm.CurrentIStep;
            if (s != null)
                s.UnInit();
            // Logs the result that the caller will read; OperationCompleted is not set to true
            // anywhere in this class.
            GenericUtility.Log.Log("Wizard closed: operation {0}, completed {1}", WizardParameter.OperationName(WizardParameter.OperType), OperationCompleted);
        }

        #region Localized Object Implementation
        public void Localize()
        {
            btnBack.Text = GenericUtility.RM.GetString("gen.back");
            btnNext.Text = GenericUtility.RM.GetString("gen.next");
            btnCancel.Text = GenericUtility.RM.GetString("gen.cancel");
        }
        #endregion

        protected override void Dispose(bool disposing)
        {
            // The sm null check makes a second Dispose skip the step manager and the localisation
            // registry.
            if (disposing && sm != null)
            {
                sm.Dispose();
                sm = null;
                InternationalizationHandler.Clear();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.panelSteps = new Panel();
            this.btnBack = new Button();
            this.btnNext = new Button();
            this.btnCancel = new Button();
            this.SuspendLayout();
            // 
            // panelSteps
            // 
            this.panelSteps.Location = new System.Drawing.Point(4, 4);
            this.panelSteps.Name = "panelSteps";
            this.panelSteps.Size = new System.Drawing.Size(480, 239);
            this.panelSteps.TabIndex = 0;
            // 
            // btnBack
            // 
            this.btnBack.Font = new System.Drawing.Font("Tahoma", 8.25F);
            this.btnBack.Location = new System.Drawing.Point(172, 252);
            this.btnBack.Name = "btnBack";
            this.btnBack.Size = new System.Drawing.Size(100, 25);
            this.btnBack.TabIndex = 1;
            this.btnBack.Text = "$Indietro";
            this.btnBack.Click += new EventHandler(this.btnBack_Click);
            // 
            // btnNext
            // 
            this.btnNext.Font = new System.Drawing.Font("Tahoma", 8.25F);
            this.btnNext.Location = new System.Drawing.Point(278, 252);
            this.btnNext.Name = "btnNext";
            this.btnNext.Size = new System.Drawing.Size(100, 25);
            this.btnNext.TabIndex = 2;
            this.btnNext.Text = "$Avanti";
            this.btnNext.Click += new EventHandler(this.btnNext_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Font = new System.Drawing.Font("Tahoma", 8.25F);
            this.btnCancel.Location = new System.Drawing.Point(384, 252);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(100, 25);
            this.btnCancel.TabIndex = 3;
            this.btnCancel.Text = "$Annulla";
            this.btnCancel.Click += new EventHandler(this.btnCancel_Click);
            // 
            // FormBtESUWizard
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(488, 284);
            this.Controls.Add(this.panelSteps);
            this.Controls.Add(this.btnBack);
            this.Controls.Add(this.btnNext);
            this.Controls.Add(this.btnCancel);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FormBtESUWizard";
            this.StartPosition = FormStartPosition.CenterScreen;
            this.FormClosing += new FormClosingEventHandler(this.FormBtESUWizard_FormClosing);
            this.ResumeLayout(false);
        }
    }
}
