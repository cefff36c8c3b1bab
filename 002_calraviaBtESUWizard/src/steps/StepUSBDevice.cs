/*
 * Lets the user choose the attached USB device the wizard will talk to, on an IStep page driven by
 * a StepManager. The constructor takes a ProtocolHelper from BtESUProtocolFactory. Each time the
 * page becomes visible or the refresh button is clicked, RefreshDevices asks that helper for the
 * current device names, rebuilds the combo box and preselects an entry. Validate stores the chosen
 * name in WizardParameter.USBDevice, which RefreshDevices uses the next time to select the same
 * device again.
 */
using System;
using System.Windows.Forms;
using calravia.BtESUProtocol;
using calravia.BtESUWizard.parameters;
using calravia.BtESUWizard.utility;
using calravia.BtESUWizard.service;
using calravia.BtESUWizard.internationalization;

namespace calravia.BtESUWizard.steps
{
    /// <summary>
    /// Step di scelta del dispositivo USB collegato.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public class StepUSBDevice : UserControl, IStep, LocalizedObj
    {
        StepManager sm;
        ProtocolHelper btESUProtocol;

        private bool _isFirst = false;
        private Step _stepName = Step.USBDevice;

        private System.ComponentModel.IContainer components;
        private Janus.Windows.EditControls.UIGroupBox groupUSB;
        private Panel panel;
        private Label labelDescrUSB;
        private Label label1;
        private Label labelDevice;
        private ComboBox comboBoxDevice;
        private Button buttonRefresh;

        /// <summary>
        /// Costruttore dello step
        /// </summary>
        /// <param name="sm">StepManager che gestisce lo step</param>
        public StepUSBDevice(StepManager sm)
        {
            this.sm = sm;
            // The helper is obtained before the controls are built and is kept for every later
            // refresh.
            btESUProtocol = BtESUProtocolFactory.GetInstance();
            InitializeComponent();
            InternationalizationHandler.AddObject(this);
            Localize();
        }

        #region IStep Members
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
            _isFirst = isFirst;
            return _isFirst;
        }

        public bool IsLast()
        {
            // Always false; the wizard continues after this page.
            return false;
        }

        public void Initialize()
        {
            // The device list is rebuilt on every show, so devices plugged in since the last visit
            // appear.
            RefreshDevices();
            comboBoxDevice.Focus();
        }

        public void UnInit() { }

