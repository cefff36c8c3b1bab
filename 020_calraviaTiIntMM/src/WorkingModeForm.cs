/*
 * Modal dialog that lets the user pick one of three working modes with radio buttons. The
 * constructor checks and locks buttons according to the context and the mode passed in. The OK
 * handler maps the checked button to a WorkingMode, stores it in a field and closes the dialog
 * with OK. After ShowDialog returns, callers read the choice through GetWorkingMode.
 */
using System;
using System.Text;
using System.Windows.Forms;
using calravia.TiIntMM.Managers;

namespace calravia.TiIntMM
{
    public partial class WorkingModeForm : Form
    {
        /// <summary>
        /// Only the OK handler assigns this field. After Cancel it keeps its default value, so read
        /// it only when DialogResult is OK.
        /// </summary>
        private WorkingMode _workingMode;//risultato della selezione

        public WorkingModeForm(WorkingModeContext context, WorkingMode workingMode)
        {
            // Must run before InitCaptions, which overwrites the designer's placeholder texts with
            // localized ones.
            InitializeComponent();

            this.InitCaptions();

            if (context == WorkingModeContext.afterLoad)//valore letto all'avio
            {
                // With withIR or mce, all three buttons are disabled, so OK can only return that
                // same mode. With undefined or withoutIR, the user may choose withoutIR or withIR
                // but not mce. Any other value leaves the designer state: radioButton1 checked and
                // all buttons enabled.
                switch (workingMode)
                {
                    case WorkingMode.undefined://errore da non gestire o default
                    case WorkingMode.withoutIR://parametro di inizializzazine effettivo
                        this.radioButton1.Checked = true;
                        this.radioButton1.Enabled = true;
                        this.radioButton2.Enabled = true;
                        this.radioButton3.Enabled = false;
                        break;
                    case WorkingMode.withIR://riavvio non permesso
                        this.radioButton2.Checked = true;
                        this.radioButton1.Enabled = false;
                        this.radioButton2.Enabled = false;
                        this.radioButton3.Enabled = false;
                        break;
                    case WorkingMode.mce://riavvio non permesso
                        this.radioButton3.Checked = true;
                        this.radioButton1.Enabled = false;
                        this.radioButton2.Enabled = false;
                        this.radioButton3.Enabled = false;
                        break;
                }                
            }
            else
            {
                // In other contexts all three buttons stay enabled, as the designer set them.
                this.radioButton1.Checked = true;//valore reset
            }
        }

        /// <summary>
        /// Each caption comes from the shared resource manager, keyed by control name.
        /// </summary>
        private void InitCaptions()
        {
            this.Text = GenericUtility.RM.GetString("tiintmm.workingModeForm.title");
            this.labelHeader.Text = GenericUtility.RM.GetString("tiintmm.workingModeForm.header.text");
            this.uiGroupBox.Text = GenericUtility.RM.GetString("tiintmm.workingModeForm.groupBox.text");
            this.radioButton1.Text = GenericUtility.RM.GetString("tiintmm.workingModeForm.radioButton1.text");
            this.textBoxInfo1.Text = GenericUtility.RM.GetString("tiintmm.workingModeForm.textBoxInfo1.text");
            this.radioButton2.Text = GenericUtility.RM.GetString("tiintmm.workingModeForm.radioButton2.text");
            this.textBoxInfo2.Text = GenericUtility.RM.GetString("tiintmm.workingModeForm.textBoxInfo2.text");
            this.radioButton3.Text = GenericUtility.RM.GetString("tiintmm.workingModeForm.radioButton3.text");
            this.textBoxInfo3.Text = GenericUtility.RM.GetString("tiintmm.workingModeForm.textBoxInfo3.text");
            this.uiButtonEnd.Text = GenericUtility.RM.GetString("tiintmm.workingModeForm.buttonOk.text");
            this.uiButtonCancel.Text = GenericUtility.RM.GetString("tiintmm.workingModeForm.buttonCancel.text");
        }

        internal WorkingMode GetWorkingMode()
        {
            return this._workingMode;
        }

        private void uiButtonEnd_Click(object sender, EventArgs e)
        {
            // A disabled button still reports Checked, so a locked mode such as withIR still maps
            // back to itself here. The else branch maps radioButton3 to mce.
            if (this.radioButton1.Checked)
            {
                this._workingMode = WorkingMode.withoutIR;
            }
            else if (this.radioButton2.Checked)
            {
                this._workingMode = WorkingMode.withIR;
            }
            else
            {
                this._workingMode = WorkingMode.mce;
            }

            // Setting DialogResult makes ShowDialog return OK to the caller.
            this.DialogResult = DialogResult.OK;
            this.Close();
        }

        private void uiButtonCancel_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
            this.Close();
        }
    }
}
