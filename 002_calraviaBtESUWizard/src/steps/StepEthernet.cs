/*
 * Collects the device's IPv4 address and OPEN password on one IStep page of the wizard, driven by
 * a StepManager. Each time the control becomes visible, Initialize fills any empty text box from
 * the values kept in WizardParameter and focuses the address box. Validate checks both entries and
 * writes them back to WizardParameter only when both pass, so a rejected page leaves the stored
 * values untouched. Localize sets the captions from GenericUtility.RM, and the step is also handed
 * to InternationalizationHandler.
 */
using System;
using System.Net;
using System.Windows.Forms;
using calravia.BtESUWizard.parameters;
using calravia.BtESUWizard.utility;
using calravia.BtESUWizard.service;
using calravia.BtESUWizard.internationalization;

namespace calravia.BtESUWizard.steps
{
    /// <summary>
    /// Step di impostazione dell'indirizzo IP e della password OPEN del dispositivo.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public class StepEthernet : UserControl, IStep, LocalizedObj
    {
        StepManager sm;

        /// <summary>
        /// Set through SetFirst and reported by IsFirst; it stays false until the owner marks this
        /// step as first.
        /// </summary>
        private bool _isFirst = false;
        private Step _stepName = Step.Ethernet;

        private System.ComponentModel.IContainer components;
        private Janus.Windows.EditControls.UIGroupBox groupEthernet;
        private Panel panel;
        private Label labelDescrEthernet;
        private Label label1;
        private Label labelIP;
        private Label labelPassword;
        private TextBox textBoxIP;
        private TextBox textBoxPassword;

        /// <summary>
        /// Costruttore dello step
        /// </summary>
        /// <param name="sm">StepManager che gestisce lo step</param>
        public StepEthernet(StepManager sm)
        {
            this.sm = sm;
            // The controls must exist before Localize writes their captions, so
            // InitializeComponent runs first.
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
            // Always false, whatever SetFirst was given: this page never ends the wizard.
            return false;
        }

        /// <summary>
        /// Shows the address and password of the last run, if any.
        /// </summary>
        public void Initialize()
        {
            // Only empty boxes are filled, so text the user typed earlier survives when the page
            // is shown again; stored values appear only on the first show or after a box was
            // cleared.
            if (textBoxIP.Text.Length == 0)
                textBoxIP.Text = WizardParameter.IPAddress;
            if (textBoxPassword.Text.Length == 0)
                textBoxPassword.Text = WizardParameter.PasswordOpen;
            textBoxIP.Focus();
        }

        public void UnInit() { }

        /// <summary>
        /// The address must be an IPv4 address and the password not empty; both are then stored.
        /// </summary>
        public bool Validate()
        {
            IPAddress ip;
            string text = textBoxIP.Text.Trim();
            // Only InterNetwork addresses pass, so an IPv6 string such as "::1" parses but is
            // refused; the box's MaxLength of 15 fits the longest dotted quad, 255.255.255.255.
            if (!IPAddress.TryParse(text, out ip) || ip.AddressFamily != System.Net.Sockets.AddressFamily.InterNetwork)
            {
                MessageBox.Show(GenericUtility.RM.GetString("steps.StepEthernet.msg.ipNotValid"),
                            GenericUtility.RM.GetString("gen.msg.attention"),
                            MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }

            // The password is checked and stored as typed, without trimming; only zero-length text
            // is refused.
            if (textBoxPassword.Text.Length == 0)
            {
                MessageBox.Show(GenericUtility.RM.GetString("steps.StepEthernet.msg.noPwd"),
                            GenericUtility.RM.GetString("gen.msg.attention"),
                            MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }

            // Both values are written only after both checks have passed.
            WizardParameter.IPAddress = text;
            WizardParameter.PasswordOpen = textBoxPassword.Text;
            return true;
        }
        #endregion

        /// <summary>
        /// Hooked up in InitializeComponent; showing the page re-runs Initialize, and hiding it
        /// does nothing.
        /// </summary>
        private void StepEthernet_VisibleChanged(object sender, EventArgs e)
        {
            if (this.Visible)
                Initialize();
        }

        #region Localized Object Implementation
        public void Localize()
        {
            groupEthernet.Text = GenericUtility.RM.GetString("steps.StepEthernet.caption");
            labelDescrEthernet.Text = GenericUtility.RM.GetString("steps.StepEthernet.info");
            labelIP.Text = GenericUtility.RM.GetString("steps.StepEthernet.labelIP");
            labelPassword.Text = GenericUtility.RM.GetString("steps.StepEthernet.labelPassword");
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
        /// Builds and lays out the controls and hooks up VisibleChanged; the password box masks
        /// what is typed with the system password character.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(StepEthernet));
            this.groupEthernet = new Janus.Windows.EditControls.UIGroupBox();
            this.labelIP = new Label();
            this.textBoxIP = new TextBox();
            this.labelPassword = new Label();
            this.textBoxPassword = new TextBox();
            this.panel = new Panel();
            this.labelDescrEthernet = new Label();
            this.label1 = new Label();
            ((System.ComponentModel.ISupportInitialize)(this.groupEthernet)).BeginInit();
            this.groupEthernet.SuspendLayout();
            this.panel.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupEthernet
            // 
            this.groupEthernet.Controls.Add(this.labelIP);
            this.groupEthernet.Controls.Add(this.textBoxIP);
            this.groupEthernet.Controls.Add(this.labelPassword);
            this.groupEthernet.Controls.Add(this.textBoxPassword);
            this.groupEthernet.Controls.Add(this.panel);
            this.groupEthernet.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.groupEthernet.ForeColor = System.Drawing.SystemColors.Highlight;
            this.groupEthernet.Location = new System.Drawing.Point(5, 4);
            this.groupEthernet.Name = "groupEthernet";
            this.groupEthernet.Size = new System.Drawing.Size(470, 230);
            this.groupEthernet.TabIndex = 10;
            this.groupEthernet.Text = "$Connessione Ethernet";
            this.groupEthernet.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003;
            // 
            // labelIP
            // 
            this.labelIP.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelIP.Location = new System.Drawing.Point(30, 113);
            this.labelIP.Name = "labelIP";
            this.labelIP.Size = new System.Drawing.Size(180, 18);
            this.labelIP.TabIndex = 3;
            this.labelIP.Text = "$Indirizzo IP";
            // 
            // textBoxIP
            // 
            this.textBoxIP.ForeColor = System.Drawing.Color.Black;
            this.textBoxIP.Location = new System.Drawing.Point(227, 113);
            this.textBoxIP.MaxLength = 15;
            this.textBoxIP.Name = "textBoxIP";
            this.textBoxIP.Size = new System.Drawing.Size(199, 22);
            this.textBoxIP.TabIndex = 4;
            // 
            // labelPassword
            // 
            this.labelPassword.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelPassword.Location = new System.Drawing.Point(30, 157);
            this.labelPassword.Name = "labelPassword";
            this.labelPassword.Size = new System.Drawing.Size(180, 18);
            this.labelPassword.TabIndex = 5;
            this.labelPassword.Text = "$Password OPEN";
            // 
            // textBoxPassword
            // 
            this.textBoxPassword.ForeColor = System.Drawing.Color.Black;
            this.textBoxPassword.Location = new System.Drawing.Point(227, 157);
            this.textBoxPassword.Name = "textBoxPassword";
            this.textBoxPassword.Size = new System.Drawing.Size(199, 22);
            this.textBoxPassword.TabIndex = 6;
            this.textBoxPassword.UseSystemPasswordChar = true;
            // 
            // panel
            // 
            this.panel.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("panel.BackgroundImage")));
            this.panel.BackgroundImageLayout = ImageLayout.Stretch;
            this.panel.BorderStyle = BorderStyle.FixedSingle;
            this.panel.Controls.Add(this.labelDescrEthernet);
            this.panel.Controls.Add(this.label1);
            this.panel.Location = new System.Drawing.Point(6, 21);
            this.panel.Name = "panel";
            this.panel.Size = new System.Drawing.Size(458, 59);
            this.panel.TabIndex = 2;
            // 
            // labelDescrEthernet
            // 
            this.labelDescrEthernet.BackColor = System.Drawing.Color.Transparent;
            this.labelDescrEthernet.ForeColor = System.Drawing.Color.Black;
            this.labelDescrEthernet.Location = new System.Drawing.Point(-1, 0);
            this.labelDescrEthernet.Name = "labelDescrEthernet";
            this.labelDescrEthernet.Padding = new Padding(5);
            this.labelDescrEthernet.Size = new System.Drawing.Size(420, 58);
            this.labelDescrEthernet.TabIndex = 1;
            this.labelDescrEthernet.Text = "$Inserire indirizzo IP e password del dispositivo";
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
            // StepEthernet
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Controls.Add(this.groupEthernet);
            this.Name = "StepEthernet";
            this.Size = new System.Drawing.Size(480, 239);
            this.VisibleChanged += new EventHandler(this.StepEthernet_VisibleChanged);
            ((System.ComponentModel.ISupportInitialize)(this.groupEthernet)).EndInit();
            this.groupEthernet.ResumeLayout(false);
            this.panel.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
