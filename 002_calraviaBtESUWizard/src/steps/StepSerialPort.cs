/*
 * Implements the wizard step where the user picks a serial port, either choosing one from a list
 * or asking for an automatic search. Each time the control becomes visible, Initialize
 * re-subscribes to the protocol helper's completion event and starts an asynchronous port scan.
 * The completion callback fills the combo box through UI-thread marshalling and restores the
 * cursor and the running flag. Validate then writes the chosen mode and port range into
 * WizardParameter's static settings, and UnInit or the explicit IDisposable.Dispose detaches the
 * handler from the protocol helper.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Text;
using System.Windows.Forms;
using calravia.BtESUWizard.internationalization;
using calravia.BtESUWizard.utility;
using calravia.BtESUWizard.service;
using calravia.common.utils;
using calravia.BtESUWizard.parameters;
using calravia.BtESUProtocol;
using Janus.Windows.UI.Tab;
using calravia.BtESUWizard;
using System.Runtime.InteropServices;

namespace calravia.BtESUWizard.steps
{
    [System.Runtime.InteropServices.ComVisible(false)]
    public partial class StepSerialPort : UserControl, IStep, IDisposable, LocalizedObj
    {
        private Step _stepName = Step.SerialPort;        

        private StepManager sm;
        private ProtocolHelper btESUProtocol;      
        private bool _isFirst = false;
        /// <summary>
        /// Gates the error and abort message boxes in the scan callback; it is set back to true on
        /// every exit from that callback.
        /// </summary>
        private bool msgEnabled = true;

        public StepSerialPort(StepManager sm)
        {
            this.sm = sm;
            // The completion handler is subscribed in Initialize, not here.
            btESUProtocol = BtESUProtocolFactory.GetInstance();
            // Must run before Localize, which writes the Text of controls created here.
            InitializeComponent();

            InternationalizationHandler.AddObject(this);
            Localize();
        }

        private void AssignEventHandlers()
        {
            btESUProtocol.EndFindAvailableSerialPorts +=
                new calravia.BtESUProtocol.EndFindAvailableSerialPortsHandler(
                    BtProtocolObj_EndFindAvailableSerialPorts);
        }

        private void UnassignEventHandlers()
        {
            btESUProtocol.EndFindAvailableSerialPorts -=
                new calravia.BtESUProtocol.EndFindAvailableSerialPortsHandler(
                    BtProtocolObj_EndFindAvailableSerialPorts);
        }

        public Step GetStepName()
        {
            return _stepName;
        }

        public bool IsFirst()
        {
            return _isFirst;
        }

        public bool SetFirst(bool isFirst)
        {
            return _isFirst = isFirst;
        }

        public bool IsLast()
        {
            // This step never ends the wizard.
            return false;
        }

        public void UnInit()
        {
            UnassignEventHandlers();
        }
        
        /// <summary>
        /// Method used to initialize the GUI, step before
        /// </summary>
        private void StepSerialPort_VisibleChanged(object sender, EventArgs e)
        {
            // Runs on every show, so returning to this step rescans the ports; hiding the control
            // does nothing.
            if (Visible)
            {
                Initialize();
            }
        }

        public void Initialize()
        {
            // Unsubscribing before subscribing keeps repeated Initialize calls, one per show, from
            // stacking duplicate handlers.
            UnassignEventHandlers();
            AssignEventHandlers();
            // Re-enabled first because the FirmwareUpdateUboot branch below may have disabled it
            // on an earlier visit.
            rdAutoFindPort.Enabled = true;
            RetrieveSerialPort();
            // FirmwareUpdateUboot allows only manual selection, and the last valid port is
            // preselected if the list holds it.
            if (WizardParameter.OperType == OperationType.FirmwareUpdateUboot)
            {
                rdAutoFindPort.Checked = false;
                rdChoosePort.Checked = true;
                rdAutoFindPort.Enabled = false;
                if (!WizardParameter.LastValidSerialPost.Equals(string.Empty) &&
                    uiComboBoxPort.Items.Contains(WizardParameter.LastValidSerialPost))
                {
                    uiComboBoxPort.Text = WizardParameter.LastValidSerialPost;
                }
            }
        }


        /// <summary>
        /// Returns false to keep the wizard on this step; any exception, such as one from a missing
        /// selected item, is swallowed and also yields false.
        /// </summary>
        public bool Validate() {
            try
            {
                // Nothing is selected
                if (!rdChoosePort.Checked && !rdAutoFindPort.Checked)
                {
                    WizardParameter.OperType = OperationType.Undefined;
                    
                    MessageBox.Show(
                    GenericUtility.RM.GetString(
                                "steps.StepSerialPort.msg.noSel",
                                new string[] { }),
                     GenericUtility.RM.GetString(
                                "steps.StepSerialPort.msg.atten",
                                new string[] { }),
                     MessageBoxButtons.OK,
                     MessageBoxIcon.Warning);
                    return false;
                }
                // Manual Selection
                else if (rdChoosePort.Checked)
                {
                    if (uiComboBoxPort.Text.Trim().Equals(string.Empty))
                    {
                        MessageBox.Show(
                        GenericUtility.RM.GetString(
                                         "steps.StepSerialPort.msg.noPortSel",
                                         new string[] { }),
                         GenericUtility.RM.GetString(
                                         "steps.StepSerialPort.msg.atten",
                                         new string[] { }),
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Warning);
                        return false;
                    }
                    else
                    {
                        WizardParameter.AutomaticSerialPort = false;
                        // Stores the raw port string given to PopulateList, not the "COM ..."
                        // display text; start and end are both set to it, so the range covers one
                        // port.
                        WizardParameter.SerialPortName = (string)uiComboBoxPort.SelectedItem.Value;
                        WizardParameter.StartPort = WizardParameter.SerialPortName;
                        WizardParameter.EndPort = WizardParameter.SerialPortName;
                    }
                    return true;
                }
                // Automatic seach
                else
                {
                    WizardParameter.AutomaticSerialPort = true;
                    WizardParameter.SerialPortName = "";
                    // Automatic mode clears the port name and stores a fixed range, still as
                    // strings.
                    WizardParameter.StartPort = "1";
                    WizardParameter.EndPort = "16";
                }
                return true;
            }
            catch (Exception) {
                return false;
            }
        }

        /// <summary>
        /// Method used for localize object included in the control
        /// </summary>
        public void Localize()
        {
            groupConnectionPort.Text = GenericUtility.RM.GetString(
                                                "steps.StepSerialPort.caption",
                                                new string[] { });
            labelDescrConnectionPort.Text = GenericUtility.RM.GetString(
                                                "steps.StepSerialPort.info",
                                                new string[] { });
            
            rdChoosePort.Text = GenericUtility.RM.GetString(
                                                "steps.StepSerialPort.portaMan",
                                                new string[] { });

            rdAutoFindPort.Text = GenericUtility.RM.GetString(
                                                "steps.StepSerialPort.portaAuto",
                                                new string[] { });
        }

        private void RetrieveSerialPort()
        {
            try
            {
                // The running flag and wait cursor set here are cleared in the finally block of
                // the completion callback, not in this method.
                WizardParametersManager.GetInstance().SetRunning(true);
                // Cursor showing
                ChangeCursor(Cursors.WaitCursor);

                // Cleared before the scan because PopulateList only appends.
                uiComboBoxPort.Items.Clear();

                // Starts the scan and returns; results arrive through
                // BtProtocolObj_EndFindAvailableSerialPorts, possibly on another thread.
                btESUProtocol.BeginFindAvailableSerialPorts();
            }
            catch (Exception a) {
                MessageBox.Show("Internal error: " + a.Message, "error", MessageBoxButtons.OK, MessageBoxIcon.Stop); }
        }

        void BtProtocolObj_EndFindAvailableSerialPorts(OpResult operationResult, int resultCode)
        {
            try
            {
                // Fetched before the result is checked, but used only when the scan succeeded.
                string[] ports = btESUProtocol.GetSerialPorts();
                if (operationResult == OpResult.Error)
                {
                    if (msgEnabled == true)
                    {
                        // The protocol helper maps the result code to a resource key, which is
                        // then localized.
                        MessageBox.Show(
                            GenericUtility.RM.GetString(
                                btESUProtocol.ErrorCodeToStr(resultCode), new string[] { }),
                            GenericUtility.RM.GetString("gen.msg.error", new string[] { }),
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Stop);
                    }
                    msgEnabled = true;
                    // Returning inside try still runs the finally block, so the cursor and running
                    // flag are restored on every path.
                    return;
                }
                else if (operationResult == OpResult.Aborted)
                {
                    if (msgEnabled == true)
                    {
                        MessageBox.Show(
                            GenericUtility.RM.GetString("gen.msg.opAbortByUs", new string[] { }),
                            GenericUtility.RM.GetString("gen.msg.attention", new string[] { }),
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Warning);
                    }
                    msgEnabled = true;
                    return;
                }
                // With a null list nothing is added, and the combo stays empty after the earlier
                // Clear.
                if (ports == null)
                {
                    msgEnabled = true;
                    return;
                }
                PopulateList(ports);
            }
            catch (Exception ex)
            {
                MessageBox.Show("Internal error: " + ex.Message, "error", MessageBoxButtons.OK, MessageBoxIcon.Stop);
            }
            finally
            {
                WizardParametersManager.GetInstance().SetRunning(false);
                // Cursor restoring
                ChangeCursor(Cursors.Default);
            }
            msgEnabled = true;
        }

        private delegate void SafeRetrieveSerialPortCallBack(string[] ports);
        /// <summary>
        /// When called off the UI thread, Invoke blocks until this same method reruns on the UI
        /// thread with the same array, and then the worker call returns.
        /// </summary>
        private void PopulateList(string[] ports)
        {
            if (uiComboBoxPort.InvokeRequired)
            {
                SafeRetrieveSerialPortCallBack d = new SafeRetrieveSerialPortCallBack(PopulateList);
                this.Invoke(d, new object[] { ports });
                return;
            }

            for (int i = 0; i < ports.Length; i++)
            {
                // Each item shows "COM " plus the port string and keeps the bare string as its
                // value; e.g. ports {"3"} gives one item "COM 3" with value "3".
                uiComboBoxPort.Items.Add("COM " + ports[i], ports[i]);
            }
            // Only a lone found port is auto-selected; with two or more the user must pick, and
            // Validate rejects an empty choice.
            if (uiComboBoxPort.Items.Count == 1)
            {
                uiComboBoxPort.SelectedItem = uiComboBoxPort.Items[0];
            }
            
        }

       

        #region CursorEventHandling

        private delegate void SafeChangeCursorCallBack(Cursor cursor);
        /// <summary>
        /// Uses the same UI-thread marshalling as PopulateList, since the callback that restores
        /// the cursor may run off the UI thread.
        /// </summary>
        private void ChangeCursor(Cursor c)
        {
            if (this.InvokeRequired)
            {
                SafeChangeCursorCallBack d = new SafeChangeCursorCallBack(ChangeCursor);
                this.Invoke(d, new object[] { c });
                return;
            }

            Cursor = c;
        }

        #endregion CursorEventHandling


        #region EventHandling

        private void uiButtonRefreshPortList_Click(object sender, EventArgs e)
        {
            RetrieveSerialPort();
        }

        private void rdAutoFindPort_CheckedChanged(object sender, EventArgs e)
        {
            // Only the newly checked button acts, so the other button's unchecked event changes
            // nothing; auto mode disables the manual list and the refresh button.
            if (rdAutoFindPort.Checked)
            {
                uiComboBoxPort.Enabled = false;
                uiButtonRefreshPortList.Enabled = false;
            }
            
        }

        private void rdChoosePort_CheckedChanged(object sender, EventArgs e)
        {
            if (rdChoosePort.Checked)
            {
                uiComboBoxPort.Enabled = true;
                uiButtonRefreshPortList.Enabled = true;
            }
        }
        #endregion EventHandling

        #region IDisposable Members

        /// <summary>
        /// Explicitly reimplements IDisposable, so a call through the interface, as from a using
        /// statement, only detaches the scan handler, while the public Dispose inherited from
        /// Component still performs normal disposal.
        /// </summary>
        void IDisposable.Dispose()
        {
            UnassignEventHandlers();
        }

        #endregion

        /// <summary>
        /// These four combo handlers are wired in InitializeComponent but have empty bodies; the
        /// selection is read only when Validate runs.
        /// </summary>
        private void uiComboBoxPort_SelectedIndexChanged(object sender, EventArgs e)
        {

        }

        private void uiComboBoxPort_Click(object sender, EventArgs e)
        {

        }

        private void uiComboBoxPort_DropDown(object sender, EventArgs e)
        {

        }

        private void uiComboBoxPort_DroppingDown(object sender, CancelEventArgs e)
        {

        }

    } // end class
} // end namespace