        public bool Validate()
        {
            // The combo box is a DropDownList, so no name can be typed in; SelectedIndex is -1
            // only when no listed device is chosen.
            if (comboBoxDevice.SelectedIndex < 0)
            {
                MessageBox.Show(GenericUtility.RM.GetString("steps.StepUSBDevice.msg.noSel"),
                            GenericUtility.RM.GetString("gen.msg.attention"),
                            MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }

            // Only strings are ever added to the items, so this cast holds.
            WizardParameter.USBDevice = (string)comboBoxDevice.SelectedItem;
            return true;
        }
        #endregion

        /// <summary>
        /// Lists the devices attached; the last one used, or a lone one, is selected.
        /// </summary>
        private void RefreshDevices()
        {
            // Clearing the items also drops the selection, so a device that has gone cannot stay
            // selected.
            comboBoxDevice.Items.Clear();
            foreach (string d in btESUProtocol.GetUSBDevices())
                comboBoxDevice.Items.Add(d);

            // The selection is chosen in this order: the stored device if it is still listed,
            // otherwise the only device when exactly one is attached, otherwise nothing; with two
            // devices and no match, for example, the user must pick one.
            int idx = comboBoxDevice.Items.IndexOf(WizardParameter.USBDevice);
            if (idx >= 0)
                comboBoxDevice.SelectedIndex = idx;
            else if (comboBoxDevice.Items.Count == 1)
                comboBoxDevice.SelectedIndex = 0;
        }

        private void buttonRefresh_Click(object sender, EventArgs e)
        {
            RefreshDevices();
        }

        private void StepUSBDevice_VisibleChanged(object sender, EventArgs e)
        {
            if (this.Visible)
                Initialize();
        }

        #region Localized Object Implementation
        public void Localize()
        {
            groupUSB.Text = GenericUtility.RM.GetString("steps.StepUSBDevice.caption");
            labelDescrUSB.Text = GenericUtility.RM.GetString("steps.StepUSBDevice.info");
            labelDevice.Text = GenericUtility.RM.GetString("steps.StepUSBDevice.labelDevice");
            buttonRefresh.Text = GenericUtility.RM.GetString("steps.StepUSBDevice.refresh");
        }
        #endregion

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the layout and hooks up the refresh button's Click and the control's
        /// VisibleChanged handlers.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(StepUSBDevice));
            this.groupUSB = new Janus.Windows.EditControls.UIGroupBox();
            this.labelDevice = new Label();
            this.comboBoxDevice = new ComboBox();
            this.buttonRefresh = new Button();
            this.panel = new Panel();
            this.labelDescrUSB = new Label();
            this.label1 = new Label();
            ((System.ComponentModel.ISupportInitialize)(this.groupUSB)).BeginInit();
            this.groupUSB.SuspendLayout();
            this.panel.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupUSB
            // 
            this.groupUSB.Controls.Add(this.labelDevice);
            this.groupUSB.Controls.Add(this.comboBoxDevice);
            this.groupUSB.Controls.Add(this.buttonRefresh);
            this.groupUSB.Controls.Add(this.panel);
            this.groupUSB.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.groupUSB.ForeColor = System.Drawing.SystemColors.Highlight;
            this.groupUSB.Location = new System.Drawing.Point(5, 4);
            this.groupUSB.Name = "groupUSB";
            this.groupUSB.Size = new System.Drawing.Size(470, 230);
            this.groupUSB.TabIndex = 10;
            this.groupUSB.Text = "$Dispositivo USB";
            this.groupUSB.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003;
            // 
            // labelDevice
            // 
            this.labelDevice.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelDevice.Location = new System.Drawing.Point(30, 127);
            this.labelDevice.Name = "labelDevice";
            this.labelDevice.Size = new System.Drawing.Size(150, 18);
            this.labelDevice.TabIndex = 3;
            this.labelDevice.Text = "$Dispositivo";
            // 
            // comboBoxDevice
            // 
            this.comboBoxDevice.DropDownStyle = ComboBoxStyle.DropDownList;
            this.comboBoxDevice.ForeColor = System.Drawing.Color.Black;
            this.comboBoxDevice.Location = new System.Drawing.Point(180, 127);
            this.comboBoxDevice.Name = "comboBoxDevice";
            this.comboBoxDevice.Size = new System.Drawing.Size(200, 22);
            this.comboBoxDevice.TabIndex = 4;
            // 
            // buttonRefresh
            // 
            this.buttonRefresh.Font = new System.Drawing.Font("Tahoma", 8.25F);
            this.buttonRefresh.ForeColor = System.Drawing.Color.Black;
            this.buttonRefresh.Location = new System.Drawing.Point(386, 126);
            this.buttonRefresh.Name = "buttonRefresh";
            this.buttonRefresh.Size = new System.Drawing.Size(78, 24);
            this.buttonRefresh.TabIndex = 5;
            this.buttonRefresh.Text = "$Aggiorna";
            this.buttonRefresh.Click += new EventHandler(this.buttonRefresh_Click);
            // 
            // panel
            // 
            this.panel.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("panel.BackgroundImage")));
            this.panel.BackgroundImageLayout = ImageLayout.Stretch;
            this.panel.BorderStyle = BorderStyle.FixedSingle;
            this.panel.Controls.Add(this.labelDescrUSB);
            this.panel.Controls.Add(this.label1);
            this.panel.Location = new System.Drawing.Point(6, 21);
            this.panel.Name = "panel";
            this.panel.Size = new System.Drawing.Size(458, 59);
            this.panel.TabIndex = 2;
            // 
            // labelDescrUSB
            // 
            this.labelDescrUSB.BackColor = System.Drawing.Color.Transparent;
            this.labelDescrUSB.ForeColor = System.Drawing.Color.Black;
            this.labelDescrUSB.Location = new System.Drawing.Point(-1, 0);
            this.labelDescrUSB.Name = "labelDescrUSB";
            this.labelDescrUSB.Padding = new Padding(5);
            this.labelDescrUSB.Size = new System.Drawing.Size(420, 58);
            this.labelDescrUSB.TabIndex = 1;
            this.labelDescrUSB.Text = "$Selezionare il dispositivo USB collegato";
            // 
            // label1
            // 
            this.label1.BackColor = System.Drawing.Color.Transparent;
            this.label1.Image = ((System.Drawing.Image)(resources.GetObject("label1.Image")));
            this.label1.ImageAlign = System.Drawing.ContentAlignment.TopRight;
            this.label1.Location = new System.Drawing.Point(417, 0);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(40, 58);
            this.label1.TabIndex = 3;
            // 
            // StepUSBDevice
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Controls.Add(this.groupUSB);
            this.Name = "StepUSBDevice";
            this.Size = new System.Drawing.Size(480, 239);
            this.VisibleChanged += new EventHandler(this.StepUSBDevice_VisibleChanged);
            ((System.ComponentModel.ISupportInitialize)(this.groupUSB)).EndInit();
            this.groupUSB.ResumeLayout(false);
            this.panel.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
