/*
 * Shows the choice of connection type among serial, Ethernet and USB, limited to the protocols
 * allowed for the run. Each time the control becomes visible, Initialize enables only the allowed
 * options and makes sure that one allowed option is checked. Validate then writes the checked
 * option to WizardParameter.ConnType, or warns and refuses when none is checked. The step never
 * reports itself as the last one, and whether it is first depends on what SetFirst last stored.
 */
using System;
using System.Windows.Forms;
using calravia.BtESUWizard.parameters;
using calravia.BtESUWizard.utility;
using calravia.BtESUWizard.service;
using calravia.BtESUWizard.internationalization;

namespace calravia.BtESUWizard.steps
{
    /// <summary>
    /// Step di scelta del tipo di comunicazione (seriale, Ethernet, USB) fra quelli ammessi.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public class StepCommunicationType : UserControl, IStep, LocalizedObj
    {
        StepManager sm;

        private bool _isFirst = false;
        private Step _stepName = Step.Connection;

        private System.ComponentModel.IContainer components;
        private Janus.Windows.EditControls.UIGroupBox groupConnection;
        private Panel panel;
        private Label labelDescrConnection;
        private Label label1;
        private RadioButton rdSerial;
        private RadioButton rdEthernet;
        private RadioButton rdUSB;

        /// <summary>
        /// Costruttore dello step
        /// </summary>
        /// <param name="sm">StepManager che gestisce lo step</param>
        public StepCommunicationType(StepManager sm)
        {
            this.sm = sm;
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

        /// <summary>
        /// Returns the value just stored, so callers get back their own argument.
        /// </summary>
        public bool SetFirst(bool isFirst)
        {
            _isFirst = isFirst;
            return _isFirst;
        }

        public bool IsLast()
        {
            // Never last, so the wizard keeps Next available on this step whenever no operation is
            // running.
            return false;
        }

        /// <summary>
        /// Only the protocols in DefaultAllowedProtocols can be chosen (Undefined allows all); the
        /// first allowed one is checked when the current choice is not allowed.
        /// </summary>
        public void Initialize()
        {
            rdSerial.Enabled = IsAllowed(SupportedProtocol.Serial);
            rdEthernet.Enabled = IsAllowed(SupportedProtocol.Ethernet);
            rdUSB.Enabled = IsAllowed(SupportedProtocol.USB);

            // A choice carried over from an earlier visit is dropped when that protocol is no
            // longer allowed.
            foreach (RadioButton rd in new RadioButton[] { rdSerial, rdEthernet, rdUSB })
                if (rd.Checked && !rd.Enabled)
                    rd.Checked = false;

            if (!rdSerial.Checked && !rdEthernet.Checked && !rdUSB.Checked)
            {
                // The fallback order Ethernet, USB, Serial differs from the display order; for
                // example, with only Serial and USB enabled, USB is checked. If no option is
                // enabled, nothing is checked and Validate refuses.
                foreach (RadioButton rd in new RadioButton[] { rdEthernet, rdUSB, rdSerial })
                {
                    if (rd.Enabled)
                    {
                        rd.Checked = true;
                        break;
                    }
                }
            }
        }

        public void UnInit() { }

        public bool Validate()
        {
            // ConnType is written only on success, so a failed validation leaves the static value
            // from an earlier visit or run in place.
            if (rdSerial.Checked)
                WizardParameter.ConnType = SupportedProtocol.Serial;
            else if (rdEthernet.Checked)
                WizardParameter.ConnType = SupportedProtocol.Ethernet;
            else if (rdUSB.Checked)
                WizardParameter.ConnType = SupportedProtocol.USB;
            else
            {
                MessageBox.Show(GenericUtility.RM.GetString("steps.StepCommunicationType.msg.noSel"),
                            GenericUtility.RM.GetString("gen.msg.attention"),
                            MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }
            return true;
        }
        #endregion

        private static bool IsAllowed(SupportedProtocol p)
        {
            SupportedProtocol allowed = WizardParameter.DefaultAllowedProtocols;
            // Undefined means no restriction; otherwise every bit of p must be set in allowed, so
            // a combined value allows each protocol whose bits it contains.
            return allowed == SupportedProtocol.Undefined || (allowed & p) == p;
        }

        private void StepCommunicationType_VisibleChanged(object sender, EventArgs e)
        {
            // Hiding the control does nothing, while each showing reruns Initialize, so a changed
            // DefaultAllowedProtocols takes effect.
            if (this.Visible)
                Initialize();
        }

        #region Localized Object Implementation
        public void Localize()
        {
            groupConnection.Text = GenericUtility.RM.GetString("steps.StepCommunicationType.caption");
            labelDescrConnection.Text = GenericUtility.RM.GetString("steps.StepCommunicationType.info");
            rdSerial.Text = GenericUtility.RM.GetString("gen.serial");
            rdEthernet.Text = GenericUtility.RM.GetString("gen.ethernet");
            rdUSB.Text = GenericUtility.RM.GetString("gen.usb");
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

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(StepCommunicationType));
            this.groupConnection = new Janus.Windows.EditControls.UIGroupBox();
            this.rdSerial = new RadioButton();
            this.rdEthernet = new RadioButton();
            this.rdUSB = new RadioButton();
            this.panel = new Panel();
            this.labelDescrConnection = new Label();
            this.label1 = new Label();
            ((System.ComponentModel.ISupportInitialize)(this.groupConnection)).BeginInit();
            this.groupConnection.SuspendLayout();
            this.panel.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupConnection
            // 
            this.groupConnection.Controls.Add(this.rdSerial);
            this.groupConnection.Controls.Add(this.rdEthernet);
            this.groupConnection.Controls.Add(this.rdUSB);
            this.groupConnection.Controls.Add(this.panel);
            this.groupConnection.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.groupConnection.ForeColor = System.Drawing.SystemColors.Highlight;
            this.groupConnection.Location = new System.Drawing.Point(5, 4);
            this.groupConnection.Name = "groupConnection";
            this.groupConnection.Size = new System.Drawing.Size(470, 230);
            this.groupConnection.TabIndex = 10;
            this.groupConnection.Text = "$Tipo di comunicazione";
            this.groupConnection.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003;
            // 
            // rdSerial
            // 
            this.rdSerial.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.rdSerial.Location = new System.Drawing.Point(78, 95);
            this.rdSerial.Name = "rdSerial";
            this.rdSerial.Size = new System.Drawing.Size(300, 36);
            this.rdSerial.TabIndex = 3;
            this.rdSerial.Text = "$Seriale";
            this.rdSerial.UseVisualStyleBackColor = true;
            // 
            // rdEthernet
            // 
            this.rdEthernet.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.rdEthernet.Location = new System.Drawing.Point(78, 135);
            this.rdEthernet.Name = "rdEthernet";
            this.rdEthernet.Size = new System.Drawing.Size(300, 36);
            this.rdEthernet.TabIndex = 4;
            this.rdEthernet.Text = "$Ethernet";
            this.rdEthernet.UseVisualStyleBackColor = true;
            // 
            // rdUSB
            // 
            this.rdUSB.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.rdUSB.Location = new System.Drawing.Point(78, 175);
            this.rdUSB.Name = "rdUSB";
            this.rdUSB.Size = new System.Drawing.Size(300, 36);
            this.rdUSB.TabIndex = 5;
            this.rdUSB.Text = "$USB";
            this.rdUSB.UseVisualStyleBackColor = true;
            // 
            // panel
            // 
            this.panel.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("panel.BackgroundImage")));
            this.panel.BackgroundImageLayout = ImageLayout.Stretch;
            this.panel.BorderStyle = BorderStyle.FixedSingle;
            this.panel.Controls.Add(this.labelDescrConnection);
            this.panel.Controls.Add(this.label1);
            this.panel.Location = new System.Drawing.Point(6, 21);
            this.panel.Name = "panel";
            this.panel.Size = new System.Drawing.Size(458, 59);
            this.panel.TabIndex = 2;
            // 
            // labelDescrConnection
            // 
            this.labelDescrConnection.BackColor = System.Drawing.Color.Transparent;
            this.labelDescrConnection.ForeColor = System.Drawing.Color.Black;
            this.labelDescrConnection.Location = new System.Drawing.Point(-1, 0);
            this.labelDescrConnection.Name = "labelDescrConnection";
            this.labelDescrConnection.Padding = new Padding(5);
            this.labelDescrConnection.Size = new System.Drawing.Size(420, 58);
            this.labelDescrConnection.TabIndex = 1;
            this.labelDescrConnection.Text = "$Selezionare il tipo di comunicazione con il dispositivo";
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
            // StepCommunicationType
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Controls.Add(this.groupConnection);
            this.Name = "StepCommunicationType";
            this.Size = new System.Drawing.Size(480, 239);
            this.VisibleChanged += new EventHandler(this.StepCommunicationType_VisibleChanged);
            ((System.ComponentModel.ISupportInitialize)(this.groupConnection)).EndInit();
            this.groupConnection.ResumeLayout(false);
            this.panel.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
