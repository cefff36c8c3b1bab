/*
 * A wizard page for choosing the firmware file to send to the device. The user types a path or
 * picks one through an OpenFileDialog. Validate accepts the page only when the path is non-blank
 * and names an existing file, and then stores it in WizardParameter.FirmwareFilePath. The page
 * registers with InternationalizationHandler so Localize can reapply the captions, dialog title
 * and file filter when the language changes.
 */
using System;
using System.Windows.Forms;
using calravia.BtESUWizard.parameters;
using calravia.BtESUWizard.utility;
using calravia.BtESUWizard.service;
using calravia.BtESUWizard.internationalization;
using System.IO;
using Janus.Windows.GridEX.EditControls;

namespace calravia.BtESUWizard.steps
{
    /// <summary>
    /// Classe che gestisce lo step di selezione del file firmware da aggiornare.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public class StepFirmware : UserControl, IStep, LocalizedObj
    {
        StepManager sm;

        private bool _isFirst = false;

        private System.ComponentModel.IContainer components;
        private Janus.Windows.EditControls.UIGroupBox groupMode;
        private Panel panel;
        private Label labelDescrMode;
        private Label label1;
        private OpenFileDialog openFile;
        private EditBox editBoxFileFW;
        private Janus.Windows.EditControls.UIButton uiButtonSearchFile;

        private Step _stepName = Step.Firmware;
    
        /// <summary>
        /// Costruttore della classe. Inizializza puntatori a risorse esterne
        /// </summary>
        /// <param name="sm">StepManager che gestisce il wizard</param>
        public StepFirmware(StepManager sm)
        {
            this.sm = sm;
            InitializeComponent();
            InternationalizationHandler.AddObject(this);
            Localize();
            // A control cannot take focus before it is visible, so this call may have no effect;
            // the VisibleChanged handler repeats it when the page is shown.
            editBoxFileFW.Focus();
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
            // This page never reports itself as the last step.
            return false;
        }

        private void StepFirmware_VisibleChanged(object sender, EventArgs e)
        {
            if (this.Visible)
                Initialize();
        }

        public void Initialize() 
        {
            editBoxFileFW.Focus();
        }

        public void UnInit() { }

        /// <summary>
        /// Metodo che esegue la validazione delle operazioni eseguite nello step
        /// </summary>
        /// <returns>Se la validazione ha avuto esito positivo</returns>
        public bool Validate()
        {
            // A whitespace-only entry counts as empty, but the existence check and the stored
            // value use the untrimmed text.
            if (editBoxFileFW.Text.Trim().Equals(""))
            {
                MessageBox.Show(GenericUtility.RM.GetString("steps.StepFirmware.msg.noFileSel"),
                            GenericUtility.RM.GetString("gen.msg.attention"),
                            MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }

            // File.Exists returns false instead of throwing for malformed paths, folders or files
            // the process cannot access, so all of those get the same "does not exist" warning.
            if (!File.Exists(editBoxFileFW.Text))
            {
                MessageBox.Show(GenericUtility.RM.GetString("steps.StepFirmware.msg.noFileExist"),
                            GenericUtility.RM.GetString("gen.msg.attention"),
                            MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return false;
            }

            // Only written after both checks pass, so a rejected entry never overwrites a
            // previously stored path.
            WizardParameter.FirmwareFilePath = editBoxFileFW.Text;
            return true; 
        }

        #endregion

        #region Localized Object Implementation

        /// <summary>
        /// Reimposta le label relative al testo visualizzato
        /// </summary>
        public void Localize()
        {
            groupMode.Text = GenericUtility.RM.GetString("steps.StepFirmware.caption");
            labelDescrMode.Text = GenericUtility.RM.GetString("steps.StepFirmware.info");
            openFile.Title = GenericUtility.RM.GetString("steps.StepFirmware.fileSearch");
            // The resource string must use the "description|pattern" filter syntax; otherwise
            // setting Filter throws ArgumentException.
            openFile.Filter = GenericUtility.RM.GetString("steps.StepFirmware.extension");
            uiButtonSearchFile.Text = GenericUtility.RM.GetString("steps.StepFirmware.search");
        }
        #endregion

        private void uiButtonSearchFile_Click(object sender, EventArgs e)
        {
            // Options are set again on every click. The dialog itself rejects missing files or
            // folders, and AddExtension appends DefaultExt when the user types a name without an
            // extension.
            openFile.CheckFileExists = true;
            openFile.CheckPathExists = true;
            openFile.DefaultExt = "*.fwz";
            openFile.AddExtension = true;

            // Cancelling leaves any typed path unchanged.
            if (openFile.ShowDialog(this) == DialogResult.OK)
            {
                editBoxFileFW.Text = openFile.FileName;
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout. Captions starting with '$' are placeholders that Localize overwrites.
        /// It also wires the search button click and VisibleChanged.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(StepFirmware));
            this.groupMode = new Janus.Windows.EditControls.UIGroupBox();
            this.uiButtonSearchFile = new Janus.Windows.EditControls.UIButton();
            this.editBoxFileFW = new EditBox();
            this.panel = new Panel();
            this.labelDescrMode = new Label();
            this.label1 = new Label();
            this.openFile = new OpenFileDialog();
            ((System.ComponentModel.ISupportInitialize)(this.groupMode)).BeginInit();
            this.groupMode.SuspendLayout();
            this.panel.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupMode
            // 
            this.groupMode.Controls.Add(this.uiButtonSearchFile);
            this.groupMode.Controls.Add(this.editBoxFileFW);
            this.groupMode.Controls.Add(this.panel);
            this.groupMode.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.groupMode.ForeColor = System.Drawing.SystemColors.Highlight;
            this.groupMode.Location = new System.Drawing.Point(5, 4);
            this.groupMode.Name = "groupMode";
            this.groupMode.Size = new System.Drawing.Size(470, 230);
            this.groupMode.TabIndex = 10;
            this.groupMode.Text = "$Selezione Firmware";
            this.groupMode.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003;
            // 
            // uiButtonSearchFile
            // 
            this.uiButtonSearchFile.Anchor = AnchorStyles.None;
            this.uiButtonSearchFile.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.uiButtonSearchFile.Icon = ((System.Drawing.Icon)(resources.GetObject("uiButtonSearchFile.Icon")));
            this.uiButtonSearchFile.Location = new System.Drawing.Point(364, 138);
            this.uiButtonSearchFile.Name = "uiButtonSearchFile";
            this.uiButtonSearchFile.Size = new System.Drawing.Size(100, 24);
            this.uiButtonSearchFile.TabIndex = 63;
            this.uiButtonSearchFile.Text = "$Cerca";
            this.uiButtonSearchFile.Click += new EventHandler(this.uiButtonSearchFile_Click);
            // 
            // editBoxFileFW
            // 
            this.editBoxFileFW.AutoScrollMargin = new System.Drawing.Size(0, 0);
            this.editBoxFileFW.AutoScrollMinSize = new System.Drawing.Size(0, 0);
            this.editBoxFileFW.Location = new System.Drawing.Point(6, 138);
            this.editBoxFileFW.MaxLength = 0;
            this.editBoxFileFW.Name = "editBoxFileFW";
            this.editBoxFileFW.Size = new System.Drawing.Size(349, 22);
            this.editBoxFileFW.TabIndex = 21;
            this.editBoxFileFW.TextAlignment = Janus.Windows.GridEX.TextAlignment.Near;
            // 
            // panel
            // 
            this.panel.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("panel.BackgroundImage")));
            this.panel.BackgroundImageLayout = ImageLayout.Stretch;
            this.panel.BorderStyle = BorderStyle.FixedSingle;
            this.panel.Controls.Add(this.labelDescrMode);
            this.panel.Controls.Add(this.label1);
            this.panel.Location = new System.Drawing.Point(6, 21);
            this.panel.Name = "panel";
            this.panel.Size = new System.Drawing.Size(458, 59);
            this.panel.TabIndex = 2;
            // 
            // labelDescrMode
            // 
            this.labelDescrMode.BackColor = System.Drawing.Color.Transparent;
            this.labelDescrMode.ForeColor = System.Drawing.Color.Black;
            this.labelDescrMode.ImageAlign = System.Drawing.ContentAlignment.TopRight;
            this.labelDescrMode.Location = new System.Drawing.Point(-1, 0);
            this.labelDescrMode.Name = "labelDescrMode";
            this.labelDescrMode.Padding = new Padding(5);
            this.labelDescrMode.Size = new System.Drawing.Size(420, 58);
            this.labelDescrMode.TabIndex = 1;
            this.labelDescrMode.Text = "$Selezionare il file del firmware da aggiornare";
            // 
            // label1
            // 
            this.label1.BackColor = System.Drawing.Color.Transparent;
            this.label1.ForeColor = System.Drawing.Color.Black;
            this.label1.Image = ((System.Drawing.Image)(resources.GetObject("label1.Image")));
            this.label1.ImageAlign = System.Drawing.ContentAlignment.TopRight;
            this.label1.Location = new System.Drawing.Point(417, 0);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(40, 58);
            this.label1.TabIndex = 3;
            // 
            // StepFirmware
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Controls.Add(this.groupMode);
            this.Name = "StepFirmware";
            this.Size = new System.Drawing.Size(480, 239);
            this.VisibleChanged += new EventHandler(this.StepFirmware_VisibleChanged);
            ((System.ComponentModel.ISupportInitialize)(this.groupMode)).EndInit();
            this.groupMode.ResumeLayout(false);
            this.panel.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
