/*
 * Provides a dialog for creating or editing an IR scenario, whose command string is assembled as
 * WHO, button number and address. The constructor stores the mode, the scenario and the sequence,
 * then fills the combos. Load sets the captions and, in edit mode, parses the scenario's stored
 * OPEN string to prefill the controls. The controls' change handlers copy their values into the
 * _current* fields, which Validate checks when OK is pressed. A caller can then read Cancelled and
 * build the result with GetScenario.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using calravia.TiIntMM.IRManagement.Model;
using calravia.Plugins.AutomationAddress;
using calravia.common.OpenManager;
using calravia.common.BTValidator;
using calravia.common.Exceptions;

namespace calravia.TiIntMM.IRManagement.GUI
{
    public class FormIRScenMananagement : Form
    {
        /// <summary>
        /// Selects the path taken in Load and GetScenario: edit prefills from the scenario passed
        /// in, create takes the sequence id from the linked sequence, and undefined (left by the
        /// parameterless constructor) does neither.
        /// </summary>
        public enum Action
        {
            undefined = -1,
            edit = 0,
            create = 1
        }

        private Control _parentControl;
        private IRScenarios _configuredScenarios;
        private IRScenario _currentScenario;
        /// <summary>
        /// Set by the address picker in GetSCSAddress; separate from _cancel, which reports whether
        /// the whole dialog was cancelled.
        /// </summary>
        private bool Cancel;
        private Sequence _sequenceToLink;
        /// <summary>
        /// Starts true, so closing the window any way other than a validated OK reports the dialog
        /// as cancelled.
        /// </summary>
        private bool _cancel = true;
        private string _value = string.Empty;

        #region Designer Controls

        private System.ComponentModel.IContainer components;
        private Panel panelBackground;
        private TextBox textBoxAddress;
        private Button buttonEditAddress;
        private Label labelAddress;
        private ComboBox comboBoxButtons;
        private Label labelButton;
        private TextBox textBoxScenarioName;
        private Label labelName;
        private Splitter splitter1;
        private TableLayoutPanel tableLPControllo;
        private Janus.Windows.EditControls.UIButton btnCancel;
        private Janus.Windows.EditControls.UIButton btnConfirm;
        private Splitter splitter2;
        private TableLayoutPanel tableLayoutPanel1;
        private Janus.Windows.EditControls.UIButton buttonCancel;
        private Janus.Windows.EditControls.UIButton buttonOk;
        private Panel panel;
        private Label textBoxInfo;
        private Label label1;
        private Janus.Windows.EditControls.UIGroupBox groupBox;
        private ComboBox comboBoxType;
        private CheckBox checkBoxContext;
        private Label labeDiff;
        private ComboBox comboBoxDiff;

        #endregion

        #region IR Data Management

        /// <summary>
        /// Working copies of the scenario's parts, filled by Load and the control change handlers;
        /// Validate checks them and GetScenario assembles the result from them.
        /// </summary>
        private string _currentButtonValue = string.Empty;
        private string _currentCtxValue = string.Empty;
        private string _currentSCSAddrValue = string.Empty;
        private string _currentCtxName = string.Empty;
        private string _currentDiff = string.Empty;
        /// <summary>
        /// Stays -1 on create; only the edit branch of Load copies an existing id.
        /// </summary>
        private int _currentScenID = -1;

        private Action _act = Action.undefined;
        private IRType _irType;

        OpenParser parser = new OpenParser();

        AutomationAddressUtility automationAddressParser = new AutomationAddressUtility(GenericUtility.Lang, false, 0, AddressType.worldwide, true, false);
        
        #endregion

        /// <summary>
        /// Leaves _act undefined and the combos unfilled, so Load takes the create branch.
        /// </summary>
        public FormIRScenMananagement()
        {
            InitializeComponent();
        }

        private void InitCaptions()
        {
            Text = GenericUtility.RM.GetString("ir.gui.irScenManager.form.title");
            groupBox.Text = GenericUtility.RM.GetString("ir.gui.irScenManager.form.title");
            textBoxScenarioName.Text = GenericUtility.RM.GetString("ir.gui.irScenManager.form.textBoxScenarioDefaultName");
            textBoxInfo.Text = GenericUtility.RM.GetString("ir.gui.irScenManager.form.textBoxInfo.text");
            buttonCancel.Text = GenericUtility.RM.GetString("ir.gui.irScenManager.form.buttonCancel.text");
            buttonOk.Text = GenericUtility.RM.GetString("ir.gui.irScenManager.form.buttonOk.text");

            labelName.Text = GenericUtility.RM.GetString("ir.gui.irScenManager.form.buttonName.text");
            labelAddress.Text = GenericUtility.RM.GetString("ir.gui.irScenManager.form.buttonAddress.text");
            labelButton.Text = GenericUtility.RM.GetString("ir.gui.irScenManager.form.buttonButton.text");
            labeDiff.Text = GenericUtility.RM.GetString("ir.gui.irScenManager.form.buttonDiff.text");

            checkBoxContext.Text = GenericUtility.RM.GetString("ir.gui.irScenManager.form.buttonContext.text");
        }

        public FormIRScenMananagement(Control parentControl, Action act, IRScenario currentScenario, Sequence seqToLink)
        {
            _act = act;
            _parentControl = parentControl;
            _currentScenario = currentScenario;
            _sequenceToLink = seqToLink;
            InitializeComponent();

            // InitializeComponent must run first because it wires the SelectedIndexChanged
            // handlers; the SelectedIndex = 0 assignments here then fire them and seed _irType,
            // _currentButtonValue and _currentDiff.
            InitializeCombos();
        }

        private void InitializeCombos()
        {
            comboBoxType.Items.Clear();
            comboBoxType.Items.Add(GenericUtility.RM.GetString("ir.gui.irScenManager.form.textBoxScenarioDefaultName"));
            comboBoxType.Items.Add(GenericUtility.RM.GetString("ir.gui.irScenManager.form.schedScen"));
            // This fires comboBoxType_SelectedIndexChanged, which sets _irType from index 0 and
            // rebuilds the button list; the call below rebuilds it again for the same type.
            comboBoxType.SelectedIndex = 0;
            
            InitComboBoxButton();

            comboBoxDiff.Items.Clear();
            // Ten diffusion entries with values "0" to "9"; each item's index equals its value,
            // which Load relies on when it selects int.Parse(Diff).
            for (int i = 0; i <= 9; i++)
            {
                ButtonItem item = new ButtonItem(GenericUtility.RM.GetString("ir.gui.irScenManager.form.diff",i), i.ToString());
                comboBoxDiff.Items.Add(item);
            }
            comboBoxDiff.SelectedIndex = 0;
        }

        private void InitComboBoxButton()
        {
            comboBoxButtons.Items.Clear();
            // Scenarios offer buttons 1 to 16, scheduled scenarios 1 to 99; each item's value is
            // the plain number, e.g. index 4 holds "5".
            int maxBtn = _irType == IRType.scenario ? 16 : 99;
           
            for (int i = 1; i <= maxBtn; i++)
            {
                ButtonItem item = new ButtonItem(GenericUtility.RM.GetString("ir.gui.irScenManager.form.button", i), i.ToString());
                comboBoxButtons.Items.Add(item);
            }
            // Rebuilding resets the selection to the first button, so switching type drops the
            // previous button choice.
            comboBoxButtons.SelectedIndex = 0;
        }

        /// <summary>
        /// Any empty working field throws a plain Exception and shows the generic input-error text;
        /// a name rejected by CheckGenericDescription throws BTException, whose own message is
        /// shown instead. Returning false keeps the dialog open.
        /// </summary>
        private bool Validate()
        {
            try
            {
                if (string.IsNullOrEmpty(_currentCtxName))
                {
                    throw new Exception();
                }

                if (string.IsNullOrEmpty(_currentButtonValue))
                {
                    throw new Exception();
                }

                if (string.IsNullOrEmpty(_currentCtxValue))
                {
                    throw new Exception();
                }

                if (string.IsNullOrEmpty(_currentSCSAddrValue))
                {
                    throw new Exception();
                }

                if (string.IsNullOrEmpty(_currentDiff))
                {
                    throw new Exception();
                }

                if (!Validator.CheckGenericDescription(_currentCtxName))
                {
                    throw new BTException(GenericUtility.RM.GetString("ir.gui.irScenManager.form.descNotValid"));
                }
            }
            catch (Exception ex)
            {
                string msg = GenericUtility.RM.GetString("ir.gui.irScenManager.form.inputerr");

                if (ex is BTException)
                {
                    msg = ex.Message;
                }
                
                MessageBox.Show(
                _parentControl,
                msg,
                GenericUtility.RM.GetString("error"),
                MessageBoxButtons.OK,
                MessageBoxIcon.Error);

                return false;
            }
            return true;
        }

        #region Public Members
        public string Value
        {
            get { return _value; }
            set
            {
                _value = value;
            }
        }

        public bool Cancelled
        {
            get { return _cancel; }
        }
        #endregion

        private void buttonCancel_Click(object sender, EventArgs e)
        {
            _cancel = true;
            Close();
        }

        private void buttonOk_Click(object sender, EventArgs e)
        {
            if (!Validate())
            {
                return;
            }
            // Only a passing Validate clears _cancel, so Cancelled is false just for accepted
            // input.
            _cancel = false;
            Close();
        }
        
        private void panelBackground_Paint(object sender, PaintEventArgs e)
        {
        }

        private void FormSequenceMananagement_Load(object sender, EventArgs e)
        {
            InitCaptions();
            // InitCaptions ran first, so the stored name set below replaces the default name it
            // put in the text box.
            if (_act == Action.edit)
            {
                OpenParser openParser = new OpenParser();
                openParser.Parse(_currentScenario.Open);
                // A SCENARIOS WHO maps to the scenario type. Every other WHO is treated as
                // scheduled.
                if (openParser.GetWHO() == OpenParser.WHO.SCENARIOS)
                {
                    _irType = IRType.scenario;
                    // The type is set before the button index because changing comboBoxType
                    // rebuilds the button list and resets its selection.
                    comboBoxType.SelectedIndex = 0;
                }
                else
                {
                    _irType = IRType.scheduledScenario;
                    comboBoxType.SelectedIndex = 1;
                }
                _currentDiff = _currentScenario.Diff;
                // Diff must be a digit string "0" to "9"; anything else makes the parse or the
                // index assignment throw.
                comboBoxDiff.SelectedIndex = int.Parse(_currentDiff);

                _currentCtxName = _currentScenario.Name;
                textBoxScenarioName.Text = _currentCtxName;  
                
                parser.Parse(_currentScenario.Open);

                _currentSCSAddrValue = parser.GetWHERE();
                string VAL;
                string DESC = string.Empty;
                // The non-interactive lookup only turns the stored WHERE into a display
                // description, without opening the picker.
                GetSCSAddress(_currentSCSAddrValue, false, out VAL, out DESC, out Cancel);
                textBoxAddress.Text = DESC;

                string buttVal = parser.GetWHAT();
                // WHAT holds the 1-based button number, e.g. "05" parses to 5 and selects index 4.
                comboBoxButtons.SelectedIndex = int.Parse(buttVal) -1;


                _currentCtxValue = _currentScenario.Ctx;
                // Checking the box fires checkBoxContext_CheckedChanged, which rewrites
                // _currentCtxValue to "multimedia", so any stored Ctx other than "none" comes back
                // as "multimedia".
                checkBoxContext.Checked = _currentCtxValue == "none" ? false : true;

                _currentScenID = _currentScenario.Id;
            }
            else
            {
                textBoxAddress.Text = GenericUtility.RM.GetString("ir.gui.irScenManager.form.noAddressInserted");
                // Create starts with no context and no address, so Validate rejects OK until an
                // address is picked.
                _currentCtxValue = "none";
            }
        }

        private void FormSequenceMananagement_KeyPress(object sender, KeyPressEventArgs e)
        {
            // KeyPreview is on, so Enter typed in any child control reaches this handler and acts
            // as OK.
            if (e.KeyChar == '\r')
            {
                buttonOk_Click(null, null);
            }
        }

        private void buttonEditAddress_Click(object sender, EventArgs e)
        {
            string VAL;
            string DESC = string.Empty;
            GetSCSAddress(_currentSCSAddrValue, true, out VAL, out DESC, out Cancel);
            // A cancelled picker leaves both the shown description and the stored address
            // unchanged.
            if (!Cancel)
            {
                textBoxAddress.Text = DESC;
                _currentSCSAddrValue = VAL;
            }
        }

        /// <summary>
        /// Loads the single address val into the address utility. When interactive it shows the
        /// utility and returns Cancel true with empty outputs if the response is annulla; otherwise
        /// desc and value come from the utility, value being its first entry.
        /// </summary>
        private void GetSCSAddress(string val, bool interactive, out string value, out string desc, out bool Cancel)
        {
            Cancel = false;
            value = string.Empty;
            desc = string.Empty;
            System.Collections.ArrayList idsToLoad = new System.Collections.ArrayList();
            idsToLoad.Add(val);
            automationAddressParser.SetValues(idsToLoad);
            if (interactive)
            {
                automationAddressParser.Show();
                if (automationAddressParser.GetResponse() == calravia.Plugins.Response.annulla)
                {
                    Cancel = true;
                    return;
                }
            }
            desc = automationAddressParser.GetDescription();
            value = automationAddressParser.GetValues()[0].ToString();
        }

        private void comboBoxButtons_SelectedIndexChanged(object sender, EventArgs e)
        {
            _currentButtonValue = ((ButtonItem)comboBoxButtons.SelectedItem).GetValue();
        }

        internal IRScenario GetScenario()
        {
            IRScenario scenario = new IRScenario();

            scenario.Id = _currentScenID;
            scenario.Ctx = _currentCtxValue;
            // Undefined leaves IDSeq at whatever IRScenario's constructor gives it.
            switch (_act)
            {
                case Action.create:
                    scenario.IDSeq = _sequenceToLink.Id;
                    break;
                case Action.edit:
                    scenario.IDSeq = _currentScenario.IDSeq; 
                    break;
                default:
                    break;
            }

            // WHO is "0" for a scenario and "15" for a scheduled scenario.
            string WHO = _irType == IRType.scenario ? "0" : "15";


            switch (_irType)
            {
                case IRType.scheduledScenario:
                    // Scheduled scenarios store a two-digit button, e.g. "7" becomes "07". This
                    // updates the field itself, which is harmless on repeat calls since padding
                    // does nothing once the value has two characters.
                    _currentButtonValue = _currentButtonValue.PadLeft(2, '0');
                    break;
                case IRType.scenario:
                default:
                    break;
            }


            // The three parts fill the pattern in order: WHO, button, address.
            scenario.Open = OpenParser.BuildOPEN("*{0}*{1}*{2}##", new string[] { WHO, _currentButtonValue, _currentSCSAddrValue });
            
            
            scenario.Name = textBoxScenarioName.Text;

            scenario.Diff = _currentDiff;

            return scenario;
        }

        private void textBoxScenarioName_TextChanged(object sender, EventArgs e)
        {
            _currentCtxName = textBoxScenarioName.Text;
        }

        private void checkBoxContext_CheckedChanged(object sender, EventArgs e)
        {
            // Unchecked stores "none" and disables the diffusion choice; _currentDiff keeps its
            // last value either way.
            _currentCtxValue = checkBoxContext.Checked ? "multimedia" : "none";
            if (checkBoxContext.Checked)
            {
                comboBoxDiff.Enabled = true;
                return;
            }
            comboBoxDiff.Enabled = false;
        }

        private void comboBoxType_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Relies on the combo index equalling IRType's numeric value; Load treats index 0 as
            // scenario and 1 as scheduled.
            _irType = (IRType)Enum.Parse(typeof(IRType),comboBoxType.SelectedIndex.ToString(),false);
            InitComboBoxButton();
        }

        private void comboBoxDiff_SelectedIndexChanged(object sender, EventArgs e)
        {
            _currentDiff = ((ButtonItem)comboBoxDiff.SelectedItem).GetValue();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Builds the layout and attaches the event handlers above, including Load and KeyPress.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormIRScenMananagement));
            this.panelBackground = new System.Windows.Forms.Panel();
            this.groupBox = new Janus.Windows.EditControls.UIGroupBox();
            this.labeDiff = new System.Windows.Forms.Label();
            this.comboBoxDiff = new System.Windows.Forms.ComboBox();
            this.checkBoxContext = new System.Windows.Forms.CheckBox();
            this.comboBoxType = new System.Windows.Forms.ComboBox();
            this.panel = new System.Windows.Forms.Panel();
            this.textBoxInfo = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.textBoxAddress = new System.Windows.Forms.TextBox();
            this.labelAddress = new System.Windows.Forms.Label();
            this.textBoxScenarioName = new System.Windows.Forms.TextBox();
            this.buttonEditAddress = new System.Windows.Forms.Button();
            this.labelName = new System.Windows.Forms.Label();
            this.labelButton = new System.Windows.Forms.Label();
            this.comboBoxButtons = new System.Windows.Forms.ComboBox();
            this.splitter1 = new System.Windows.Forms.Splitter();
            this.btnConfirm = new Janus.Windows.EditControls.UIButton();
            this.splitter2 = new System.Windows.Forms.Splitter();
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.buttonOk = new Janus.Windows.EditControls.UIButton();
            this.buttonCancel = new Janus.Windows.EditControls.UIButton();
            this.tableLPControllo = new System.Windows.Forms.TableLayoutPanel();
            this.btnCancel = new Janus.Windows.EditControls.UIButton();
            this.panelBackground.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.groupBox)).BeginInit();
            this.groupBox.SuspendLayout();
            this.panel.SuspendLayout();
            this.tableLayoutPanel1.SuspendLayout();
            this.tableLPControllo.SuspendLayout();
            this.SuspendLayout();
            // 
            // panelBackground
            // 
            this.panelBackground.BackColor = System.Drawing.Color.WhiteSmoke;
            this.panelBackground.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.panelBackground.Controls.Add(this.groupBox);
            this.panelBackground.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panelBackground.Location = new System.Drawing.Point(0, 0);
            this.panelBackground.Name = "panelBackground";
            this.panelBackground.Size = new System.Drawing.Size(369, 352);
            this.panelBackground.TabIndex = 0;
            this.panelBackground.Paint += new System.Windows.Forms.PaintEventHandler(this.panelBackground_Paint);
            // 
            // groupBox
            // 
            this.groupBox.Controls.Add(this.labeDiff);
            this.groupBox.Controls.Add(this.comboBoxDiff);
            this.groupBox.Controls.Add(this.checkBoxContext);
            this.groupBox.Controls.Add(this.comboBoxType);
            this.groupBox.Controls.Add(this.panel);
            this.groupBox.Controls.Add(this.textBoxAddress);
            this.groupBox.Controls.Add(this.labelAddress);
            this.groupBox.Controls.Add(this.textBoxScenarioName);
            this.groupBox.Controls.Add(this.buttonEditAddress);
            this.groupBox.Controls.Add(this.labelName);
            this.groupBox.Controls.Add(this.labelButton);
            this.groupBox.Controls.Add(this.comboBoxButtons);
            this.groupBox.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.groupBox.ForeColor = System.Drawing.SystemColors.Highlight;
            this.groupBox.Location = new System.Drawing.Point(9, 10);
            this.groupBox.Name = "groupBox";
            this.groupBox.Size = new System.Drawing.Size(351, 336);
            this.groupBox.TabIndex = 15;
            this.groupBox.Text = "$Creazione scenario";
            this.groupBox.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007;
            // 
            // labeDiff
            // 
            this.labeDiff.BackColor = System.Drawing.Color.Transparent;
            this.labeDiff.Location = new System.Drawing.Point(39, 288);
            this.labeDiff.Name = "labeDiff";
            this.labeDiff.Size = new System.Drawing.Size(126, 29);
            this.labeDiff.TabIndex = 20;
            this.labeDiff.Text = "$Ambiente diffusion sonora:";
            // 
            // comboBoxDiff
            // 
            this.comboBoxDiff.BackColor = System.Drawing.SystemColors.Window;
            this.comboBoxDiff.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxDiff.Enabled = false;
            this.comboBoxDiff.FormattingEnabled = true;
            this.comboBoxDiff.Location = new System.Drawing.Point(171, 295);
            this.comboBoxDiff.Name = "comboBoxDiff";
            this.comboBoxDiff.Size = new System.Drawing.Size(125, 22);
            this.comboBoxDiff.TabIndex = 19;
            this.comboBoxDiff.SelectedIndexChanged += new System.EventHandler(this.comboBoxDiff_SelectedIndexChanged);
            // 
            // checkBoxContext
            // 
            this.checkBoxContext.Location = new System.Drawing.Point(42, 231);
            this.checkBoxContext.Name = "checkBoxContext";
            this.checkBoxContext.Size = new System.Drawing.Size(254, 49);
            this.checkBoxContext.TabIndex = 16;
            this.checkBoxContext.Text = "$Attivare automaticamente l'ingresso video dell'interfaccia multimediale all'attivazione dello scenario";
            this.checkBoxContext.TextAlign = System.Drawing.ContentAlignment.BottomLeft;
            this.checkBoxContext.UseVisualStyleBackColor = true;
            this.checkBoxContext.CheckedChanged += new System.EventHandler(this.checkBoxContext_CheckedChanged);
            // 
            // comboBoxType
            // 
            this.comboBoxType.BackColor = System.Drawing.SystemColors.Window;
            this.comboBoxType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxType.FormattingEnabled = true;
            this.comboBoxType.Location = new System.Drawing.Point(54, 95);
            this.comboBoxType.Name = "comboBoxType";
            this.comboBoxType.Size = new System.Drawing.Size(242, 22);
            this.comboBoxType.TabIndex = 15;
            this.comboBoxType.SelectedIndexChanged += new System.EventHandler(this.comboBoxType_SelectedIndexChanged);
            // 
            // panel
            // 
            this.panel.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("panel.BackgroundImage")));
            this.panel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.panel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panel.Controls.Add(this.textBoxInfo);
            this.panel.Controls.Add(this.label1);
            this.panel.Location = new System.Drawing.Point(17, 21);
            this.panel.Name = "panel";
            this.panel.Size = new System.Drawing.Size(328, 59);
            this.panel.TabIndex = 14;
            // 
            // textBoxInfo
            // 
            this.textBoxInfo.BackColor = System.Drawing.Color.Transparent;
            this.textBoxInfo.ForeColor = System.Drawing.Color.Black;
            this.textBoxInfo.ImageAlign = System.Drawing.ContentAlignment.TopRight;
            this.textBoxInfo.Location = new System.Drawing.Point(0, 0);
            this.textBoxInfo.Name = "textBoxInfo";
            this.textBoxInfo.Padding = new System.Windows.Forms.Padding(5);
            this.textBoxInfo.Size = new System.Drawing.Size(278, 58);
            this.textBoxInfo.TabIndex = 1;
            this.textBoxInfo.Text = "$Configurare lo scenario IR impostando i parametri sottostanti";
            // 
            // label1
            // 
            this.label1.BackColor = System.Drawing.Color.Transparent;
            this.label1.ForeColor = System.Drawing.Color.Black;
            this.label1.Image = ((System.Drawing.Image)(resources.GetObject("label1.Image")));
            this.label1.ImageAlign = System.Drawing.ContentAlignment.TopRight;
            this.label1.Location = new System.Drawing.Point(284, -1);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(40, 58);
            this.label1.TabIndex = 3;
            // 
            // textBoxAddress
            // 
            this.textBoxAddress.BackColor = System.Drawing.SystemColors.Window;
            this.textBoxAddress.Enabled = false;
            this.textBoxAddress.Location = new System.Drawing.Point(107, 169);
            this.textBoxAddress.Name = "textBoxAddress";
            this.textBoxAddress.ReadOnly = true;
            this.textBoxAddress.Size = new System.Drawing.Size(189, 22);
            this.textBoxAddress.TabIndex = 2;
            // 
            // labelAddress
            // 
            this.labelAddress.AutoSize = true;
            this.labelAddress.BackColor = System.Drawing.Color.Transparent;
            this.labelAddress.Location = new System.Drawing.Point(39, 176);
            this.labelAddress.Name = "labelAddress";
            this.labelAddress.Size = new System.Drawing.Size(61, 14);
            this.labelAddress.TabIndex = 6;
            this.labelAddress.Text = "$Indirizzo:";
            // 
            // textBoxScenarioName
            // 
            this.textBoxScenarioName.BackColor = System.Drawing.SystemColors.Window;
            this.textBoxScenarioName.Location = new System.Drawing.Point(107, 137);
            this.textBoxScenarioName.MaxLength = 50;
            this.textBoxScenarioName.Name = "textBoxScenarioName";
            this.textBoxScenarioName.Size = new System.Drawing.Size(189, 22);
            this.textBoxScenarioName.TabIndex = 13;
            this.textBoxScenarioName.TextChanged += new System.EventHandler(this.textBoxScenarioName_TextChanged);
            // 
            // buttonEditAddress
            // 
            this.buttonEditAddress.Location = new System.Drawing.Point(302, 169);
            this.buttonEditAddress.Name = "buttonEditAddress";
            this.buttonEditAddress.Size = new System.Drawing.Size(30, 22);
            this.buttonEditAddress.TabIndex = 7;
            this.buttonEditAddress.Text = "...";
            this.buttonEditAddress.UseVisualStyleBackColor = true;
            this.buttonEditAddress.Click += new System.EventHandler(this.buttonEditAddress_Click);
            // 
            // labelName
            // 
            this.labelName.AutoSize = true;
            this.labelName.BackColor = System.Drawing.Color.Transparent;
            this.labelName.Location = new System.Drawing.Point(39, 144);
            this.labelName.Name = "labelName";
            this.labelName.Size = new System.Drawing.Size(50, 14);
            this.labelName.TabIndex = 12;
            this.labelName.Text = "$Nome:";
            // 
            // labelButton
            // 
            this.labelButton.BackColor = System.Drawing.Color.Transparent;
            this.labelButton.Location = new System.Drawing.Point(39, 208);
            this.labelButton.Name = "labelButton";
            this.labelButton.Size = new System.Drawing.Size(126, 14);
            this.labelButton.TabIndex = 8;
            this.labelButton.Text = "$Pulsante:";
            // 
            // comboBoxButtons
            // 
            this.comboBoxButtons.BackColor = System.Drawing.SystemColors.Window;
            this.comboBoxButtons.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBoxButtons.FormattingEnabled = true;
            this.comboBoxButtons.Location = new System.Drawing.Point(171, 203);
            this.comboBoxButtons.Name = "comboBoxButtons";
            this.comboBoxButtons.Size = new System.Drawing.Size(125, 22);
            this.comboBoxButtons.TabIndex = 9;
            this.comboBoxButtons.SelectedIndexChanged += new System.EventHandler(this.comboBoxButtons_SelectedIndexChanged);
            // 
            // splitter1
            // 
            this.splitter1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(102)))), ((int)(((byte)(34)))));
            this.splitter1.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.splitter1.Location = new System.Drawing.Point(0, 284);
            this.splitter1.Name = "splitter1";
            this.splitter1.Size = new System.Drawing.Size(345, 3);
            this.splitter1.TabIndex = 15;
            this.splitter1.TabStop = false;
            // 
            // btnConfirm
            // 
            this.btnConfirm.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.btnConfirm.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnConfirm.Icon = ((System.Drawing.Icon)(resources.GetObject("btnConfirm.Icon")));
            this.btnConfirm.Location = new System.Drawing.Point(252, 131);
            this.btnConfirm.Name = "btnConfirm";
            this.btnConfirm.Size = new System.Drawing.Size(90, 25);
            this.btnConfirm.TabIndex = 0;
            this.btnConfirm.Text = "Conferma";
            // 
            // splitter2
            // 
            this.splitter2.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(102)))), ((int)(((byte)(34)))));
            this.splitter2.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.splitter2.Location = new System.Drawing.Point(0, 352);
            this.splitter2.Name = "splitter2";
            this.splitter2.Size = new System.Drawing.Size(369, 3);
            this.splitter2.TabIndex = 5;
            this.splitter2.TabStop = false;
            // 
            // tableLayoutPanel1
            // 
            this.tableLayoutPanel1.BackColor = System.Drawing.Color.WhiteSmoke;
            this.tableLayoutPanel1.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("tableLayoutPanel1.BackgroundImage")));
            this.tableLayoutPanel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.tableLayoutPanel1.ColumnCount = 6;
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tableLayoutPanel1.Controls.Add(this.buttonOk, 4, 0);
            this.tableLayoutPanel1.Controls.Add(this.buttonCancel, 5, 0);
            this.tableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.tableLayoutPanel1.Location = new System.Drawing.Point(0, 355);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            this.tableLayoutPanel1.RowCount = 1;
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanel1.Size = new System.Drawing.Size(369, 50);
            this.tableLayoutPanel1.TabIndex = 4;
            // 
            // buttonOk
            // 
            this.buttonOk.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.buttonOk.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.buttonOk.Icon = ((System.Drawing.Icon)(resources.GetObject("buttonOk.Icon")));
            this.buttonOk.Location = new System.Drawing.Point(180, 12);
            this.buttonOk.Name = "buttonOk";
            this.buttonOk.Size = new System.Drawing.Size(90, 25);
            this.buttonOk.TabIndex = 0;
            this.buttonOk.Text = "Conferma";
            this.buttonOk.Click += new System.EventHandler(this.buttonOk_Click);
            // 
            // buttonCancel
            // 
            this.buttonCancel.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.buttonCancel.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.buttonCancel.Icon = ((System.Drawing.Icon)(resources.GetObject("buttonCancel.Icon")));
            this.buttonCancel.Location = new System.Drawing.Point(276, 12);
            this.buttonCancel.Name = "buttonCancel";
            this.buttonCancel.Size = new System.Drawing.Size(90, 25);
            this.buttonCancel.TabIndex = 1;
            this.buttonCancel.Text = "Annula";
            this.buttonCancel.Click += new System.EventHandler(this.buttonCancel_Click);
            // 
            // tableLPControllo
            // 
            this.tableLPControllo.BackColor = System.Drawing.Color.WhiteSmoke;
            this.tableLPControllo.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("tableLPControllo.BackgroundImage")));
            this.tableLPControllo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.tableLPControllo.ColumnCount = 6;
            this.tableLPControllo.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tableLPControllo.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tableLPControllo.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tableLPControllo.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLPControllo.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tableLPControllo.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            this.tableLPControllo.Controls.Add(this.btnCancel, 4, 0);
            this.tableLPControllo.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tableLPControllo.Location = new System.Drawing.Point(0, 0);
            this.tableLPControllo.Name = "tableLPControllo";
            this.tableLPControllo.RowCount = 1;
            this.tableLPControllo.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.tableLPControllo.Size = new System.Drawing.Size(200, 100);
            this.tableLPControllo.TabIndex = 0;
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.btnCancel.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnCancel.Icon = ((System.Drawing.Icon)(resources.GetObject("btnCancel.Icon")));
            this.btnCancel.Location = new System.Drawing.Point(107, 37);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(90, 25);
            this.btnCancel.TabIndex = 1;
            this.btnCancel.Text = "Annula";
            // 
            // FormIRScenMananagement
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(369, 405);
            this.Controls.Add(this.panelBackground);
            this.Controls.Add(this.splitter2);
            this.Controls.Add(this.tableLayoutPanel1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.Name = "FormIRScenMananagement";
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "$Creazione scenario";
            this.Load += new System.EventHandler(this.FormSequenceMananagement_Load);
            this.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.FormSequenceMananagement_KeyPress);
            this.panelBackground.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.groupBox)).EndInit();
            this.groupBox.ResumeLayout(false);
            this.groupBox.PerformLayout();
            this.panel.ResumeLayout(false);
            this.tableLayoutPanel1.ResumeLayout(false);
            this.tableLPControllo.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        #endregion
    }
}
