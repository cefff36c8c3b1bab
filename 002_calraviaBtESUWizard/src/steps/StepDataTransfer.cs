/*
 * Runs the wizard's data-transfer step. When the control becomes visible, it attaches event
 * handlers and starts a worker thread that carries out the operation chosen in
 * WizardParameter.OperType against the device through the protocol helper. Each operation gets a
 * link-specific argument array from BuildParams and fills its file slots with the FillParams
 * methods. It then calls a Begin method and reads the outcome into shared fields (paramArgs, p,
 * opResult, resultCode, arg), which every operation overwrites. Results pass through
 * DefaultGetSynchResult and DefaultEndOperation into EndOfOperation. That method refreshes the
 * device info, fills the progress bar, clears the running flag and records success. Work on the
 * worker thread updates the UI mostly through the Safe* methods, which re-enter themselves with
 * Control.Invoke. A serial firmware update that must take the FirmwareUpdateUboot route only sets
 * a locked flag, and a one-second UI timer turns that flag into a step change.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using calravia.BtESUProtocol;
using System.IO;
using System.Runtime.InteropServices;
using System.Threading;
using calravia.common.PropertyGrids;
using calravia.common.utils;
using calravia.BtESUWizard.service;
using calravia.BtESUWizard.utility;
using calravia.BtESUWizard.internationalization;
using calravia.BtESUWizard.parameters;

namespace calravia.BtESUWizard.steps
{
	/// <summary>
	/// Summary description for StepDataTransfer.
	/// </summary>
    [ComVisible(false)]
    public class StepDataTransfer : UserControl, IStep, IDisposable, LocalizedObj
	{
        /// <summary>
        /// Identity reported by GetStepName; nothing in this class reassigns it.
        /// </summary>
        Step _stepName = Step.DataTransfer;

        /// <summary>
        /// Static, so every instance shares one lock object. It guards runUBoot between the worker
        /// thread that sets it and the timer tick on the UI thread that reads and clears it.
        /// </summary>
        private static readonly object padlock = new object();
        [DllImport("user32")]
        private static extern int GetInputState();

        static System.Windows.Forms.Timer myTimer = new System.Windows.Forms.Timer();
        /// <summary>
        /// Step manager passed to the constructor. timerUBoot_Tick calls its StepException to leave
        /// this step for the FirmwareUpdateUboot run.
        /// </summary>
        StepManager sm;
        /// <summary>
        /// Helper obtained from BtESUProtocolFactory.GetInstance. Device calls, progress events and
        /// the error-to-text and status-to-text lookups in this class go through it.
        /// </summary>
        ProtocolHelper btESUProtocol;

        //used to download extra after ubootUpdate,if necessary
        private bool runUBoot;

        /// <summary>
        /// Argument array for the current protocol call. BuildParams rebuilds it and the FillParams
        /// methods patch it. All operation methods share it, so it has to be rebuilt before a Begin
        /// call of a different kind, because the slot layout differs per operation.
        /// </summary>
        private string[] paramArgs;
        /// <summary>
        /// Protocol chosen by BuildParams from WizardParameter.ConnType and passed to the Begin
        /// calls.
        /// </summary>
        private Protocol p = Protocol.Unspecified;
        /// <summary>
        /// Outcome of the last GetOperationResult call, kept together with resultCode and arg
        /// below. Every operation overwrites it, so it is only meaningful right after the call that
        /// set it.
        /// </summary>
        private OpResult opResult = OpResult.Unspecified;
        private int resultCode = -1;
        private object arg;

        /// <summary>
        /// Current and previous status codes from ReportProgress. A Steps event is shown only when
        /// the code or the percentage differs from the previous one.
        /// </summary>
        private int curOpCode = -1;
        private int prevOpCode = -1;

        /// <summary>
        /// Percentages from ReportProgress. They start at -1, so the first real value of 0 or more
        /// always counts as a change. Progress and Steps events share prevPercentage.
        /// </summary>
        private int curPercentage = -1;
        private int prevPercentage = -1;

        /// <summary>
        /// Last argument text received with a progress event.
        /// </summary>
        private string curArg = "";
        private string prevArg = "";

        /// <summary>
        /// Set through SetFirst and returned by IsFirst; it has no other effect in this class.
        /// </summary>
        private bool _isFirst = false;

        /// <summary>
        /// Delegate types that let each Safe* method pass itself to Control.Invoke with matching
        /// parameters and, for the Yes/No box, a return value.
        /// </summary>
        private delegate void SafeChangeProgressbarStyleCallBack(ProgressBarStyle s);
        private delegate void SafeMessageBoxCallBack(string msg, string title, MessageBoxIcon icon);
        private delegate DialogResult SafeMessageBoxCallBackYesNo(string msg, string title, MessageBoxIcon icon);
        private delegate void SafeResetListCallBack();
        private delegate void SafeResetProgressBarCallBack();
        private delegate void SafeUpdateListCallBack(PrpProtocolOperations.PrpGridMessageType type, string text);
        private delegate void SafeUpdateProgressbarCallBack(int percentage);
        private delegate void SafeUpdateUI(object arg);
        private delegate void SafeUserInteractionCallBack(int operationCode, string arg);

		private Janus.Windows.EditControls.UIGroupBox groupTransfer;
        private System.Windows.Forms.ProgressBar progressBar;
		/// <summary>
		/// Message grid that collects every line added through SafeUpdateList. It is cleared on
		/// each show and written to a file by the export button.
		/// </summary>
		private calravia.common.PropertyGrids.PrpProtocolOperations prpProtocolOperations;
        /// <summary>
        /// The export and Stop buttons occupy the same position. UpdateAbortButton and
        /// StepDataTransfer_VisibleChanged always show exactly one of them.
        /// </summary>
        private Janus.Windows.EditControls.UIButton uiButtonExportGridRows;
        private Janus.Windows.EditControls.UIButton btnCancOperation;
        private Label labelComm;
        private Label labelOper;
        private SaveFileDialog saveFileDialog1;
        private System.Windows.Forms.Timer timer;
        /// <summary>
        /// The designer enables this timer with a 1000 ms interval. It ticks on the UI thread and
        /// polls runUBoot in timerUBoot_Tick whether or not the step is visible.
        /// </summary>
        private System.Windows.Forms.Timer timerUBoot;
		/// <summary> 
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components;

        /// <summary>
        /// The helper is fetched before InitializeComponent, and Localize is called only after it,
        /// because Localize writes to the controls that InitializeComponent creates. The step is
        /// also registered with InternationalizationHandler as a LocalizedObj.
        /// </summary>
        public StepDataTransfer(StepManager sm)
        {
            this.sm = sm;

            //Get the instance of the ProtocolHelper that implement the protocol.
            btESUProtocol = BtESUProtocolFactory.GetInstance();

            InitializeComponent();

            //aggiunge per la localizzazione
            InternationalizationHandler.AddObject(this);
            this.Localize();
        }
        /// <summary>
        /// 
        /// </summary>
        private void AssignEventHandlers()
        {
            // Subscribes to the wizard's running-status notifications. Initialize always removes
            // the handler first, so repeated shows leave a single subscription.
            WizardParametersManager.GetInstance().OperationStatusChanged += new OperationStatusChangeEventHandler(StepDataTransfer_OperationStatusChanged);
        }
        /// <summary>
        /// 
        /// </summary>
        private void UnassignEventHandlers()
        {
            // Removal works with a new delegate instance because delegates compare equal by target
            // and method.
            WizardParametersManager.GetInstance().OperationStatusChanged -= new OperationStatusChangeEventHandler(StepDataTransfer_OperationStatusChanged);
            // The progress handler is detached here as well, so UnInit and Dispose stop progress
            // events even while the control is still visible.
            if (btESUProtocol != null)
            {
                btESUProtocol.ReportProgress -= new ReportProgressHandler(btESUProtocol_ReportProgress);
            }
        }

        /// <summary>
        /// The status of the operation has changed.
        /// </summary>
        /// <param name="status"></param>
        private void StepDataTransfer_OperationStatusChanged(OperationStatus status)
        {
            // Only the Running status shows the Stop button; any other status shows the export
            // button.
            UpdateAbortButton(status == OperationStatus.Running);
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="arg"></param>
        private void UpdateAbortButton(object arg)
        {
            // Status events may arrive on a non-UI thread. The method re-enters itself through
            // Invoke, which waits for the UI thread, and then returns so the body runs only once.
            if (this.InvokeRequired)
            {
                SafeUpdateUI d = new SafeUpdateUI(UpdateAbortButton);
                this.Invoke(d, new object[] { arg });
                return;
            }
            else
            {
                // A hidden step leaves its buttons as they are; StepDataTransfer_VisibleChanged
                // sets them again on the next show.
                if (!this.Visible)
                    return;
            }

            // The value arrives boxed because SafeUpdateUI takes an object; anything other than a
            // bool would throw InvalidCastException here.
            bool bb = (bool)arg;
            this.uiButtonExportGridRows.Visible = !bb;
            this.btnCancOperation.Visible = bb;
        }

        #region IStep Members

        /// <summary>
        /// Return the name of the step.
        /// </summary>
        /// <returns></returns>
        public Step GetStepName()
        {
            return _stepName;
        }

        /// <summary>
        /// Validate the input formats.
        /// </summary>
        /// <returns></returns>
        public bool Validate()
        {
            // Always true, so the Validate check in StartCommunication never stops a run.
            return true;
        }

        /// <summary>
        /// Return true if the step is the first.
        /// </summary>
        /// <returns></returns>
        public bool IsFirst()
        {
            return _isFirst;
        }

        /// <summary>
        /// Set the state of the step to be the first.
        /// Return true if the operation is successful.
        /// </summary>
        /// <returns></returns>
        public bool SetFirst(bool isFirst)
        {
            // Returns the value just stored, so the result equals the argument rather than
            // reporting whether the change succeeded.
            return (_isFirst = isFirst);
        }

        /// <summary>
        /// Return true if the step is the last.
        /// </summary>
        /// <returns></returns>
        public bool IsLast()
        {
            // This step always reports itself as the last one in the wizard.
            return true;
        }
        /// <summary>
        /// Uninizialize the step.
        /// </summary>
        /// <returns></returns>
        public void UnInit()
        {
            // Only detaches the status and progress handlers.
            UnassignEventHandlers();
        }

        #endregion

        #region Operations

        /// <summary>
        /// Default behavior on operation ending.
        /// </summary>
        /// <param name="operationResult"></param>
        /// <param name="resultCode"></param>
        private void DefaultEndOperation(OpResult operationResult, int resultCode)
        {
            // ErrorCodeToStr turns the numeric result into a resource key, which is then resolved
            // to localized text. The logged message therefore follows the device's result code
            // even on success.
            string msg = GenericUtility.RM.GetString(btESUProtocol.ErrorCodeToStr(resultCode));
            DefaultEndOperation(operationResult, msg);
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="operationResult"></param>
        /// <param name="message"></param>
        private void DefaultEndOperation(OpResult operationResult, string message)
        {
            // An abort logs a fixed warning and ignores message. A result outside the three named
            // values logs nothing but still reaches EndOfOperation.
            if (operationResult == OpResult.Aborded)
                SafeUpdateList(PrpProtocolOperations.PrpGridMessageType.Warning, GenericUtility.RM.GetString("gen.msg.opAbortByUs"));
            else if (operationResult == OpResult.Fail)
                SafeUpdateList(PrpProtocolOperations.PrpGridMessageType.Error, message);
            else if (operationResult == OpResult.Success)
                SafeUpdateList(PrpProtocolOperations.PrpGridMessageType.Info, message);

            // Always ends the whole operation, so a caller must not expect to continue the
            // sequence after this call.
            EndOfOperation(operationResult);
        }

        /// <summary>
        /// This method is the default procedure to follow to get the result of operation.
        /// </summary>
        /// <param name="op"></param>
        /// <param name="btESUProtocol"></param>
        /// <param name="isLast"></param>
        /// <returns></returns>
        private bool DefaultGetSynchResult(OperationType op, ProtocolHelper btESUProtocol, bool isLast)
        {
            // Reads the outcome of the Begin call issued just before into the shared opResult,
            // resultCode and arg fields.
            btESUProtocol.GetOperationResult(out opResult, out resultCode, out arg);
            
            switch (opResult)
            {
                // A success on an intermediate step returns true without ending anything, so the
                // caller can send the next item. Only when isLast is true does the operation end
                // here with the success message.
                case OpResult.Success:
                    if (isLast)
                        DefaultEndOperation(opResult, resultCode);
                    break;
                // Any non-success, whether aborted, failed or unspecified, ends the operation with
                // its message and returns false. Most callers then stop at once because the end is
                // already recorded; GetDeviceInfo retries instead.
                default:
                    // Terminate without success.
                    // Aborded or Fail
                    DefaultEndOperation(opResult, resultCode);
                    return false;
            }

            return true;
        }


        #endregion

        /// <summary>
        /// 
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void uiButtonExportGridRows_Click(object sender, EventArgs e)
        {
            // The dialog title reuses the button caption and proposes export.log; the file is
            // written only if the user chooses OK.
            saveFileDialog1.Title  = this.uiButtonExportGridRows.Text;
            saveFileDialog1.FileName= "export.log";

            if (saveFileDialog1.ShowDialog(this) == DialogResult.OK)
            {
                // Writes the grid's messages to the chosen path, passing the operation and
                // connection label texts along with them.
                GenericUtility.ExportPrpMessages(prpProtocolOperations, saveFileDialog1.FileName, new string[] { this.labelOper.Text, this.labelComm.Text } );
            }
        }

        /// <summary>
        /// for showing the result of the operation, the vilibility change is the place in wich we recover the finished
        /// execution
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void StepDataTransfer_VisibleChanged(object sender, EventArgs e)
        {
            // The buttons are reset before the visibility check, so this happens on hide as well
            // as on show. The Stop button then stays until a status event reports a non-running
            // state.
            uiButtonExportGridRows.Visible = false;
            btnCancOperation.Visible = true;

            // Each show starts a new run: handlers are reattached, the grid is cleared, texts are
            // refreshed for the current OperType, progress is subscribed and the worker is
            // started.
            if (this.Visible)
            {
                Initialize();
                SafeResetList();
                Localize();
                // Attached before StartCommunication, so progress from the first Begin call
                // already reaches the handler.
                btESUProtocol.ReportProgress += new ReportProgressHandler(btESUProtocol_ReportProgress);
                StartCommunication();
            }
            else
            {
                // Hiding detaches progress updates only; the status handler stays attached until
                // the next Initialize or UnInit.
                btESUProtocol.ReportProgress -= new ReportProgressHandler(btESUProtocol_ReportProgress);
            }
        }

        /// <summary>
        /// Sets all localized texts.
        /// </summary>
        public void Localize()
        {
            // OperType and ConnType are read on each call, so a call after the wizard changes them
            // shows the new values.
            this.groupTransfer.Text = GenericUtility.RM.GetString("steps.StepDataTransfer.caption");
            this.uiButtonExportGridRows.Text = GenericUtility.RM.GetString("steps.StepDataTransfer.export");
            this.btnCancOperation.Text = GenericUtility.RM.GetString("steps.StepDataTransfer.stop");

            string trasm = "";
            string operVal = "";

            OperationType op = WizardParameter.OperType;

            // Operation types without a case here, such as DownloadConfiguration,
            // FirmwareUpdateRecovery or FirmwareUpdateLastFwVersion, get no operation name in
            // labelOper.
            switch (op)
            {
                case OperationType.DeviceInfo:
                    operVal = GenericUtility.RM.GetString("gen.getInfo");
                    break;
                case OperationType.DownloadFullConfiguration:
                    operVal = GenericUtility.RM.GetString("gen.download");
                    break;
                case OperationType.FirmwareUpdate:
                // Both firmware update variants share one caption.
                case OperationType.FirmwareUpdateUboot:
                    operVal = GenericUtility.RM.GetString("gen.updFw");
                    break;
                case OperationType.UploadConf:
                    operVal = GenericUtility.RM.GetString("gen.upload");
                    break;
                case OperationType.DownloadExtra:
                    operVal = GenericUtility.RM.GetString("gen.downloadExtra");
                    break;
                case OperationType.UploadConfAndExtra:
                    operVal = GenericUtility.RM.GetString("gen.uploadConfAndExtra");
                    break;
                case OperationType.UploadExtra:
                    operVal = GenericUtility.RM.GetString("gen.uploadExtra");
                    break;
            }

            SupportedProtocol sp = WizardParameter.ConnType;
            switch (sp)
            {
                case SupportedProtocol.Serial:
                    trasm = GenericUtility.RM.GetString("gen.serial");
                    break;
                case SupportedProtocol.USB:
                    trasm = GenericUtility.RM.GetString("gen.usb");
                    break;
                case SupportedProtocol.Ethernet:
                    trasm = GenericUtility.RM.GetString("gen.ethernet");
                    break;
            }

            // The resolved names are passed as arguments to the labelComm and labelOper resource
            // texts.
            this.labelComm.Text = GenericUtility.RM.GetString("steps.StepDataTransfer.labelComm", trasm);
            this.labelOper.Text = GenericUtility.RM.GetString("steps.StepDataTransfer.labelOper", operVal);
        }

        /// <summary>
        /// 
        /// </summary>
        public void Initialize()
        {
            // Removing before adding keeps the status handler attached exactly once, however often
            // the step is shown.
            UnassignEventHandlers();
            AssignEventHandlers();
        }

        /// <summary>
        /// 
        /// </summary>
        private void StartCommunication()
        {
            // The running flag is raised on the UI thread before the worker starts; EndOfOperation
            // lowers it.
            WizardParametersManager.GetInstance().SetRunning(true);

            // Reset Progress Bar.
            SafeResetProgressBar();

            if (!Validate())
                return;

            // The dispatch runs on its own thread, so the protocol calls and the reboot waits do
            // not run on the UI thread.
            ThreadStart ts =
                delegate
                {
                    try
                    {
                        // OperType is read once, when the worker starts. DeviceInfo runs with
                        // internalCall false, so its result is displayed and the operation is
                        // ended.
                        switch (WizardParameter.OperType)
                        {
                            case OperationType.DownloadFullConfiguration:
                                StartFullConfigurationUpdate();
                                break;
                            case OperationType.UploadConf:
                                StartUploadConf();
                                break;
                            case OperationType.FirmwareUpdate:
                                StartFirmwareUpdate();
                                break;
                            case OperationType.FirmwareUpdateUboot:
                                StartFirmwareUboot();
                                break;
                            case OperationType.DeviceInfo:
                                StartGetDeviceInfo(false);
                                break;
                            case OperationType.UploadConfAndExtra:
                                StartUploadConfAndExtra();
                                break;
                            case OperationType.UploadExtra:
                                StartUploadExtra();
                                break;
                            case OperationType.DownloadExtra:
                                StartDownloadExtra();
                                break;
                            case OperationType.FirmwareUpdateLastFwVersion:
                                StartFirmwareUpdateLastFwVersion();
                                break;
                            case OperationType.DownloadConfiguration:
                                // DownloadConfiguration sends the first non-extra entry of the
                                // transfer list. If there is none, Find returns null and
                                // StartDownloadConfOnly returns at once.
                                StartDownloadConfOnly(WizardParameter.FilesTransferList.Find(f => !f.IsExtra));
                                break;
                            case OperationType.FirmwareUpdateRecovery:
                                StartRecoveryUpdate();
                                break;
                        }
                    }
                    catch (System.Exception ex)
                    {
                        // Any exception from the chosen operation, such as int.Parse failing on a
                        // status string, ends the worker thread with this message box.
                        MessageBox.Show("Internal error: " + ex.Message, "error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                };
            // new Thread creates a foreground thread, so an operation in progress keeps the
            // process alive until it returns.
            new Thread(ts).Start();
        }

        /// <summary>
        /// Shows the failure box through SafeMessageBox, which waits until the user closes it, then
        /// ends the operation as Fail.
        /// </summary>
        private void FirmwareUpdateLastFwVersionError()
        {
            SafeMessageBox(GenericUtility.RM.GetString("steps.StepDataTransfer.startFullFwUpdate.unableToComplete"), GenericUtility.RM.GetString("gen.msg.error"), MessageBoxIcon.Error);
            EndOfOperation(OpResult.Fail);
        }

        /// <summary>
        /// Same as the error path, but with the completion text and a Success end.
        /// </summary>
        private void FirmwareUpdateLastFwVersionOK()
        {
            SafeMessageBox(GenericUtility.RM.GetString("steps.StepDataTransfer.startFullFwUpdate.completed"), GenericUtility.RM.GetString("gen.msg.info"), MessageBoxIcon.Information);
            EndOfOperation(OpResult.Success);
        }


        /// <summary>
        /// Brings the device to status 0 with up to maxRetry repair passes, then updates the
        /// firmware. When the running version is below WizardParameter.WatershedVer, it also runs a
        /// recovery update and a full configuration download, waiting for a reboot after each step.
        /// A failed device-info read, an exhausted repair limit or a failed step ends the run
        /// through FirmwareUpdateLastFwVersionError.
        /// </summary>
        private void StartFirmwareUpdateLastFwVersion()
        {
            bool doUboot = false;
            int maxRetry = 3;
            int retry = 1;

            //primo check        
            if (!GetDeviceInfo(maxRetry))
            {
                // The first read gets up to maxRetry attempts before the whole operation fails.
                FirmwareUpdateLastFwVersionError();
                return;
            }

            bool exit = false;
            // The first pass of the loop reuses the info read above. Later passes read it again,
            // because a repair step and a reboot happened in between.
            retry = 1;

            do
            {
                if (retry > 1)
                {
                    if (!GetDeviceInfo(maxRetry))
                    {
                        FirmwareUpdateLastFwVersionError();
                        return;
                    }
                }

                // Status
                // 0: modulare: applicativo funzionante
                // 1: modalità recovery: necessario aggiornamento FW + recovery
                // 2: modalità recovery corrotta: necessario aggiornamento FW + recovery
                // 3: modalità recovery: necessario aggiornamento FW + recovery + ripristino configurazione
                int status=int.Parse(btESUProtocol.GetDeviceInfo(ProtocolHelper.DeviceInfos.Status));
                // Status 0 ends the loop with no repair. Any other value starts a repair pass,
                // including values above 3, which log the pass and wait for a reboot without any
                // repair call.
                if(status==0)
                    exit = true;
                else
                {
                    // Status 1 goes straight to the repair without asking.
                    switch (status)
                    { 
                        case 2:
                        case 3:
                            // Statuses 2 and 3 need the user's consent. Answering No ends the
                            // operation as aborted.
                            DialogResult result = SafeMessageBoxYesNo(GenericUtility.RM.GetString("steps.StepDataTransfer.startFullFwUpdate.uplWarning"), GenericUtility.RM.GetString("gen.msg.attention"), MessageBoxIcon.Question);
                            switch (result)
                            {
                                case DialogResult.Yes:
                                    break;
                                case DialogResult.No:
                                    EndOfOperation(OpResult.Aborded);
                                    return;
                            }
                            break;
                        case 1:
                            break;
                    }

                    // The log line carries the current attempt number and the limit, for example 2
                    // and 3 on the second pass.
                    SafeUpdateList(PrpProtocolOperations.PrpGridMessageType.Operation, GenericUtility.RM.GetString("steps.StepDataTransfer.startFullFwUpdate.fwRestore",retry.ToString(),maxRetry.ToString()));
                    // Status 1 sends a firmware update, 2 a recovery firmware update and 3 a full
                    // configuration download. The loop judges success only by the status read on
                    // the next pass.
                    switch (status)
                    { 
                        case 1:
                            paramArgs = BuildParams(OperationType.FirmwareUpdate, out p);
                            btESUProtocol.BeginFirmwareUpdate(p, ref paramArgs);
                            break;
                        case 2:
                            paramArgs = BuildParams(OperationType.FirmwareUpdate, out p);
                            btESUProtocol.BeginFirmwareUpdateRecovery(p, ref paramArgs);
                            break;
                        case 3:
                            StartFullConfigurationUpdate();
                            break;
                    }

                    //rilegge il modo
                    WaitForReboot();
                    // Trace with status 1 on every read: passes run with retry 1, 2 and 3, retry
                    // ends at 4, the loop stops, and the check below reports failure after three
                    // repairs.
                    retry++;
                }
            }
            while (!exit && retry <= maxRetry);
            
            // exit on fail
            if (!exit && retry > maxRetry)
            {
                // Reached only when every allowed pass ended with a nonzero status.
                FirmwareUpdateLastFwVersionError();
                return;
            }

            // Builds major.minor.release from three device-info fields; for example, parts 1, 4
            // and 12 give "1.4.12".
            string fw=string.Format("{0}.{1}.{2}",
                    btESUProtocol.GetDeviceInfo(ProtocolHelper.DeviceInfos.FwVerMajor),
                    btESUProtocol.GetDeviceInfo(ProtocolHelper.DeviceInfos.FwVerMinor),
                    btESUProtocol.GetDeviceInfo(ProtocolHelper.DeviceInfos.FwVerReleaseNumber));

            // Compared with the configured watershed version at MajorMinor precision; only a Less
            // result adds the extra recovery and configuration steps.
            BTUtil.CheckResult relation = BTUtil.CompareVersions(fw, WizardParameter.WatershedVer, BTUtil.PrecisionRequired.MajorMinor);
            if (relation == BTUtil.CheckResult.Less)
            {
                doUboot = true;
            }

            this.SafeUpdateList(PrpProtocolOperations.PrpGridMessageType.Operation, GenericUtility.RM.GetString("steps.StepDataTransfer.startFullFwUpdate.1"));
            
            // update fw
            paramArgs = BuildParams(OperationType.FirmwareUpdate, out p);
            // The main firmware update runs for every device that left the status loop with status
            // 0, whatever its version.
            btESUProtocol.BeginFirmwareUpdate(p, ref paramArgs);
            btESUProtocol.GetOperationResult(out opResult, out resultCode, out arg);
            if (opResult != OpResult.Success)
            {
                FirmwareUpdateLastFwVersionError();
                return;
            }

            //uboot
            if (doUboot)
            {
                // Each of the extra steps needs a successful reboot wait, meaning a device-info
                // read after the delay, before the next one starts.
                opResult = WaitForReboot();
                if (opResult != OpResult.Success)
                {
                    FirmwareUpdateLastFwVersionError();
                    return;
                }

                SafeUpdateList(PrpProtocolOperations.PrpGridMessageType.Operation, GenericUtility.RM.GetString("steps.StepDataTransfer.startFullFwUpdate.2"));
                paramArgs = BuildParams(OperationType.FirmwareUpdate, out p);
                btESUProtocol.BeginFirmwareUpdateRecovery(p, ref paramArgs);
                btESUProtocol.GetOperationResult(out opResult, out resultCode, out arg);
                if (opResult != OpResult.Success)
                {
                    FirmwareUpdateLastFwVersionError();
                    return;
                }

                opResult = WaitForReboot();
                if (opResult != OpResult.Success)
                {
                    FirmwareUpdateLastFwVersionError();
                    return;
                }

                this.SafeUpdateList(PrpProtocolOperations.PrpGridMessageType.Operation, GenericUtility.RM.GetString("steps.StepDataTransfer.startFullFwUpdate.3"));
                // A full configuration download follows the recovery update; success at this point
                // is judged only by the reboot wait below.
                StartFullConfigurationUpdate();
                
                opResult = WaitForReboot();
                if (opResult != OpResult.Success)
                {
                    FirmwareUpdateLastFwVersionError();
                    return;
                }
                
            }

            FirmwareUpdateLastFwVersionOK();    
        }

        /// <summary>
        /// 
        /// </summary>
        private bool GetDeviceInfo(int maxRetry)
        {
            // Sends up to maxRetry device-info requests with the same argument array. Each failed
            // attempt is logged and passes through EndOfOperation inside DefaultGetSynchResult,
            // then WaitEndOperation(15000) runs before the next try. With maxRetry 3, three
            // failures leave retry at 4 and the method returns false.
            int retry = 1;
            bool exit = false;

            paramArgs = BuildParams(OperationType.DeviceInfo, out p);

            do
            {
                btESUProtocol.BeginRequestDeviceInfo(p, ref paramArgs);
                if (!DefaultGetSynchResult(WizardParameter.OperType, btESUProtocol, false))
                {
                    btESUProtocol.WaitEndOperation(15000);
                    retry++;
                }
                else
                    exit = true;

            } while (!exit && retry <= maxRetry);

            if (!exit && retry > maxRetry)
                return false;

            return true;
        }

        /// <summary>
        /// 
        /// </summary>
        private OpResult WaitForReboot()
        {
            // Waits WizardParameter.RebootMinDelay with a marquee bar, then issues a single
            // device-info request and returns its result. Success therefore means the device
            // answered again after the delay; no retry is made here.
            WaitOperation(GenericUtility.RM.GetString("steps.StepDataTransfer.startFullFwUpdate.waitMessage"), WizardParameter.RebootMinDelay);
            paramArgs = BuildParams(OperationType.DeviceInfo, out p);
            btESUProtocol.BeginRequestDeviceInfo(p, ref paramArgs);
            btESUProtocol.GetOperationResult(out opResult, out resultCode, out arg);
            return opResult;
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="msg"></param>
        /// <param name="time"></param>
        private void WaitOperation(string msg, int time)
        {
            // The marquee style shows activity without a percentage during the wait.
            SafeChangeProgressBarStyle(ProgressBarStyle.Marquee);
            SafeUpdateList(PrpProtocolOperations.PrpGridMessageType.Operation, msg);
            btESUProtocol.WaitEndOperation(time, false);
        }

        /// <summary>
        /// 
        /// </summary>
        private void StartDownloadExtra()
        {
            // Extra downloads take the same path as a full configuration update; the selection
            // rules decide whether only extras go out or the configuration follows as well.
            StartFullConfigurationUpdate();
        }

        /// <summary>
        /// Config only is non-extra.
        /// </summary>
        private void StartDownloadConfOnly(BTFileInfo confFileInfo)
        {
            // A null entry returns without contacting the device or ending the operation.
            if (confFileInfo == null)
                return;

            paramArgs = BuildParams(OperationType.DownloadConfiguration, out p);
            // The file slots come from the BTFileInfo. FillParamsForDownloadConf writes the
            // date-time text only for USB and Serial.
            FillParamsForDownloadConf(ref paramArgs, confFileInfo.Folder, confFileInfo.Name, confFileInfo.Pwd, GetDateTimeCommand());
            btESUProtocol.BeginDownloadConfig(p, ref paramArgs);
            btESUProtocol.GetOperationResult(out opResult, out resultCode, out arg);
            // Ends the operation through DefaultEndOperation, so callers treat this as the final
            // step of their sequence.
            btESUProtocol_EndDownloadConfig(opResult, resultCode);
        }

        /// <summary>
        /// 
        /// </summary>
        /// <returns></returns>
        private string GetDateTimeCommand()
        {
            // Joins hour, minute, second, WizardParameter.TimeZone, day of week, day, month and
            // year with '*'. Each field has two digits except the four-digit year and the time
            // zone, which is inserted as it is. A time of 9:05:03 starts the string with
            // 09*05*03*. DayOfWeek counts from Sunday as 0, so Saturday gives 06.
            DateTime dt = WizardParameter.DeviceDateTime;
            string s = 
                String.Format("{0:00}", dt.Hour) + "*" + 
                String.Format("{0:00}", dt.Minute) + "*" + 
                String.Format("{0:00}", dt.Second) + "*" + 
                WizardParameter.TimeZone + "*" + 
                String.Format("{0:00}", ((int)dt.DayOfWeek)) + "*" + 
                String.Format("{0:00}", dt.Day) + "*" + 
                String.Format("{0:00}", dt.Month) + "*" + 
                String.Format("{0:0000}", dt.Year);

            return s;
        }

        /// <summary>
        /// Full download: download the configuration and the extra files.
        /// </summary>
        private void StartFullConfigurationUpdate()
        {
            // The management type picks the overload: withDoubleList uses the restore-list
            // overload and withRules the rule-based one. Any other type does nothing.
            switch (WizardParameter.ExtraManagementType)
            {
                default:
                    break;
                case WizardParameter.ExtraManagementEnum.withDoubleList:
                    DoFullConfUpdate(WizardParameter.FilesTransferList, WizardParameter.RestoreCfgFiles);
                    break;
                case WizardParameter.ExtraManagementEnum.withRules:
                    DoFullConfUpdate(WizardParameter.FilesTransferList, WizardParameter.ExtraRules);
                    break;
            }
        }


        /// <summary>
        /// 
        /// </summary>
        private void DoFullConfUpdate(List<BTFileInfo> fList, List<ExtraFileRule> rList)
        {
            // Works in three passes. First it picks the extra directory numbers the rules send,
            // plus their dependencies. Then it decides whether the configuration must follow.
            // Finally it sends each picked extra in order and ends with the configuration or a
            // notice.
            List<int> sortedFileToSend = new List<int>();
            List<int> depSortedFileToSend = new List<int>();
            bool downloadConfOnly = false;

            string[] paramsDownConf = null;
            Protocol pdc = Protocol.Unspecified;
            ExtraFilesRules efr = new ExtraFilesRules();

            efr.SetList(rList);

            // sort and select
            int nFileInFtranList=0;
            // Only extra entries count. Entries that lack parsed XML info get it created first,
            // with a marquee bar while that runs.
            foreach (BTFileInfo fInfo in fList)
            {
                if (fInfo.IsExtra)
                {
                    if (fInfo.ExtraXmlInfo == null)
                    {
                        SafeUpdateList(PrpProtocolOperations.PrpGridMessageType.Info, GenericUtility.RM.GetString("checkingExtraFile"));
                        SafeChangeProgressBarStyle(ProgressBarStyle.Marquee);
                        fInfo.CreateExtraXMLFileInfo();
                    }

                    // The directory text must parse as an int, or int.Parse throws.
                    int d = int.Parse(fInfo.ExtraXmlInfo.Dir);
                    if (efr.IsExtraToSend(d))
                    {
                        // Each directory is added once, and its dependencies are appended right
                        // after it when not yet present. The list therefore keeps first-seen
                        // order, not a sorted order. Example: extras in fList with dirs 3, 1 and
                        // 5, all sent, with 3 depending on 1, give [3, 1, 5].
                        if (!sortedFileToSend.Contains(d))
                            sortedFileToSend.Add(d);

                        List<int> dependencies = efr.GetDependecies(d);
                        if (dependencies != null)
                        {
                            foreach(int dep in dependencies)
                            {
                                bool contained = sortedFileToSend.Contains(dep);
                                if (!contained)
                                    sortedFileToSend.Add(dep);
                            }
                        }
                    }
                }
            }

            // Fixed at this point so the last-item test below counts only the selected
            // directories.
            nFileInFtranList=sortedFileToSend.Count;

            // check dependencies
            foreach (int d in sortedFileToSend)
            {
                // One selected directory that the rules send and that depends on the configuration
                // is enough to add the configuration download.
                if (efr.IsExtraToSend(d) && efr.IsExtraConfDependent(d))
                {
                    downloadConfOnly = true;
                    break;
                }
            }

            // if a rule say that a file is customized i need to download configuration
            if (!downloadConfOnly)
            {
                // The rules can also require the configuration on their own, even when no extra is
                // selected.
                if (efr.IsConfToSend())
                    downloadConfOnly = true;
            }

            int downloadPhase = 0;
            foreach (int dir in sortedFileToSend)
            {
                // Finds the entry again by comparing its Dir text with the number's ToString; for
                // example, 5 matches Dir "5".
                BTFileInfo fInfo = fList.Find(delegate(BTFileInfo f)
                    {
                        if (f.IsExtra)
                        {
                            return f.ExtraXmlInfo.Dir == dir.ToString();
                        }
                        return false;
                    });


                // Fresh arguments are built for each file, so the slots and flags of the previous
                // file do not carry over.
                paramsDownConf = BuildParams(OperationType.DownloadExtra, out pdc);
                // Only the last selected file asks for a restart: with 3 directories, phases 0 and
                // 1 pass false and phase 2 passes true.
                bool restartAfterOperation = (downloadPhase == (nFileInFtranList - 1));
                FillParamsForDownloadExtra(ref paramsDownConf, fInfo.Folder, fInfo.Name, fInfo.Pwd, restartAfterOperation);
                btESUProtocol.BeginDownloadExtra(pdc, ref paramsDownConf);
                // On failure the operation has already been logged and ended; the last extra also
                // ends it on success when no configuration follows.
                if (!DefaultGetSynchResult(WizardParameter.OperType, btESUProtocol, restartAfterOperation && !downloadConfOnly))
                    return;

                downloadPhase++;
            }

            // The configuration goes after all extras, and StartDownloadConfOnly ends the
            // operation with its own result.
            if (downloadConfOnly)
            {
                BTFileInfo confInfo = fList.Find(
                    f =>
                    {
                        return !f.IsExtra;
                    });

                if (confInfo != null)
                    StartDownloadConfOnly(confInfo);
            }


            // With no configuration and no selected directory nothing was sent, so the user is
            // warned and the run still ends as Success.
            if (!downloadConfOnly  && (nFileInFtranList==0))
            {
                SafeMessageBox(GenericUtility.RM.GetString("steps.StepDataTransfer.noFileSent"), GenericUtility.RM.GetString("gen.msg.attention"), MessageBoxIcon.Warning);
                EndOfOperation(OpResult.Success);
            }
        }

        // DEPRECATED: metodi (L'object attuale è una lista)
        /// <summary>
        /// 
        /// </summary>
        [Obsolete]
        private void DoFullConfUpdate(List<BTFileInfo> configuratorRequestedFiles, List<BTFileInfo> restoreCfgFiles)
        {
            // Passes no arguments and Protocol.Unspecified, so the overload below builds its own
            // DownloadExtra array.
            DoFullConfUpdate(null, Protocol.Unspecified, configuratorRequestedFiles, restoreCfgFiles);
        }

        /// <summary>
        /// Depreacted version of DoFullConfUpdate.
        /// Downlod all extra and configuration files.
        /// </summary>
        [Obsolete]
        private void DoFullConfUpdate(string[] paramArgs, Protocol p, List<BTFileInfo> configuratorRequestedFiles, List<BTFileInfo> restoreCfgFiles)
        {
            // Missing arguments or protocol make the method build its own DownloadExtra array.
            // Within this method, the paramArgs and p parameters hide the fields of the same
            // names.
            if (paramArgs == null || p == Protocol.Unspecified)
            {
                p = Protocol.Unspecified;
                paramArgs = BuildParams(OperationType.DownloadExtra, out p);
            }

            bool forceConfigurationDownload = false;

            bool ripristinaEffettuato = false;

            // Starts a device-info request without reading it, then reads the outcome here; a
            // failure ends the operation.
            StartGetDeviceInfo(true);
            if (!DefaultGetSynchResult(WizardParameter.OperType, btESUProtocol, false))
                return;


            List<string> ripristinabili = new List<string>();
            // The device's directory list arrives as one '#'-separated string; for example, "1#4"
            // becomes ["1", "4"]. A null value leaves the list empty.
            string dirListAvailubale = btESUProtocol.GetDeviceInfo(ProtocolHelper.DeviceInfos.ExtraDirList);
            if (dirListAvailubale != null)
            {
                ripristinabili = new List<string>(dirListAvailubale.Split(new char[] { '#' }));
            }

            // confTrovato tells whether the configurator sent a configuration. When it did, ultimo
            // stays -1 and no extra asks for a restart, since the configuration download comes
            // last.
            bool confTrovato = configuratorRequestedFiles.Find(delegate(BTFileInfo f) { return !f.IsExtra; }) != null;
            int ultimo = -1;

            if (!confTrovato) //non eè stato trovato il conf tra quelli inviati dal configuratore, dico solo qual'è l'ultimo extra
            {
                int numconfiguratorRequestedFiles = configuratorRequestedFiles.Count;
                foreach (string dir in ripristinabili)
                {
                    BTFileInfo fInfo = configuratorRequestedFiles.Find(delegate(BTFileInfo f) { return f.ExtraXmlInfo.Dir == dir; });
                    if (fInfo == null)
                        numconfiguratorRequestedFiles++;
                }

                // ultimo is the index of the last extra expected: requested files plus device
                // directories not among them, minus one. Example: 2 requested files with dirs 4
                // and 9 and a device list of 1#4#7 give 2 + 2 - 1 = 3.
                ultimo = numconfiguratorRequestedFiles - 1;
            }

            int fileRipristinati = 0;
            // Walks the restore list. For each extra, the configurator's copy wins; otherwise the
            // restore copy is sent only if the device lists its directory. Extras that match
            // neither are skipped.
            foreach (BTFileInfo fInfo in restoreCfgFiles)
            {
                if (fInfo.IsExtra)
                {
                    BTFileInfo configuratorFInto = configuratorRequestedFiles.Find(delegate(BTFileInfo f) { return ((f.IsExtra) && (f.ExtraXmlInfo.Dir == fInfo.ExtraXmlInfo.Dir)); });
                    if (configuratorFInto != null)
                    {
                        // The restart flag is set when the running count of sent files equals
                        // ultimo.
                        FillParamsForDownloadExtra(ref paramArgs, configuratorFInto.Folder, configuratorFInto.Name, configuratorFInto.Pwd, (fileRipristinati == ultimo));
                        btESUProtocol.BeginDownloadExtra(p, ref paramArgs);
                        // The count rises before the result check, so it also counts a failed send
                        // that ends the method.
                        fileRipristinati++;
                        if (!DefaultGetSynchResult(WizardParameter.OperType, btESUProtocol, false))
                            return;


                        ripristinaEffettuato = true;
                    }
                    else
                    {
                        string trovatoStr = ripristinabili.Find(delegate(string dir) { return dir == fInfo.ExtraXmlInfo.Dir; }); 
                        if (!String.IsNullOrEmpty(trovatoStr))
                        {
                            FillParamsForDownloadExtra(ref paramArgs, fInfo.Folder, fInfo.Name, fInfo.Pwd, false);
                            btESUProtocol.BeginDownloadExtra(p, ref paramArgs);
                            fileRipristinati++;
                            if (!DefaultGetSynchResult(WizardParameter.OperType, btESUProtocol, false))
                                return;


                            // Sending a restore copy marks that the configuration may need to
                            // follow.
                            forceConfigurationDownload = true;
                        }
                    }
                }
            }

            //ottengo l'elenco dal configuratore
            BTFileInfo configuratorCfgFInfo = null;

            configuratorCfgFInfo = configuratorRequestedFiles.Find(delegate(BTFileInfo f) { return !f.IsExtra; });

            if (configuratorCfgFInfo == null)
            {
                // Without a configurator configuration, the restore configuration is used only
                // when restore extras were sent and no configurator extra was.
                if (!ripristinaEffettuato && forceConfigurationDownload)
                    configuratorCfgFInfo = restoreCfgFiles.Find(delegate(BTFileInfo f) { return !f.IsExtra; });
            }

            // Either the configuration download ends the operation, or a success end is reported
            // with the text for the last result code.
            if (configuratorCfgFInfo != null)
            {
                StartDownloadConfOnly(configuratorCfgFInfo);
            }
            else
                DefaultEndOperation(OpResult.Success, resultCode);

        }

        /// <summary>
        /// 
        /// </summary>
        private void StartUploadExtra()
        {
            // Uploads each entry in order with one argument array, patching only the directory and
            // version slots. The last entry by count ends the operation on success.
            paramArgs = BuildParams(OperationType.UploadExtra, out p);
            int nFileInFtranList = WizardParameter.FilesTransferList.Count;
            int uploadPhase = 0;

            if (nFileInFtranList > 0)
            {
                foreach (BTFileInfo fInfo in WizardParameter.FilesTransferList)
                {
                    // Extra entries without XML info get it created from the project temp folder
                    // before their directory and version are read.
                    if (fInfo.IsExtra && fInfo.ExtraXmlInfo == null)
                    {
                        SafeUpdateList(PrpProtocolOperations.PrpGridMessageType.Info, GenericUtility.RM.GetString("checkingExtraFile"));

                        fInfo.CreateExtraXMLFileInfo(WizardParameter.ProjectTmpFolder);
                    }
                    
                    uploadPhase++;
                    FillParamsForUploadExtra(ref paramArgs, fInfo.ExtraXmlInfo.Dir, fInfo.ExtraXmlInfo.Ver);
                    btESUProtocol.BeginUploadExtra(p, ref paramArgs);
                    // A failure breaks the loop, because DefaultGetSynchResult has already ended
                    // the operation. With 3 entries, only the third success logs the final
                    // message.
                    if (!DefaultGetSynchResult(WizardParameter.OperType, btESUProtocol, (uploadPhase == nFileInFtranList)))
                        break;

                    // The helper's description of the uploaded file replaces the entry's XML info,
                    // name, folder and password, so later steps see the uploaded copy.
                    if (btESUProtocol.LastUploadedFileInfo != null)
                    {
                        fInfo.ExtraXmlInfo = btESUProtocol.LastUploadedFileInfo.ExtraXmlInfo;
                        fInfo.Name = btESUProtocol.LastUploadedFileInfo.Name;
                        fInfo.Folder = btESUProtocol.LastUploadedFileInfo.Folder;
                        fInfo.Pwd = btESUProtocol.LastUploadedFileInfo.Pwd;
                    }
                    
                }
            }
            else
            {
                // An empty list ends at once as a success, with the text for result code 0.
                DefaultEndOperation(OpResult.Success, 0);
            }

        }

        /// <summary>
        /// 
        /// </summary>
        private void StartFirmwareUpdate()
        {
            // Runs the pre-checks listed in WizardParameter.CustomChecks in list order: code 1
            // runs the extra check and code 2 the recovery check; other codes are ignored. A
            // failed check ends the run with the session error before any firmware is sent.
            foreach (int code in WizardParameter.CustomChecks)
            {
                if (code == 1)
                {
                    if (!ExtraCheckBeforeUpdateFirmware_Impl())
                    {
                        DefaultEndOperation(OpResult.Fail, GenericUtility.RM.GetString("unableToInitSession"));
                        return;
                    }
                }
                else if (code == 2)
                {
                    if (!RecoveryUpdateBeforeUpdateFirmware_Impl())
                    {
                        DefaultEndOperation(OpResult.Fail, GenericUtility.RM.GetString("unableToInitSession"));
                        return;
                    }
                }
            }

            // The update result decides the rest. Anything but Fail, including success and abort,
            // ends the operation directly; a Fail is examined by its result code.
            paramArgs = BuildParams(OperationType.FirmwareUpdate, out p);
            btESUProtocol.BeginFirmwareUpdate(p, ref paramArgs);
            btESUProtocol.GetOperationResult(out opResult, out resultCode, out arg);
            switch (opResult)
            {
                case OpResult.Fail:
                    break;
                default:
                    DefaultEndOperation(opResult, resultCode);
                    return;
            }

            // Result code 1111 moves on to a recovery update. Code 1118 offers a full
            // configuration download. Code 1119 on a serial link offers the FirmwareUpdateUboot
            // route. Any other code ends the operation with the failure and its message.
            switch (resultCode)
            {
                case 1111:
                    StartRecoveryUpdate();
                    break;
                case 1118:
                    DialogResult result =
                        MessageBox.Show(GenericUtility.RM.GetString("steps.StepDataTransfer.restoreCfg.message"), GenericUtility.RM.GetString("steps.StepDataTransfer.restoreCfg.caption"),
                            MessageBoxButtons.OKCancel,
                            MessageBoxIcon.Question);
                    // OK runs the full configuration download, which ends the operation itself;
                    // Cancel ends the operation as aborted.
                    if (result == DialogResult.OK)
                    {
                        StartFullConfigurationUpdate();
                    }
                    else
                        DefaultEndOperation(OpResult.Aborded, 0);
                    break;
                default:

                    //Attempt in ethernet required to activate update firmware from uboot
                    if (WizardParameter.ConnType == SupportedProtocol.Serial && resultCode == 1119)
                    {
                        // The variable result declared in the 1118 section is reused here, because
                        // all sections of a switch block share one scope.
                        result =
                            MessageBox.Show(GenericUtility.RM.GetString("steps.StepDataTransfer.uboot.message"), GenericUtility.RM.GetString("steps.StepDataTransfer.uboot.caption"),
                                MessageBoxButtons.OKCancel,
                                MessageBoxIcon.Question);
                        if (result == DialogResult.OK)
                        {
                            // Only the flag is set, and the worker then returns; EndOfOperation is
                            // not called on this path, and timerUBoot_Tick performs the switch.
                            SetRunUBoot();
                        }
                        else
                            DefaultEndOperation(opResult, resultCode);
                    }
                    else
                        DefaultEndOperation(opResult, resultCode);

                    break;
            }
        }

        /// <summary>
        /// 
        /// </summary>
        private void StartGetDeviceInfo(bool internalCall)
        {
            // With internalCall true, only the request is started and the caller reads the
            // outcome. With false, the result is read here and shown in the grid, which also ends
            // the operation.
            paramArgs = BuildParams(OperationType.DeviceInfo, out p);
            btESUProtocol.BeginRequestDeviceInfo(p, ref paramArgs);
            if (!internalCall)
            {
                btESUProtocol.GetOperationResult(out opResult, out resultCode, out arg);
                btESUProtocol_EndRequestDeviceInfo(opResult, resultCode, internalCall);
            }
        }

        /// <summary>
        /// 
        /// </summary>
        private void TryReadDeviceInfoSynch()
        {
            // Copies the firmware version, status and PIC version from the helper into a new
            // DeviceInfo stored in WizardParameter.DevInfo. Any exception is swallowed, so
            // EndOfOperation goes on even if reading fails.
            try
            {
                DeviceInfo di = new DeviceInfo();
                di.FwVer = string.Format("{0}.{1}.{2}",
                    btESUProtocol.GetDeviceInfo(ProtocolHelper.DeviceInfos.FwVerMajor),
                    btESUProtocol.GetDeviceInfo(ProtocolHelper.DeviceInfos.FwVerMinor),
                    btESUProtocol.GetDeviceInfo(ProtocolHelper.DeviceInfos.FwVerReleaseNumber));

                di.Status = btESUProtocol.GetDeviceInfo(ProtocolHelper.DeviceInfos.Status);
                di.PicVersion = btESUProtocol.GetDeviceInfo(ProtocolHelper.DeviceInfos.PICVersion);
                WizardParameter.DevInfo = di;
            }
            catch (System.Exception)
            {
            }
        }

        /// <summary>
        /// 
        /// </summary>
        private void StartFirmwareUboot()
        {
            // Uses the FirmwareUpdateUboot argument layout of serial port name, firmware path,
            // password and NoCheck; this Begin call takes no protocol argument.
            paramArgs = BuildParams(OperationType.FirmwareUpdateUboot, out p);
            btESUProtocol.BeginFirmwareUpdateUBoot(ref paramArgs);
            btESUProtocol.GetOperationResult(out opResult, out resultCode, out arg);
            btESUProtocol_EndFirmwareUpdateUboot(opResult, resultCode);
        }

        /// <summary>
        /// 
        /// </summary>
        private void StartUploadConf()
        {
            // The end handler unzips the uploaded configuration and may chain an extra upload.
            paramArgs = BuildParams(OperationType.UploadConf, out p);
            btESUProtocol.BeginUploadConfig(p, ref paramArgs);
            btESUProtocol.GetOperationResult(out opResult, out resultCode, out arg);
            btESUProtocol_EndUploadConfig(opResult, resultCode);
        }

        /// <summary>
        /// 
        /// </summary>
        private void StartUploadConfAndExtra()
        {
            // The extra upload follows from btESUProtocol_EndUploadConfig, which checks OperType
            // for UploadConfAndExtra after a successful configuration upload.
            StartUploadConf();
        }

        /// <summary>
        /// 
        /// </summary>
        private void StartRecoveryUpdate()
        {
            // A recovery update takes the same arguments as a normal firmware update; only the
            // Begin call differs.
            paramArgs = BuildParams(OperationType.FirmwareUpdate, out p);
            btESUProtocol.BeginFirmwareUpdateRecovery(p, ref paramArgs);
            btESUProtocol.GetOperationResult(out opResult, out resultCode, out arg);
            btESUProtocol_EndRecoveryUpdate(opResult, resultCode);
        }

        /// <summary>
        /// This method controls the condition under wich this update possible. 
        /// In particular, the result of this method is false if the preconditions are not satisfied.
        /// The method have to perform the right operation to satisfy the preconditions on the module. 
        /// </summary>
        /// <returns></returns>
        private bool ExtraCheckBeforeUpdateFirmware_Impl()
        {
            // Returns false only when a device call fails, after DefaultGetSynchResult has already
            // ended the operation; true lets the firmware update proceed.
            bool doDownload = false;

            paramArgs = BuildParams(OperationType.DeviceInfo, out p);
            btESUProtocol.BeginRequestDeviceInfo(p, ref paramArgs);
            if (!DefaultGetSynchResult(WizardParameter.OperType, btESUProtocol, false))
                return false;


            // resiliency check
            if (int.Parse(btESUProtocol.GetDeviceInfo(ProtocolHelper.DeviceInfos.Status)) != 0)
                return true;

            // Only devices in status 0 get here; any other status returned true above and skips
            // the extra download.
            string fw = String.Format("{0}.{1}.{2}",
                    btESUProtocol.GetDeviceInfo(ProtocolHelper.DeviceInfos.FwVerMajor),
                    btESUProtocol.GetDeviceInfo(ProtocolHelper.DeviceInfos.FwVerMinor),
                    btESUProtocol.GetDeviceInfo(ProtocolHelper.DeviceInfos.FwVerReleaseNumber));

            // PDG check
            BTUtil.CheckResult relation = BTUtil.CompareVersions(fw, "1.0.67", BTUtil.PrecisionRequired.MajorMinor);
            // A version below the fixed bound at MajorMinor precision triggers a download of the
            // restore extra whose Dir is "1" before the firmware update.
            if (relation == BTUtil.CheckResult.Less)
            {
                doDownload = true;
            }
            //------------



            if (!doDownload)
                return true;


            paramArgs = BuildParams(OperationType.DownloadExtra, out p);

            // The restore-list entry with Dir "1" fills the file slots, and the download result is
            // checked before the method returns.
            BTFileInfo extra1Info = WizardParameter.RestoreCfgFiles.Find(delegate(BTFileInfo f) { return (f.IsExtra && (f.ExtraXmlInfo.Dir == "1")); });
            if (extra1Info != null)
            {
                FillParamsForDownloadExtra(ref paramArgs, extra1Info.Folder, extra1Info.Name, extra1Info.Pwd, false);
            }

            btESUProtocol.BeginDownloadExtra(p, ref paramArgs);
            if (!DefaultGetSynchResult(WizardParameter.OperType, btESUProtocol, false))
                return false;


            return true;
        }

        /// <summary>
        /// This method controls the condition under wich this update possible. 
        /// In particular, the result of this method is false if the preconditions are not satisfied.
        /// The method have to perform the right operation to satisfy the preconditions on the module.
        /// </summary>
        /// <returns></returns>
        private bool RecoveryUpdateBeforeUpdateFirmware_Impl()
        {
            // Same shape as the extra check, but a version below this bound triggers a recovery
            // firmware update, followed by a wait and a second result check.
            bool doRecovery = false;

            paramArgs = BuildParams(OperationType.DeviceInfo, out p);
            btESUProtocol.BeginRequestDeviceInfo(p, ref paramArgs);
            if (!DefaultGetSynchResult(WizardParameter.OperType, btESUProtocol, false))
                return false;


            // resiliency check
            if (int.Parse(btESUProtocol.GetDeviceInfo(ProtocolHelper.DeviceInfos.Status)) != 0)
                return true;

            string fw = string.Format("{0}.{1}.{2}",
                    btESUProtocol.GetDeviceInfo(ProtocolHelper.DeviceInfos.FwVerMajor),
                    btESUProtocol.GetDeviceInfo(ProtocolHelper.DeviceInfos.FwVerMinor),
                    btESUProtocol.GetDeviceInfo(ProtocolHelper.DeviceInfos.FwVerReleaseNumber));

            // PDG check : 
            BTUtil.CheckResult relation = BTUtil.CompareVersions(fw, "0.0.18", BTUtil.PrecisionRequired.MajorMinor);
            if (relation == BTUtil.CheckResult.Less)
            {
                doRecovery = true;
            }
            //------------



            if (!doRecovery)
                return true;       

            paramArgs = BuildParams(OperationType.FirmwareUpdate, out p);
            btESUProtocol.BeginFirmwareUpdateRecovery(p, ref paramArgs);
            if (!DefaultGetSynchResult(WizardParameter.OperType, btESUProtocol, false))
                return false;


            // Waits with WaitEndOperation(60000), then reads the operation result again before
            // allowing the normal update.
            btESUProtocol.WaitEndOperation(60000);
            if (!DefaultGetSynchResult(WizardParameter.OperType, btESUProtocol, false))
                return false;

            return true;
        }

        #region Callbacks to ProtocolHelper


        /// <summary>
        /// 
        /// </summary>
        /// <param name="operationResult"></param>
        /// <param name="resultCode"></param>
        private void btESUProtocol_EndUploadConfig(OpResult operationResult, int resultCode)
        {
            // Abort and failure are logged and fall through to EndOfOperation at the end; success
            // unpacks the uploaded archive first.
            if (operationResult == OpResult.Aborded)
                SafeUpdateList(PrpProtocolOperations.PrpGridMessageType.Warning, GenericUtility.RM.GetString("gen.msg.opAbortByUs"));
            else if (operationResult == OpResult.Fail)
                SafeUpdateList(PrpProtocolOperations.PrpGridMessageType.Error, GenericUtility.RM.GetString(btESUProtocol.ErrorCodeToStr(resultCode)));
            else if (operationResult == OpResult.Success)
            {
                try
                {
                    // Unpacks the configuration archive from the project temp folder into the same
                    // folder with WizardParameter.DefaultPwd. A failure logs the archive path and
                    // ends the operation as Fail.
                    BTUtil.UnzipAll(Path.Combine(WizardParameter.ProjectTmpFolder, WizardParameter.ZipConfFileName), WizardParameter.DefaultPwd, WizardParameter.ProjectTmpFolder, true, true);
                }
                catch (System.Exception)
                {
                    SafeUpdateList(PrpProtocolOperations.PrpGridMessageType.Error, GenericUtility.RM.GetString("err.UnableToUnzipFile", Path.Combine(WizardParameter.ProjectTmpFolder, WizardParameter.ZipConfFileName)));
                    EndOfOperation(OpResult.Fail);
                    return;
                }

                // The archive is deleted only after a successful unzip.
                File.Delete(Path.Combine(WizardParameter.ProjectTmpFolder, WizardParameter.ZipConfFileName));
                SafeUpdateList(PrpProtocolOperations.PrpGridMessageType.Info, GenericUtility.RM.GetString("gen.msg.unzip"));
                SafeUpdateList(PrpProtocolOperations.PrpGridMessageType.Info, GenericUtility.RM.GetString(btESUProtocol.ErrorCodeToStr(resultCode)));

                // For UploadConfAndExtra the operation continues with the extra upload, which ends
                // it; returning here skips the EndOfOperation below.
                if (WizardParameter.OperType == OperationType.UploadConfAndExtra)
                {
                    SafeUpdateList(PrpProtocolOperations.PrpGridMessageType.Info, GenericUtility.RM.GetString("steps.StepDataTransfer.waitingDeviceInit"));
                    StartUploadExtra();
                    return;
                }
                else
                    SafeUpdateList(PrpProtocolOperations.PrpGridMessageType.Info, GenericUtility.RM.GetString(btESUProtocol.ErrorCodeToStr(resultCode)));
            }

            EndOfOperation(operationResult);
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="operationResult"></param>
        /// <param name="resultCode"></param>
        private void btESUProtocol_EndDownloadConfig(OpResult operationResult, int resultCode)
        {
            DefaultEndOperation(operationResult, resultCode);
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="operationResult"></param>
        /// <param name="resultCode"></param>
        private void btESUProtocol_EndRecoveryUpdate(OpResult operationResult, int resultCode)
        {
            DefaultEndOperation(operationResult, resultCode);
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="operationResult"></param>
        /// <param name="resultCode"></param>
        private void btESUProtocol_EndFirmwareUpdateUboot(OpResult operationResult, int resultCode)
        {
            DefaultEndOperation(operationResult, resultCode);
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="operationResult"></param>
        /// <param name="resultCode"></param>
        /// <param name="showDeviceInfo"></param>
        private void btESUProtocol_EndRequestDeviceInfo(OpResult operationResult, int resultCode, bool showDeviceInfo)
        {
            // Reads the raw info array first. Its layout differs by link type, so the indices
            // below must match the connection type.
            string[] deviceInfos = btESUProtocol.GetRawDeviceInfo();

            // Failure and abort each log their message and end at once; any other result,
            // including Unspecified, shows the info.
            if (operationResult == OpResult.Fail)
            {
                SafeUpdateList(PrpProtocolOperations.PrpGridMessageType.Error, GenericUtility.RM.GetString(btESUProtocol.ErrorCodeToStr(resultCode)));
                EndOfOperation(operationResult);
                return;
            }

            if (operationResult == OpResult.Aborded)
            {
                SafeUpdateList(PrpProtocolOperations.PrpGridMessageType.Warning, GenericUtility.RM.GetString("gen.msg.opAbortByUs"));
                EndOfOperation(operationResult);
                return;
            }

            string s = "";
            if (WizardParameter.ConnType == SupportedProtocol.Serial || WizardParameter.ConnType == SupportedProtocol.USB)
            {
                // Serial and USB show version parts from indices 0, 1 and 3, then entries 4 to 6,
                // and the status at index 7.
                this.SafeUpdateList(PrpProtocolOperations.PrpGridMessageType.Result, GenericUtility.RM.GetString("devinfo.verFw", deviceInfos[0], deviceInfos[1], deviceInfos[3]));
                this.SafeUpdateList(PrpProtocolOperations.PrpGridMessageType.Result, GenericUtility.RM.GetString("devinfo.verPic", deviceInfos[4]));
                this.SafeUpdateList(PrpProtocolOperations.PrpGridMessageType.Result, GenericUtility.RM.GetString("devinfo.confMaxLen", deviceInfos[5]));
                this.SafeUpdateList(PrpProtocolOperations.PrpGridMessageType.Result, GenericUtility.RM.GetString("devinfo.macAdr", new string[] { deviceInfos[6] }));

                s = GetDeviceStatusDescription(deviceInfos[7]);
                this.SafeUpdateList(PrpProtocolOperations.PrpGridMessageType.Result, GenericUtility.RM.GetString("devinfo.mode", s));
            }
            else if (WizardParameter.ConnType == SupportedProtocol.Ethernet)
            {
                // Ethernet shows version parts from indices 0 to 2 and the status at index 3.
                this.SafeUpdateList(PrpProtocolOperations.PrpGridMessageType.Result, GenericUtility.RM.GetString("devinfo.verFw", deviceInfos[0], deviceInfos[1], deviceInfos[2]));
                s = GetDeviceStatusDescription(deviceInfos[3]);
                this.SafeUpdateList(PrpProtocolOperations.PrpGridMessageType.Result, GenericUtility.RM.GetString("devinfo.mode", s));
            }

            EndOfOperation(operationResult);
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="status"></param>
        /// <returns></returns>
        private static string GetDeviceStatusDescription(string status)
        {
            // "0", "1" and "2" are matched exactly. Any other string starting with "3", such as
            // "3" or "301", maps to the extra-corrupted text; null and everything else map to
            // unknown.
            string res = String.Empty;

            //0-modulare,applicativo funzionante
            //1-recovery,applicativo mancante o corrotto
            //2-recovery corrotto,necessario reupload del recovery
            //3-recovery corrotto,necessario reupload di recovery e configurazione
            //high-001,configurazione estesa corrotta
            switch (status)
            {
                case "0":
                    res = GenericUtility.RM.GetString("devinfo.mode.mod");
                    break;
                case "1":
                    res = GenericUtility.RM.GetString("devinfo.mode.rec");
                    break;
                case "2":
                    res = GenericUtility.RM.GetString("devinfo.mode.recCorrupted");
                    break;
                default:
                    if (status!=null && status.StartsWith("3"))
                        res = GenericUtility.RM.GetString("devinfo.mode.extraCorrupted");
                    else
                        res = GenericUtility.RM.GetString("devinfo.mode.unknown");
                    break;
            }
            return res;
        }


        /// <summary>
        /// Pass progress of the operation expressed in percent.
        /// </summary>
        /// <param name="percentage"></param>
        /// <param name="arg"></param>
        private void btESUProtocol_ReportProgress(OpType operationType, int percentage, int operationCode, string arg)
        {
            // Raised by the helper on whatever thread it uses, so the UI work here goes through
            // the Safe* methods. The current values are stored before the switch, even for event
            // types that are then ignored.
            curPercentage = percentage;
            curArg = arg;
            curOpCode = operationCode;
            //F026 leggere il tipo di operazione
            switch (operationType)
            {
                default:
                    return;
                case OpType.Info:
                    this.SafeUpdateList(PrpProtocolOperations.PrpGridMessageType.Info, GenericUtility.RM.GetString(btESUProtocol.StatusCodeToStr(operationCode), arg));
                    break;
                case OpType.Progress:
                    // Unchanged percentages are skipped; for example, 10, 10, 20 redraws the bar
                    // twice.
                    if ((curPercentage != prevPercentage))
                    {
                        SafeChangeProgressBarStyle(ProgressBarStyle.Blocks);

                        SafeUpdateProgressBar(percentage);

                        prevPercentage = curPercentage;
                    }
                    break;
                case OpType.Steps:
                    // A step is shown, and its status text logged, when either the percentage or
                    // the status code changed. Progress and Steps share prevPercentage, so a
                    // percentage already seen by one type suppresses the same value in the other
                    // unless the code changed.
                    if ((curPercentage != prevPercentage) || (operationCode != prevOpCode))
                    {
                        SafeChangeProgressBarStyle(ProgressBarStyle.Blocks);
                        SafeUpdateProgressBar(percentage);
                        
                        SafeUpdateList(PrpProtocolOperations.PrpGridMessageType.Info, GenericUtility.RM.GetString(btESUProtocol.StatusCodeToStr(operationCode), arg));

                        prevPercentage = curPercentage;
                        prevOpCode = curOpCode;
                    }
                    break;
                case OpType.ProgressBar:
                    // ProgressBar events only switch the bar to marquee; their percentage is not
                    // used.
                    SafeChangeProgressBarStyle(ProgressBarStyle.Marquee);
                    break;
                case OpType.UserInteraction:
                    // Active User Interaction Step!
                    this.SafeUserInteraction(operationCode, arg);
                    break;
            }
        }
        #endregion

        private void btnCancOperation_Click(object sender, EventArgs e)
        {
            // Cancels through the helper from the UI thread while the worker thread is still
            // inside the operation.
            btESUProtocol.CancelOperation();
        }

        #region GUI Handling


        /// <summary>
        /// 
        /// </summary>
        /// <param name="operationResult"></param>
        private void EndOfOperation(OpResult operationResult)
        {
            // Common end point for operations. It refreshes WizardParameter.DevInfo, resets the
            // bar and sets it to a full 100, clears the running flag and records the outcome in
            // FormBtESUWizard.OperationCompleted.
            TryReadDeviceInfoSynch();

            SafeResetProgressBar();
            SafeChangeProgressBarStyle(ProgressBarStyle.Blocks);
            SafeUpdateProgressBar(100);

            WizardParametersManager.GetInstance().SetRunning(false);

            // Success sets OperationCompleted to true, Fail and Aborded set it to false, and
            // Unspecified leaves the previous value.
            switch (operationResult)
            {
                default:
                    break;
                case OpResult.Aborded:
                    FormBtESUWizard.OperationCompleted = false;
                    break;
                case OpResult.Fail:
                    FormBtESUWizard.OperationCompleted = false;
                    break;
                case OpResult.Success:
                    FormBtESUWizard.OperationCompleted = true;
                    break;
            }
        }

        /// <summary>
        /// 
        /// </summary>
        private void SafeResetProgressBar()
        {
            // progressBar is a child of this control, so checking it and invoking on this control
            // reach the same UI thread.
            if (progressBar.InvokeRequired)
            {
                SafeResetProgressBarCallBack d = new SafeResetProgressBarCallBack(SafeResetProgressBar);
                this.Invoke(d);
            }
            else
                progressBar.Value = 0;
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="s"></param>
        private void SafeChangeProgressBarStyle(ProgressBarStyle s)
        {
            if (progressBar.InvokeRequired)
            {
                SafeChangeProgressbarStyleCallBack d = new SafeChangeProgressbarStyleCallBack(SafeChangeProgressBarStyle);
                this.Invoke(d, new object[] { s });
            }
            else
                progressBar.Style = s;
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="percentage"></param>
        private void SafeUpdateProgressBar(int percentage)
        {
            // The value is written only when it changes. ProgressBar.Value throws
            // ArgumentOutOfRangeException outside Minimum..Maximum, which are 0 and 100 here
            // because the designer leaves the defaults.
            if (progressBar.InvokeRequired)
            {
                SafeUpdateProgressbarCallBack d = new SafeUpdateProgressbarCallBack(SafeUpdateProgressBar);
                this.Invoke(d, new object[] { percentage });
            }
            else
                if (percentage != progressBar.Value)
                    progressBar.Value = percentage;
        }

        /// <summary>
        /// 
        /// </summary>
        private void SafeResetList()
        {
            // Removes every grid line; called on each show, so each run starts with an empty log.
            if (prpProtocolOperations.InvokeRequired)
            {
                SafeResetListCallBack d = new SafeResetListCallBack(SafeResetList);
                this.Invoke(d);
            }
            else
                prpProtocolOperations.Clear();
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="text"></param>
        private void SafeUpdateList(PrpProtocolOperations.PrpGridMessageType type, string text)
        {
            // Invoke waits for the UI thread, so lines appear in the grid in the order the worker
            // adds them.
            if (prpProtocolOperations.InvokeRequired)
            {
                SafeUpdateListCallBack d = new SafeUpdateListCallBack(SafeUpdateList);
                this.Invoke(d, new object[] { type, text });
            }
            else
                prpProtocolOperations.AddOperation(type, text);
        }

        /// <summary>
        /// Update the UI and then block to wait for user interaction.
        /// </summary>
        /// <param name="operationCode"></param>
        /// <param name="arg"></param>
        private void SafeUserInteraction(int operationCode, string arg)
        {
            // The box is modal and shown through Invoke, so the thread that raised the event waits
            // until the user presses OK.
            if (this.InvokeRequired)
            {
                SafeUserInteractionCallBack d = new SafeUserInteractionCallBack(SafeUserInteraction);
                this.Invoke(d, new object[] { operationCode, arg });
            }
            else
            {
                MessageBox.Show(this, GenericUtility.RM.GetString(btESUProtocol.StatusCodeToStr(operationCode)), GenericUtility.RM.GetString("gen.msg.attention"), MessageBoxButtons.OK);
            }
        }

        private void SafeMessageBox(string msg, string title, MessageBoxIcon icon)
        {
            // Invoke waits for the box to close, so the worker does not continue until the user
            // answers.
            if (this.InvokeRequired)
            {
                SafeMessageBoxCallBack d = new SafeMessageBoxCallBack(SafeMessageBox);
                this.Invoke(d, new object[] { msg, title, icon });
            }
            else
            {
                MessageBox.Show(this,msg,title,MessageBoxButtons.OK,icon);
            }
        }

        private DialogResult SafeMessageBoxYesNo(string msg, string title, MessageBoxIcon icon)
        {
            if (this.InvokeRequired)
            {
                SafeMessageBoxCallBackYesNo d = new SafeMessageBoxCallBackYesNo(SafeMessageBoxYesNo);
                // Invoke returns the delegate's return value as an object, which is cast back to
                // the Yes/No answer.
                DialogResult dr=(DialogResult)this.Invoke(d, new object[] { msg, title, icon });
                return dr;
            }
            else
            {
                return MessageBox.Show(this, msg, title, MessageBoxButtons.YesNo, icon);
            }
        }


        #endregion


        private void SetRunUBoot()
        {
            // Called from the worker thread. The lock pairs with the one in timerUBoot_Tick, so
            // the flag cannot be set while a tick is reading and clearing it.
            lock (padlock)
            {
                runUBoot = true;
            }
        }

        /// <summary>
        /// Runs on the UI thread once per second. When the flag is set, it saves the helper's last
        /// valid serial port, switches OperType to FirmwareUpdateUboot and calls sm.StepException.
        /// </summary>
        private void timerUBoot_Tick(object sender, EventArgs e)
        {
            lock (padlock)
            {
                if (runUBoot)
                {
                    WizardParameter.LastValidSerialPost = btESUProtocol.GetLastValidSerialPort();
                    WizardParameter.OperType = OperationType.FirmwareUpdateUboot;
                    sm.StepException();
                    // The flag is cleared last, inside the lock, so one request causes exactly one
                    // switch.
                    runUBoot = false;
                }
            }

        }


        #region IDispose members

        void IDisposable.Dispose()
        {
            // Explicit IDisposable implementation: calls through an IDisposable reference run this
            // detach. The public Dispose() inherited from Component calls the protected
            // Dispose(bool) below instead.
            UnassignEventHandlers();
        }
        #endregion

        /// <summary>
        /// 
        /// </summary>
        /// <param name="op"></param>
        /// <param name="p"></param>
        /// <returns></returns>
        private static string[] BuildParams(OperationType op, out Protocol p)
        {
            // retryOff is always false, so every array built here ends with "0", except the
            // FirmwareUpdateUboot array, which has no retry slot.
            bool retryOff = false;

            p = Protocol.Unspecified;
            string[] args = null;

            // p follows the link type first, and the inner switches set it again to the same
            // value. An unrecognized link type leaves p Unspecified and returns null args.
            switch (WizardParameter.ConnType)
            {
                case SupportedProtocol.Ethernet:
                    p = Protocol.ETHERNET;
                    break;
                case SupportedProtocol.USB:
                    p = Protocol.USB;
                    break;
                case SupportedProtocol.Serial:
                    p = Protocol.Serial;
                    break;
            }

            switch (op)
            {
                // Each layout starts with the link address: IP and password for Ethernet, the USB
                // device for USB, and start and end port for Serial. That is why the file slots
                // begin at index 2 on Ethernet and Serial and at index 1 on USB in the FillParams
                // methods.
                case OperationType.DeviceInfo:
                    switch (WizardParameter.ConnType)
                    {
                        case SupportedProtocol.Ethernet:
                            {
                                p = Protocol.ETHERNET;
                                args = new string[] {   WizardParameter.IPAddress,
                                                        WizardParameter.PasswordOpen,
                                                        (retryOff ? "1" : "0")};
                            }
                            break;
                        case SupportedProtocol.USB:
                            {
                                p = Protocol.USB;

                                args = new string[] { WizardParameter.USBDevice,
                                                        (retryOff ? "1" : "0")};
                            }
                            break;
                        case SupportedProtocol.Serial:
                            {
                                p = Protocol.Serial;
                                args = new string[] { WizardParameter.StartPort, 
                                                        WizardParameter.EndPort, 
                                                        (retryOff ? "1" : "0")};
                            }
                            break;
                    }
                    break;
                case OperationType.FirmwareUpdate:
                    switch (WizardParameter.ConnType)
                    {
                        case SupportedProtocol.Ethernet:
                            {
                                p = Protocol.ETHERNET;

                                args = new string[] { WizardParameter.IPAddress, 
                                                WizardParameter.PasswordOpen,
                                                WizardParameter.FirmwareFilePath,
                                                WizardParameter.FirmwareFilePwd,
                                                WizardParameter.NoCheck.ToString(),
                                                WizardParameter.DowngradeVersEn.ToString(),
                                                (retryOff ? "1" : "0")};
                            }
                            break;
                        case SupportedProtocol.USB:
                            {
                                p = Protocol.USB;

                                args = new string[] { WizardParameter.USBDevice, 
                                                WizardParameter.FirmwareFilePath,
                                                WizardParameter.FirmwareFilePwd, 
                                                WizardParameter.NoCheck.ToString(), 
                                                WizardParameter.DowngradeVersEn.ToString(),
                                                (retryOff ? "1" : "0")};
                            }
                            break;
                        case SupportedProtocol.Serial:
                            {
                                p = Protocol.Serial;

                                args = new string[] { WizardParameter.StartPort, 
                                                WizardParameter.EndPort,
                                                WizardParameter.FirmwareFilePath,
                                                WizardParameter.FirmwareFilePwd, 
                                                WizardParameter.NoCheck.ToString(), 
                                                WizardParameter.DowngradeVersEn.ToString(),
                                                (retryOff ? "1" : "0")};
                            }
                            break;
                    }
                    break;
                // Blank folder, name and password slots plus a "0" restart slot wait for
                // FillParamsForDownloadExtra. Serial example: [start, end, "", "", "", "0",
                // NoCheck, "0"].
                case OperationType.DownloadExtra:
                    switch (WizardParameter.ConnType)
                    {
                        case SupportedProtocol.USB:
                            {
                                p = Protocol.USB;
                                args = new string[] { WizardParameter.USBDevice, 
                                                        "",
                                                        "",
                                                        "",
                                                        "0", 
                                                        WizardParameter.NoCheck.ToString(),
                                                        (retryOff ? "1" : "0")};
                            }
                            break;
                        case SupportedProtocol.Serial:
                            {
                                p = Protocol.Serial;
                                args = new string[] { WizardParameter.StartPort, WizardParameter.EndPort, 
                                                        "",
                                                        "",
                                                        "",
                                                        "0", 
                                                        WizardParameter.NoCheck.ToString(),
                                                        (retryOff ? "1" : "0")};
                            }
                            break;
                        case SupportedProtocol.Ethernet:
                            {
                                p = Protocol.ETHERNET;
                                args = new string[] { WizardParameter.IPAddress, 
                                                       WizardParameter.PasswordOpen, 
                                                        "",
                                                        "",
                                                        "",
                                                        "0", 
                                                        WizardParameter.NoCheck.ToString(),
                                                        (retryOff ? "1" : "0")};
                            }
                            break;
                    }
                    break;
                // Ethernet gets three blank file slots and USB and Serial get four; the fourth
                // takes the date-time text from GetDateTimeCommand.
                case OperationType.DownloadConfiguration:
                    switch (WizardParameter.ConnType)
                    {
                        case SupportedProtocol.Ethernet:
                            {
                                p = Protocol.ETHERNET;
                                args = new string[] { WizardParameter.IPAddress, WizardParameter.PasswordOpen, 
                                                        "",
                                                        "",
                                                        "",
                                                        WizardParameter.NoCheck.ToString(),
                                                        (retryOff ? "1" : "0")};
                            }
                            break;
                        case SupportedProtocol.USB:
                            {
                                p = Protocol.USB;
                                args = new string[] { WizardParameter.USBDevice,  
                                                        "",
                                                        "",
                                                        "",
                                                        "", 
                                                        WizardParameter.NoCheck.ToString(),
                                                        (retryOff ? "1" : "0")};
                            }
                            break;
                        case SupportedProtocol.Serial:
                            {
                                p = Protocol.Serial;
                                args = new string[] { WizardParameter.StartPort, WizardParameter.EndPort, 
                                                        "",
                                                        "",
                                                        "",
                                                        "", 
                                                        WizardParameter.NoCheck.ToString(),
                                                        (retryOff ? "1" : "0")};
                            }
                            break;
                    }
                    break;
                // Two blank slots receive the directory and version from FillParamsForUploadExtra.
                case OperationType.UploadExtra:
                    switch (WizardParameter.ConnType)
                    {
                        case SupportedProtocol.USB:
                            {
                                p = Protocol.USB;
                                args = new string[] { WizardParameter.USBDevice,  
                                                    "", 
                                                    "",
                                                    WizardParameter.NoCheck.ToString(),
                                                    (retryOff ? "1" : "0")};
                            }
                            break;
                        case SupportedProtocol.Serial:
                            {
                                p = Protocol.Serial;
                                args = new string[] { WizardParameter.StartPort, WizardParameter.EndPort, 
                                                      "", 
                                                      "",
                                                      WizardParameter.NoCheck.ToString(), 
                                                    (retryOff ? "1" : "0")};
                            }
                            break;
                        case SupportedProtocol.Ethernet:
                            {
                                p = Protocol.ETHERNET;
                                args = new string[] { WizardParameter.IPAddress, WizardParameter.PasswordOpen,
                                                      "", 
                                                      "",
                                                      WizardParameter.NoCheck.ToString(),
                                                    (retryOff ? "1" : "0")};
                            }
                            break;
                    }
                    break;
                case OperationType.UploadConf:
                    switch (WizardParameter.ConnType)
                    {
                        case SupportedProtocol.Ethernet:
                            {
                                p = Protocol.ETHERNET;
                                args = new string[] { WizardParameter.IPAddress, WizardParameter.PasswordOpen, 
                                                        WizardParameter.NoCheck.ToString(),
                                                        (retryOff ? "1" : "0")};
                            }
                            break;
                        case SupportedProtocol.USB:
                            {
                                p = Protocol.USB;
                                args = new string[] { WizardParameter.USBDevice, 
                                                        WizardParameter.NoCheck.ToString(), 
                                                        (retryOff ? "1" : "0")};
                            }
                            break;
                        case SupportedProtocol.Serial:
                            {
                                p = Protocol.Serial;
                                args = new string[] { WizardParameter.StartPort, WizardParameter.EndPort, 
                                                        WizardParameter.NoCheck.ToString(), 
                                                        (retryOff ? "1" : "0")};
                            }
                            break;
                    }
                    break;
                case OperationType.FirmwareUpdateUboot:
                    // This layout ignores the link type and uses the serial port name, with no
                    // retry flag; p still comes from the link switch above.
                    args = new string[] { WizardParameter.SerialPortName,
                                            WizardParameter.FirmwareFilePath,
                                            WizardParameter.FirmwareFilePwd,
                                            WizardParameter.NoCheck.ToString()};
                    break;
            }

            // Operation types without a case, such as DownloadFullConfiguration, return null.
            return args;
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="paramArgs"></param>
        /// <param name="folder"></param>
        /// <param name="filename"></param>
        /// <param name="pwd"></param>
        /// <param name="restartAfterOperation"></param>
        private static void FillParamsForDownloadExtra(ref string[] paramArgs, string folder, string filename, string pwd, bool restartAfterOperation)
        {
            // USB slots sit one index lower than on Serial and Ethernet. Serial example after
            // filling with restart true: [start, end, folder, name, pwd, "1", NoCheck, "0"].
            switch (WizardParameter.ConnType)
            {
                case SupportedProtocol.USB:
                    {

                        paramArgs[1] = folder;
                        paramArgs[2] = filename;
                        paramArgs[3] = pwd;
                        paramArgs[4] = (restartAfterOperation ? "1" : "0");

                    }
                    break;
                case SupportedProtocol.Serial:
                case SupportedProtocol.Ethernet:
                    {
                        paramArgs[2] = folder;
                        paramArgs[3] = filename;
                        paramArgs[4] = pwd;
                        paramArgs[5] = (restartAfterOperation ? "1" : "0");
                    }
                    break;
            }
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="paramArgs"></param>
        /// <param name="folder"></param>
        /// <param name="filename"></param>
        /// <param name="pwd"></param>
        /// <param name="dateTime"></param>
        private static void FillParamsForDownloadConf(ref string[] paramArgs, string folder, string filename, string pwd, string dateTime)
        {
            // Ethernet has no date-time slot, so dateTime is not written there; USB puts it at
            // index 4 and Serial at index 5.
            switch (WizardParameter.ConnType)
            {
                case SupportedProtocol.Ethernet:
                    {
                        paramArgs[2] = folder;
                        paramArgs[3] = filename;
                        paramArgs[4] = pwd;
                    }
                    break;
                case SupportedProtocol.USB:
                    {
                        paramArgs[1] = folder;
                        paramArgs[2] = filename;
                        paramArgs[3] = pwd;
                        paramArgs[4] = dateTime;
                    }
                    break;
                case SupportedProtocol.Serial:
                    {
                        paramArgs[2] = folder;
                        paramArgs[3] = filename;
                        paramArgs[4] = pwd;
                        paramArgs[5] = dateTime;
                    }
                    break;
            }
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="paramArgs"></param>
        /// <param name="dir"></param>
        /// <param name="ver"></param>
        private static void FillParamsForUploadExtra(ref string[] paramArgs, string dir, string ver)
        {
            // Directory and version go to slots 1 and 2 on USB, and to slots 2 and 3 on Serial and
            // Ethernet.
            switch (WizardParameter.ConnType)
            {
                case SupportedProtocol.USB:
                    {
                        paramArgs[1] = dir;
                        paramArgs[2] = ver;
                    }
                    break;
                case SupportedProtocol.Serial:
                case SupportedProtocol.Ethernet:
                    {
                        paramArgs[2] = dir;
                        paramArgs[3] = ver;
                    }
                    break;
            }
        }

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // Disposes the designer container, which owns both timers because they were created
            // with it.
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(StepDataTransfer));
            this.groupTransfer = new Janus.Windows.EditControls.UIGroupBox();
            this.labelComm = new System.Windows.Forms.Label();
            this.labelOper = new System.Windows.Forms.Label();
            this.progressBar = new System.Windows.Forms.ProgressBar();
            this.prpProtocolOperations = new calravia.common.PropertyGrids.PrpProtocolOperations();
            this.uiButtonExportGridRows = new Janus.Windows.EditControls.UIButton();
            this.btnCancOperation = new Janus.Windows.EditControls.UIButton();
            this.saveFileDialog1 = new System.Windows.Forms.SaveFileDialog();
            this.timer = new System.Windows.Forms.Timer(this.components);
            this.timerUBoot = new System.Windows.Forms.Timer(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.groupTransfer)).BeginInit();
            this.groupTransfer.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupTransfer
            // 
            this.groupTransfer.Controls.Add(this.labelComm);
            this.groupTransfer.Controls.Add(this.labelOper);
            this.groupTransfer.Controls.Add(this.progressBar);
            this.groupTransfer.Controls.Add(this.prpProtocolOperations);
            this.groupTransfer.Controls.Add(this.btnCancOperation);
            this.groupTransfer.Controls.Add(this.uiButtonExportGridRows);
            this.groupTransfer.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.groupTransfer.ForeColor = System.Drawing.SystemColors.Highlight;
            this.groupTransfer.Location = new System.Drawing.Point(5, 1);
            this.groupTransfer.Name = "groupTransfer";
            this.groupTransfer.Size = new System.Drawing.Size(470, 232);
            this.groupTransfer.TabIndex = 13;
            this.groupTransfer.Text = "$Trasferimento dati";
            this.groupTransfer.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.VS2005;
            // 
            // labelComm
            // 
            this.labelComm.BackColor = System.Drawing.Color.Transparent;
            this.labelComm.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelComm.Location = new System.Drawing.Point(6, 16);
            this.labelComm.Name = "labelComm";
            this.labelComm.Size = new System.Drawing.Size(165, 19);
            this.labelComm.TabIndex = 68;
            this.labelComm.Text = "$Comunicazione: Ethernet";
            this.labelComm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // labelOper
            // 
            this.labelOper.BackColor = System.Drawing.Color.Transparent;
            this.labelOper.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelOper.Location = new System.Drawing.Point(169, 16);
            this.labelOper.Name = "labelOper";
            this.labelOper.Size = new System.Drawing.Size(224, 17);
            this.labelOper.TabIndex = 69;
            this.labelOper.Text = "$Operazione: aggiornamento firmware";
            this.labelOper.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // progressBar
            // 
            this.progressBar.Location = new System.Drawing.Point(7, 202);
            this.progressBar.MarqueeAnimationSpeed = 35;
            this.progressBar.Name = "progressBar";
            this.progressBar.Size = new System.Drawing.Size(351, 25);
            this.progressBar.Step = 40;
            this.progressBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous;
            this.progressBar.TabIndex = 66;
            // 
            // prpProtocolOperations
            // 
            this.prpProtocolOperations.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.prpProtocolOperations.DrawingManager = VisualHint.SmartPropertyGrid.PropertyGrid.DrawManagers.CustomDrawManager;
            this.prpProtocolOperations.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.prpProtocolOperations.GridColor = System.Drawing.Color.CornflowerBlue;
            this.prpProtocolOperations.HighlightedTextColor = System.Drawing.Color.Black;
            this.prpProtocolOperations.LeftColumnWidth = 0;
            this.prpProtocolOperations.Location = new System.Drawing.Point(6, 36);
            this.prpProtocolOperations.Name = "prpProtocolOperations";
            this.prpProtocolOperations.PropertyVerticalMargin = 3;
            this.prpProtocolOperations.ReadOnlyVisual = VisualHint.SmartPropertyGrid.PropertyGrid.ReadOnlyVisuals.ReadOnlyFeel;
            this.prpProtocolOperations.SelectedBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(195)))), ((int)(((byte)(218)))), ((int)(((byte)(249)))));
            this.prpProtocolOperations.SelectedNotFocusedBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(195)))), ((int)(((byte)(218)))), ((int)(((byte)(249)))));
            this.prpProtocolOperations.Size = new System.Drawing.Size(459, 162);
            this.prpProtocolOperations.TabIndex = 63;
            this.prpProtocolOperations.Text = "prpProtocolOperations1";
            this.prpProtocolOperations.ToolTipMode = VisualHint.SmartPropertyGrid.PropertyGrid.ToolTipModes.ToolTipsOnLabelsAndValues;
            // 
            // uiButtonExportGridRows
            // 
            this.uiButtonExportGridRows.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.uiButtonExportGridRows.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.uiButtonExportGridRows.Icon = ((System.Drawing.Icon)(resources.GetObject("uiButtonExportGridRows.Icon")));
            this.uiButtonExportGridRows.Location = new System.Drawing.Point(364, 201);
            this.uiButtonExportGridRows.Name = "uiButtonExportGridRows";
            this.uiButtonExportGridRows.Size = new System.Drawing.Size(100, 25);
            this.uiButtonExportGridRows.TabIndex = 62;
            this.uiButtonExportGridRows.Text = "$export";
            this.uiButtonExportGridRows.Click += new System.EventHandler(this.uiButtonExportGridRows_Click);
            // 
            // btnCancOperation
            // 
            this.btnCancOperation.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.btnCancOperation.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnCancOperation.Image = ((System.Drawing.Image)(resources.GetObject("btnCancOperation.Image")));
            this.btnCancOperation.Location = new System.Drawing.Point(364, 201);
            this.btnCancOperation.Name = "btnCancOperation";
            this.btnCancOperation.Size = new System.Drawing.Size(98, 25);
            this.btnCancOperation.TabIndex = 67;
            this.btnCancOperation.Text = "$Stop";
            this.btnCancOperation.Click += new System.EventHandler(this.btnCancOperation_Click);
            // 
            // timerUBoot
            // 
            this.timerUBoot.Enabled = true;
            this.timerUBoot.Interval = 1000;
            this.timerUBoot.Tick += new System.EventHandler(this.timerUBoot_Tick);
            // 
            // StepDataTransfer
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.groupTransfer);
            this.Name = "StepDataTransfer";
            this.Size = new System.Drawing.Size(480, 239);
            this.VisibleChanged += new System.EventHandler(this.StepDataTransfer_VisibleChanged);
            ((System.ComponentModel.ISupportInitialize)(this.groupTransfer)).EndInit();
            this.groupTransfer.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion
	}
}
