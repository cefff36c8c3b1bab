/*
 * Lets the user pick the operation the wizard will perform on the device, on one IStep page driven
 * by a StepManager. Localize fills the list with the localized name of each _operations entry, in
 * array order. Validate turns the selected row index back into that array's element and stores it
 * in WizardParameter.OperType. Rows and array entries share the same positions, so the array alone
 * fixes both the display order and the mapping from row to operation.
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
    /// Step di scelta dell'operazione da eseguire sul dispositivo (solo nel modo standalone).
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public class StepOperation : UserControl, IStep, LocalizedObj
    {
        StepManager sm;

        private bool _isFirst = false;
        private Step _stepName = Step.Operation;

        /// <summary>
        /// The operations in the order the list shows them.
        /// </summary>
        private static readonly OperationType[] _operations = new OperationType[]
        {
            OperationType.DeviceInfo,
            OperationType.UploadConf,
            OperationType.DownloadConfiguration,
            OperationType.UploadConfAndExtra,
            OperationType.DownloadFullConfiguration,
            OperationType.DownloadExtra,
            OperationType.UploadExtra,
            OperationType.FirmwareUpdate,
            OperationType.FirmwareUpdateRecovery,
            OperationType.FirmwareUpdateUboot,
            OperationType.FirmwareUpdateLastFwVersion
        };

        private System.ComponentModel.IContainer components;
        private Janus.Windows.EditControls.UIGroupBox groupOperation;
        private Panel panel;
        private Label labelDescrOperation;
        private Label label1;
        private ListBox listOperations;

        /// <summary>
        /// Costruttore dello step
        /// </summary>
        /// <param name="sm">StepManager che gestisce lo step</param>
        public StepOperation(StepManager sm)
        {
            this.sm = sm;
            // InitializeComponent adds no list items; the Localize call below is what first fills
            // the list.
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
            // Always false: choosing an operation is never the wizard's last step.
            return false;
        }

        public void Initialize()
        {
            // No row is preselected, so the user must click one before Validate accepts the page.
            listOperations.Focus();
        }

        public void UnInit() { }

        /// <summary>
        /// Stores the chosen operation; without a choice the step stays.
        /// </summary>
        public bool Validate()
        {
            // SelectedIndex is -1 when nothing is chosen, and the page then stays with a warning.
            if (listOperations.SelectedIndex < 0)
            {
                MessageBox.Show(GenericUtility.RM.GetString("steps.StepOperation.msg.noSel"),
                            GenericUtility.RM.GetString("gen.msg.attention"),
                            MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }

            // The row index maps straight into _operations: row 0 gives DeviceInfo and row 10
            // gives FirmwareUpdateLastFwVersion.
            WizardParameter.OperType = _operations[listOperations.SelectedIndex];
            return true;
        }
        #endregion

        /// <summary>
        /// Showing the page again re-runs Initialize, which focuses the list.
        /// </summary>
        private void StepOperation_VisibleChanged(object sender, EventArgs e)
        {
            if (this.Visible)
                Initialize();
        }

        #region Localized Object Implementation
        public void Localize()
        {
            groupOperation.Text = GenericUtility.RM.GetString("steps.StepOperation.caption");
            labelDescrOperation.Text = GenericUtility.RM.GetString("steps.StepOperation.info");

            // The current row is saved before the items are rebuilt, so a language change keeps
            // the user's choice; on the first call, from the constructor, it is -1 and the list
            // stays unselected.
            int sel = listOperations.SelectedIndex;
            listOperations.Items.Clear();
            foreach (OperationType op in _operations)
                listOperations.Items.Add(GenericUtility.RM.GetString("operation." + WizardParameter.OperationName(op)));
            listOperations.SelectedIndex = sel;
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
        /// Builds the layout only; the list items come from Localize.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(StepOperation));
            this.groupOperation = new Janus.Windows.EditControls.UIGroupBox();
            this.listOperations = new ListBox();
            this.panel = new Panel();
            this.labelDescrOperation = new Label();
            this.label1 = new Label();
            ((System.ComponentModel.ISupportInitialize)(this.groupOperation)).BeginInit();
            this.groupOperation.SuspendLayout();
            this.panel.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupOperation
            // 
            this.groupOperation.Controls.Add(this.listOperations);
            this.groupOperation.Controls.Add(this.panel);
            this.groupOperation.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.groupOperation.ForeColor = System.Drawing.SystemColors.Highlight;
            this.groupOperation.Location = new System.Drawing.Point(5, 4);
            this.groupOperation.Name = "groupOperation";
            this.groupOperation.Size = new System.Drawing.Size(470, 230);
            this.groupOperation.TabIndex = 10;
            this.groupOperation.Text = "$Operazione";
            this.groupOperation.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003;
            // 
            // listOperations
            // 
            this.listOperations.ForeColor = System.Drawing.Color.Black;
            this.listOperations.Location = new System.Drawing.Point(6, 86);
            this.listOperations.Name = "listOperations";
            this.listOperations.Size = new System.Drawing.Size(458, 138);
            this.listOperations.TabIndex = 3;
            // 
            // panel
            // 
            this.panel.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("panel.BackgroundImage")));
            this.panel.BackgroundImageLayout = ImageLayout.Stretch;
            this.panel.BorderStyle = BorderStyle.FixedSingle;
            this.panel.Controls.Add(this.labelDescrOperation);
            this.panel.Controls.Add(this.label1);
            this.panel.Location = new System.Drawing.Point(6, 21);
            this.panel.Name = "panel";
            this.panel.Size = new System.Drawing.Size(458, 59);
            this.panel.TabIndex = 2;
            // 
            // labelDescrOperation
            // 
            this.labelDescrOperation.BackColor = System.Drawing.Color.Transparent;
            this.labelDescrOperation.ForeColor = System.Drawing.Color.Black;
            this.labelDescrOperation.Location = new System.Drawing.Point(-1, 0);
            this.labelDescrOperation.Name = "labelDescrOperation";
            this.labelDescrOperation.Padding = new Padding(5);
            this.labelDescrOperation.Size = new System.Drawing.Size(420, 58);
            this.labelDescrOperation.TabIndex = 1;
            this.labelDescrOperation.Text = "$Selezionare l'operazione da eseguire sul dispositivo";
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
            // StepOperation
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Controls.Add(this.groupOperation);
            this.Name = "StepOperation";
            this.Size = new System.Drawing.Size(480, 239);
            this.VisibleChanged += new EventHandler(this.StepOperation_VisibleChanged);
            ((System.ComponentModel.ISupportInitialize)(this.groupOperation)).EndInit();
            this.groupOperation.ResumeLayout(false);
            this.panel.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
