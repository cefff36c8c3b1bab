using System;
using calravia.BtESUWizard.internationalization;
using calravia.BtESUWizard.utility;
using calravia.BtESUWizard.service;
using calravia.BtESUProtocol;
using calravia.BtESUWizard.steps;
using Janus.Windows.UI.Tab;
using calravia.BtESUWizard;
using Janus.Windows.EditControls;
using System.Windows.Forms;

namespace calravia.BtESUWizard.steps
{
    partial class StepSerialPort
    {
        /// <summary>
        /// Variabile di progettazione necessaria.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Pulire le risorse in uso.
        /// </summary>
        /// <param name="disposing">ha valore true se le risorse gestite vanno eliminate, false in caso contrario.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Codice generato da Progettazione componenti

        /// <summary>
        /// Metodo necessario per il supporto della finestra di progettazione. Non modificare
        /// il contenuto del metodo con l'editor di codice.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(StepSerialPort));
            this.groupConnectionPort = new Janus.Windows.EditControls.UIGroupBox();
            this.uiButtonRefreshPortList = new Janus.Windows.EditControls.UIButton();
            this.uiComboBoxPort = new Janus.Windows.EditControls.UIComboBox();
            this.rdChoosePort = new System.Windows.Forms.RadioButton();
            this.rdAutoFindPort = new System.Windows.Forms.RadioButton();
            this.panel2 = new System.Windows.Forms.Panel();
            this.labelDescrConnectionPort = new System.Windows.Forms.Label();
            this.label7 = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.groupConnectionPort)).BeginInit();
            this.groupConnectionPort.SuspendLayout();
            this.panel2.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupConnectionPort
            // 
            this.groupConnectionPort.Controls.Add(this.uiButtonRefreshPortList);
            this.groupConnectionPort.Controls.Add(this.uiComboBoxPort);
            this.groupConnectionPort.Controls.Add(this.rdChoosePort);
            this.groupConnectionPort.Controls.Add(this.rdAutoFindPort);
            this.groupConnectionPort.Controls.Add(this.panel2);
            this.groupConnectionPort.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.groupConnectionPort.ForeColor = System.Drawing.SystemColors.Highlight;
            this.groupConnectionPort.Location = new System.Drawing.Point(5, 4);
            this.groupConnectionPort.Name = "groupConnectionPort";
            this.groupConnectionPort.Size = new System.Drawing.Size(470, 230);
            this.groupConnectionPort.TabIndex = 12;
            this.groupConnectionPort.Text = "$Scelta Porta Connessione";
            this.groupConnectionPort.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003;
            // 
            // uiButtonRefreshPortList
            // 
            this.uiButtonRefreshPortList.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.uiButtonRefreshPortList.Font = new System.Drawing.Font("Tahoma", 8.25F);
            this.uiButtonRefreshPortList.Icon = ((System.Drawing.Icon)(resources.GetObject("uiButtonRefreshPortList.Icon")));
            this.uiButtonRefreshPortList.Location = new System.Drawing.Point(350, 127);
            this.uiButtonRefreshPortList.Name = "uiButtonRefreshPortList";
            this.uiButtonRefreshPortList.Size = new System.Drawing.Size(46, 22);
            this.uiButtonRefreshPortList.TabIndex = 25;
            this.uiButtonRefreshPortList.Click += new System.EventHandler(this.uiButtonRefreshPortList_Click);
            // 
            // uiComboBoxPort
            // 
            this.uiComboBoxPort.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList;
            this.uiComboBoxPort.Location = new System.Drawing.Point(225, 127);
            this.uiComboBoxPort.Name = "uiComboBoxPort";
            this.uiComboBoxPort.Size = new System.Drawing.Size(119, 22);
            this.uiComboBoxPort.TabIndex = 12;
            this.uiComboBoxPort.VisualStyle = Janus.Windows.UI.VisualStyle.VS2005;
            this.uiComboBoxPort.Click += new System.EventHandler(this.uiComboBoxPort_Click);
            this.uiComboBoxPort.DroppingDown += new System.ComponentModel.CancelEventHandler(this.uiComboBoxPort_DroppingDown);
            this.uiComboBoxPort.DropDown += new System.EventHandler(this.uiComboBoxPort_DropDown);
            this.uiComboBoxPort.SelectedIndexChanged += new System.EventHandler(this.uiComboBoxPort_SelectedIndexChanged);
            // 
            // rdChoosePort
            // 
            this.rdChoosePort.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.rdChoosePort.Checked = true;
            this.rdChoosePort.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.rdChoosePort.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.rdChoosePort.Location = new System.Drawing.Point(78, 115);
            this.rdChoosePort.Margin = new System.Windows.Forms.Padding(60, 3, 3, 3);
            this.rdChoosePort.Name = "rdChoosePort";
            this.rdChoosePort.Size = new System.Drawing.Size(199, 43);
            this.rdChoosePort.TabIndex = 24;
            this.rdChoosePort.TabStop = true;
            this.rdChoosePort.Text = "$Selezione porta";
            this.rdChoosePort.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
            this.rdChoosePort.UseVisualStyleBackColor = true;
            this.rdChoosePort.CheckedChanged += new System.EventHandler(this.rdChoosePort_CheckedChanged);
            // 
            // rdAutoFindPort
            // 
            this.rdAutoFindPort.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.rdAutoFindPort.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.rdAutoFindPort.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.rdAutoFindPort.Location = new System.Drawing.Point(78, 155);
            this.rdAutoFindPort.Margin = new System.Windows.Forms.Padding(60, 3, 3, 3);
            this.rdAutoFindPort.Name = "rdAutoFindPort";
            this.rdAutoFindPort.Size = new System.Drawing.Size(374, 43);
            this.rdAutoFindPort.TabIndex = 23;
            this.rdAutoFindPort.Text = "$Rileva automaticamente";
            this.rdAutoFindPort.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
            this.rdAutoFindPort.UseVisualStyleBackColor = true;
            this.rdAutoFindPort.CheckedChanged += new System.EventHandler(this.rdAutoFindPort_CheckedChanged);
            // 
            // panel2
            // 
            this.panel2.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("panel2.BackgroundImage")));
            this.panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panel2.Controls.Add(this.labelDescrConnectionPort);
            this.panel2.Controls.Add(this.label7);
            this.panel2.Location = new System.Drawing.Point(6, 21);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(458, 59);
            this.panel2.TabIndex = 2;
            // 
            // labelDescrConnectionPort
            // 
            this.labelDescrConnectionPort.BackColor = System.Drawing.Color.Transparent;
            this.labelDescrConnectionPort.ForeColor = System.Drawing.Color.Black;
            this.labelDescrConnectionPort.ImageAlign = System.Drawing.ContentAlignment.TopRight;
            this.labelDescrConnectionPort.Location = new System.Drawing.Point(-1, 0);
            this.labelDescrConnectionPort.Name = "labelDescrConnectionPort";
            this.labelDescrConnectionPort.Padding = new System.Windows.Forms.Padding(5);
            this.labelDescrConnectionPort.Size = new System.Drawing.Size(420, 58);
            this.labelDescrConnectionPort.TabIndex = 1;
            this.labelDescrConnectionPort.Text = "$Selezionare la porta seriale a cui è connesso l\'articolo";
            // 
            // label7
            // 
            this.label7.BackColor = System.Drawing.Color.Transparent;
            this.label7.ForeColor = System.Drawing.Color.Black;
            this.label7.Image = ((System.Drawing.Image)(resources.GetObject("label7.Image")));
            this.label7.ImageAlign = System.Drawing.ContentAlignment.TopRight;
            this.label7.Location = new System.Drawing.Point(417, 0);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(40, 58);
            this.label7.TabIndex = 3;
            // 
            // StepSerialPort
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.groupConnectionPort);
            this.Name = "StepSerialPort";
            this.Size = new System.Drawing.Size(480, 239);
            this.VisibleChanged += new System.EventHandler(this.StepSerialPort_VisibleChanged);
            ((System.ComponentModel.ISupportInitialize)(this.groupConnectionPort)).EndInit();
            this.groupConnectionPort.ResumeLayout(false);
            this.panel2.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private UIGroupBox groupConnectionPort;
        private UIComboBox uiComboBoxPort;
        private RadioButton rdChoosePort;
        private RadioButton rdAutoFindPort;
        private Panel panel2;
        private Label labelDescrConnectionPort;
        private Label label7;
        private UIButton uiButtonRefreshPortList;
    }
}
