/*
 * A wizard page where the user sets the device date and time and a whole-hour GMT offset from -12
 * to +12. The constructor fills the offset list with localized labels and preselects the entry
 * that matches WizardParameter.TimeZone. Validate writes the chosen date and offset back into
 * WizardParameter. The offset is kept as a three-character code: a sign digit, '1' for negative
 * and '0' otherwise, followed by two hour digits. ConvertIndexToValue builds the code from a list
 * position, and ConvertValueToDesc turns a code back into label text so SelectTimeZone can find it
 * by string comparison.
 */
using System;
using System.Windows.Forms;
using calravia.BtESUWizard.parameters;
using calravia.BtESUWizard.service;
using calravia.BtESUWizard.internationalization;
using calravia.BtESUWizard.utility;

namespace calravia.BtESUWizard.steps
{
    /// <summary>
    /// Step di impostazione di data, ora e fuso orario del dispositivo
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public class StepDateTime : UserControl, IStep, LocalizedObj
    {
        private System.ComponentModel.IContainer components;
        private Janus.Windows.EditControls.UIGroupBox groupHourDate;
        private Label labelDateTime;
        private Janus.Windows.CalendarCombo.CalendarCombo calendarComboTmstDevice;
        private Panel panel5;
        private Label labelDescrHourDate;
        private Label label14;
        private ComboBox comboBoxGMT;
        private Label labelTimeZone;

        StepManager sm;

        private Step _stepName = Step.DateTimer;
        private bool _isFirst = false;

        /// <summary>
        /// Costruttore dello step
        /// </summary>
        /// <param name="sm">StepManager che gestisce lo step</param>
        public StepDateTime(StepManager sm)
        {
            this.sm = sm;
            InitializeComponent();
            InternationalizationHandler.AddObject(this);
            Localize();

            // Always starts from the PC's current local time, not from any date already held in
            // WizardParameter.
            calendarComboTmstDevice.Value = DateTime.Now;

            comboBoxGMT.Items.Clear();
            // Builds 25 entries in ascending order: index 0 is -12, index 12 is 0 and index 24 is
            // +12. ConvertIndexToValue depends on this exact order.
            for (int i = -12; i <= 12; i++)
            {
                string sign;
                // Positive offsets get an explicit '+'; zero stays "0", and negative numbers
                // already carry '-'.
                if (i > 0)
                    sign = string.Format("+{0}", i.ToString());
                else
                    sign = i.ToString();

                // ConvertValueToDesc must build the same resource key with the same number
                // formatting, otherwise SelectTimeZone finds no match.
                string s = GenericUtility.RM.GetString("steps.StepDateTime.GMT", sign);

                comboBoxGMT.Items.Add(s);
            }

            // If the stored code matches no entry, nothing is selected and SelectedIndex stays -1.
            SelectTimeZone(WizardParameter.TimeZone);
        }

        #region IStep Members
        public Step GetStepName()
        {
            return _stepName;
        }

        /// <summary>
        /// Metodo che esegue la validazione delle operazioni eseguite nello step
        /// </summary>
        /// <returns>Se la validazione ha avuto esito positivo</returns>
        public bool Validate()
        {
            // Validation always succeeds. The date is copied to the shared parameters on every call,
            // and the zone only when an entry is selected.
            WizardParameter.DeviceDateTime = calendarComboTmstDevice.Value;

            // With no selection, the previously stored TimeZone is left unchanged.
            if (comboBoxGMT.SelectedIndex >= 0)
            {
                string val = ConvertIndexToValue(comboBoxGMT.SelectedIndex);

                WizardParameter.TimeZone = val;
            }
            
            return true;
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
            return false;
        }

        public void UnInit() { }

        #endregion

        /// <summary>
        /// Example: "105" gives sign 1 and 5 hours, so the label is for -5; "003" gives +3; "000"
        /// gives 0. A null or too-short value, or non-digit characters, throws inside the try and
        /// returns an empty string, which matches no list entry.
        /// </summary>
        private string ConvertValueToDesc(string val)
        {
            try
            {
                int operationType = int.Parse(val.Substring(0, 1));
                int inc = int.Parse(val.Substring(1, 2));

                string valval;
                if (operationType == 1)
                {
                    // Equivalent to negating: 5 - 10 = -5.
                    inc = inc - 2 * inc;
                    valval = inc.ToString();
                }
                else
                {
                    valval = inc > 0 ? string.Format("+{0}", inc.ToString()) : inc.ToString();
                }             

                return GenericUtility.RM.GetString("steps.StepDateTime.GMT", valval);
            }
            catch (Exception)
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// Example: index 7 gives i = -5 and code "105"; index 22 gives i = 10 and code "010".
        /// Single-digit hours are zero-padded so the code is always three characters for offsets up
        /// to 12.
        /// </summary>
        private string ConvertIndexToValue(int index)
        {
            int i = index - 12;

            if (i < 0)
                return "1" + ((-i < 10) ? "0" + (-i) : (-i).ToString());
            else
                return "0" + ((i < 10) ? "0" + i : i.ToString());

        }

        /// <summary>
        /// The first entry whose text equals the label is selected; with no match, the current
        /// selection is kept.
        /// </summary>
        private void SelectTimeZone(string val)
        {
            string desc = ConvertValueToDesc(val);

            for (int idx = 0; idx < comboBoxGMT.Items.Count; idx++)
            {
                if (comboBoxGMT.Items[idx].ToString() == desc)
                {
                    comboBoxGMT.SelectedIndex = idx;
                    return;
                }
            }
        }

        /// <summary>
        /// Runs each time the page is shown, not only once, so the date picker regains focus on
        /// every visit.
        /// </summary>
        private void StepDateTime_VisibleChanged(object sender, EventArgs e)
        {
            if (this.Visible)
                Initialize();
        }

        public void Initialize() 
        {
            calendarComboTmstDevice.Focus();
        }

        #region Localized Object Implementation
        public void Localize()
        {
            groupHourDate.Text = GenericUtility.RM.GetString("steps.StepDateTime.caption");
            labelDescrHourDate.Text = GenericUtility.RM.GetString("steps.StepDateTime.info");
            labelDateTime.Text = GenericUtility.RM.GetString("steps.StepDateTime.labelDateTime");
            labelTimeZone.Text = GenericUtility.RM.GetString("steps.StepDateTime.labelTimeZone");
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
        /// Designer layout. Captions starting with '$' are placeholders that Localize overwrites
        /// right after this runs. It also wires VisibleChanged.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(StepDateTime));
            this.groupHourDate = new Janus.Windows.EditControls.UIGroupBox();
            this.labelTimeZone = new Label();
            this.comboBoxGMT = new ComboBox();
            this.labelDateTime = new Label();
            this.calendarComboTmstDevice = new Janus.Windows.CalendarCombo.CalendarCombo();
            this.panel5 = new Panel();
            this.labelDescrHourDate = new Label();
            this.label14 = new Label();
            ((System.ComponentModel.ISupportInitialize)(this.groupHourDate)).BeginInit();
            this.groupHourDate.SuspendLayout();
            this.panel5.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupHourDate
            // 
            this.groupHourDate.Controls.Add(this.labelTimeZone);
            this.groupHourDate.Controls.Add(this.comboBoxGMT);
            this.groupHourDate.Controls.Add(this.labelDateTime);
            this.groupHourDate.Controls.Add(this.calendarComboTmstDevice);
            this.groupHourDate.Controls.Add(this.panel5);
            this.groupHourDate.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.groupHourDate.ForeColor = System.Drawing.SystemColors.Highlight;
            this.groupHourDate.Location = new System.Drawing.Point(4, 0);
            this.groupHourDate.Name = "groupHourDate";
            this.groupHourDate.Size = new System.Drawing.Size(470, 230);
            this.groupHourDate.TabIndex = 11;
            this.groupHourDate.Text = "$Data e Ora Dispositivo";
            this.groupHourDate.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003;
            // 
            // labelTimeZone
            // 
            this.labelTimeZone.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelTimeZone.Location = new System.Drawing.Point(30, 157);
            this.labelTimeZone.Name = "labelTimeZone";
            this.labelTimeZone.Size = new System.Drawing.Size(112, 18);
            this.labelTimeZone.TabIndex = 6;
            this.labelTimeZone.Text = "$Fuso orario";
            // 
            // comboBoxGMT
            // 
            this.comboBoxGMT.DropDownStyle = ComboBoxStyle.DropDownList;
            this.comboBoxGMT.ForeColor = System.Drawing.Color.Black;
            this.comboBoxGMT.FormattingEnabled = true;
            this.comboBoxGMT.Location = new System.Drawing.Point(227, 157);
            this.comboBoxGMT.Name = "comboBoxGMT";
            this.comboBoxGMT.Size = new System.Drawing.Size(199, 22);
            this.comboBoxGMT.TabIndex = 5;
            // 
            // labelDateTime
            // 
            this.labelDateTime.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelDateTime.Location = new System.Drawing.Point(30, 113);
            this.labelDateTime.Name = "labelDateTime";
            this.labelDateTime.Size = new System.Drawing.Size(112, 18);
            this.labelDateTime.TabIndex = 4;
            this.labelDateTime.Text = "$Data e ora";
            // 
            // calendarComboTmstDevice
            // 
            this.calendarComboTmstDevice.DateFormat = Janus.Windows.CalendarCombo.DateFormat.DateTime;
            this.calendarComboTmstDevice.DropDownCalendar.FirstMonth = new DateTime(2006, 8, 1, 0, 0, 0, 0);
            this.calendarComboTmstDevice.DropDownCalendar.Location = new System.Drawing.Point(0, 0);
            this.calendarComboTmstDevice.DropDownCalendar.Name = "";
            this.calendarComboTmstDevice.DropDownCalendar.Size = new System.Drawing.Size(164, 167);
            this.calendarComboTmstDevice.DropDownCalendar.TabIndex = 0;
            this.calendarComboTmstDevice.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2003;
            this.calendarComboTmstDevice.ForeColor = System.Drawing.Color.Black;
            this.calendarComboTmstDevice.Location = new System.Drawing.Point(227, 113);
            this.calendarComboTmstDevice.Name = "calendarComboTmstDevice";
            this.calendarComboTmstDevice.Size = new System.Drawing.Size(199, 22);
            this.calendarComboTmstDevice.TabIndex = 3;
            // 
            // panel5
            // 
            this.panel5.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("panel5.BackgroundImage")));
            this.panel5.BackgroundImageLayout = ImageLayout.Stretch;
            this.panel5.BorderStyle = BorderStyle.FixedSingle;
            this.panel5.Controls.Add(this.labelDescrHourDate);
            this.panel5.Controls.Add(this.label14);
            this.panel5.Location = new System.Drawing.Point(6, 21);
            this.panel5.Name = "panel5";
            this.panel5.Size = new System.Drawing.Size(458, 59);
            this.panel5.TabIndex = 2;
            // 
            // labelDescrHourDate
            // 
            this.labelDescrHourDate.BackColor = System.Drawing.Color.Transparent;
            this.labelDescrHourDate.ForeColor = System.Drawing.Color.Black;
            this.labelDescrHourDate.ImageAlign = System.Drawing.ContentAlignment.TopRight;
            this.labelDescrHourDate.Location = new System.Drawing.Point(-1, 0);
            this.labelDescrHourDate.Name = "labelDescrHourDate";
            this.labelDescrHourDate.Padding = new Padding(5);
            this.labelDescrHourDate.Size = new System.Drawing.Size(420, 58);
            this.labelDescrHourDate.TabIndex = 1;
            this.labelDescrHourDate.Text = "$Selezionare data e ora da impostare sul dispositivo";
            // 
            // label14
            // 
            this.label14.BackColor = System.Drawing.Color.Transparent;
            this.label14.ForeColor = System.Drawing.Color.Black;
            this.label14.Image = ((System.Drawing.Image)(resources.GetObject("label14.Image")));
            this.label14.ImageAlign = System.Drawing.ContentAlignment.TopRight;
            this.label14.Location = new System.Drawing.Point(417, 0);
            this.label14.Name = "label14";
            this.label14.Size = new System.Drawing.Size(40, 58);
            this.label14.TabIndex = 3;
            // 
            // StepDateTime
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Controls.Add(this.groupHourDate);
            this.Name = "StepDateTime";
            this.Size = new System.Drawing.Size(480, 239);
            this.VisibleChanged += new EventHandler(this.StepDateTime_VisibleChanged);
            ((System.ComponentModel.ISupportInitialize)(this.groupHourDate)).EndInit();
            this.groupHourDate.ResumeLayout(false);
            this.panel5.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
