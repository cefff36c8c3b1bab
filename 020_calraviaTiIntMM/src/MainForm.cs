/*
 * Hosts the main window of a step-by-step wizard. At construction it builds the designer controls,
 * loads localized captions, creates one manager per wizard page (each handed its placeholder
 * panel) plus a controller that receives them all, and snapshots the tab pages into a lookup
 * table. Navigation buttons ask the controller to move, the controller raises StepChanged, and the
 * form then shows only that step's tab page and enables the footer buttons the step allows. Every
 * button and menu handler first checks a lock flag set by LockUI and cleared by UnlockUI, and the
 * action wrappers hand any exception to the controller's ManageException instead of letting it
 * escape.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using calravia.TiIntMM.Utility;
using calravia.TiIntMM.Managers;
using System.Collections;
using Janus.Windows.UI.CommandBars;
using Janus.Windows.EditControls;

namespace calravia.TiIntMM
{
	/// <summary>
	/// This form manages the main application window.
	/// It is implemented as the main view of MVC pattern.
	/// TiIntMMController class represents the Controller.
	/// WizardManager class represents the Model.
	/// </summary>
	public class MainForm : System.Windows.Forms.Form
    {
        /// <summary>
        /// Requested lock state; it is compared with lockedPrev so the cursor and flag change only
        /// on a real transition.
        /// </summary>
        private bool lockedCur = false;
        /// <summary>
        /// Lock state last applied to the UI; it is updated only after LockUI or UnlockUI has
        /// acted.
        /// </summary>
        private bool lockedPrev = false;

        /// <summary>
        /// Read by every click and command handler, which return at once while it is true; the
        /// buttons themselves stay enabled, so clicks are ignored rather than blocked.
        /// </summary>
        private bool _buttonsLocked = false;

		System.ComponentModel.IContainer components;
		TableLayoutPanel tableLayoutPanelMain;
		TabControl tabControlMain;
		TabPage tabPageStartMenu;
		TabPage tabPageBTGUI;
		/// <summary>
		/// Assigned only in MainForm_ResizeEnd by looking up a child named "btgui1" on the BTGUI
		/// tab, so it stays null until such a control has been added there.
		/// </summary>
		calravia.btgui.BTGUI btgui1;
        TabPage tabPageGeneralParameters;
        TableLayoutPanel tableLPCScreen;
		Janus.Windows.EditControls.UIButton btnOpen;
		System.Windows.Forms.Label labelNewPrj;
		System.Windows.Forms.PictureBox Image;
		Janus.Windows.EditControls.UIButton btnUpload;
		System.Windows.Forms.Label labelUpdFw;
		Janus.Windows.EditControls.UIButton btnNew;
		System.Windows.Forms.Label labelopenPrj;
		Janus.Windows.EditControls.UIButton btnUpdFwBootloader;
		System.Windows.Forms.Label labelUplCfg;
		Janus.Windows.EditControls.UIButton btnHelpLing;
		Janus.Windows.EditControls.UIButton btnExit;
		Janus.Windows.EditControls.UIButton btnBack;
		Janus.Windows.EditControls.UIButton btnFoward;
        Button btnUpdImg;
        Button btnUpdEeprom;
        PictureBox pictureBox1;
		TabPage tabPageIrGestManagement;
		PictureBox pictureBox2;
        UICommandManager uiCommandManager;
        UIRebar BottomRebar1;
        UIRebar LeftRebar1;
        UIRebar RightRebar1;
        UIRebar TopRebar1;
        UICommand info;
        UICommand language;
        UIContextMenu uiContextMenuInfo;
        Panel panelIRGestComponentPlaceHolder;
        Panel panelGenParsPlaceholder;
        UIContextMenu uiContextMenuNewPrj;
        UICommand uiCommand1;
        UICommand info1;
        UICommand language1;
		TabPage tabPageCtxConfig;
        Panel panelIRCtxPlaceholder;
		/// <summary>
		/// Public and also passed to ProjectFileManager and to the controller, so all three share
		/// one dialog and its title and filter set in InitCaptions.
		/// </summary>
		public SaveFileDialog saveFileDialog;
		public OpenFileDialog openFileDialog;
		TabPage tabPageIrScenarios;
        Panel panelIRScenariosPlaceHolder;
        ImageList imageList;
		TabPage tabPageIrSequenceManagement;
        Panel panelIRSequenceComponentPlaceHolder;
        /// <summary>
        /// Public and handed with imageListGeneric to StatusbarManager, which therefore depends on
        /// the panel keys and image order set in InitializeComponent.
        /// </summary>
        public  Janus.Windows.UI.StatusBar.UIStatusBar uiStatusBar;
		System.Windows.Forms.Splitter splitter1;
        public  ImageList imageListGeneric;
		TabPage tabPageIrExitsManagement;
        Panel panelIRExitsComponentPlaceHolder;
        UICommand defaultFolder;
        UICommand defaultFolder1;
        private Janus.Windows.UI.CommandBars.UICommand deviceInfo;
        private Janus.Windows.UI.CommandBars.UICommand deviceInfo1;
        TableLayoutPanel tableLayoutPanelFooter;
		Janus.Windows.EditControls.UIButton uiButtonSaveAs;
        UIButton btnDownloadExtra;
		Janus.Windows.EditControls.UIButton uiButtonInfo;
		Janus.Windows.EditControls.UIButton btnMenu;
		Janus.Windows.EditControls.UIButton uiButtonPreviousStep;
		Janus.Windows.EditControls.UIButton btnDownload;
		Janus.Windows.EditControls.UIButton uiButtonSave;
		Janus.Windows.EditControls.UIButton uiButtonNextStep;
		Janus.Windows.EditControls.UIButton uiButtonExit;

		#region Fields

		/// <summary>
		/// Maps "tabPage_0", "tabPage_1", … to the designer's tab pages so a page can still be
		/// found after InitControls has removed it from the TabControl.
		/// </summary>
		Hashtable htTabControl = new Hashtable();

        #endregion //Fields

		#region Constructor

		/// <summary>
		/// The order matters: captions need the designer controls, InitManagers needs the
		/// placeholder panels, and InitMainTabControl must run while all eight pages are still
		/// inside the TabControl.
		/// </summary>
		public MainForm()
        {
			//
			// Required for Windows Form Designer support
			//
			this.InitializeComponent();

			//captions setup
			this.InitCaptions();

			//managers init
			this.InitManagers();

			// TabControl init
			this.InitMainTabControl();
		}

		/// <summary>
		/// Keys come from position, not page name: with the designer's add order, "tabPage_0" is
		/// the start menu page and "tabPage_7" the general parameters page; Clear lets the method
		/// run again without duplicate-key errors from Add.
		/// </summary>
		private void InitMainTabControl()
		{
			this.htTabControl.Clear();
			int j = 0;
			foreach (TabPage tab in this.tabControlMain.TabPages)
			{
                // The page is read by index j rather than from the loop variable; both give the
                // same page because j advances once per iteration.
                this.htTabControl.Add("tabPage_" + j, this.tabControlMain.TabPages[j]);
				j++;
			}
		}

		/// <summary>
		/// The Values loop only supplies the number of iterations; each page is fetched by key in
		/// step order, because Hashtable enumeration order is not the insertion order.
		/// </summary>
		private void UpdateTabControlText()
		{
			int j = 0;
            foreach (TabPage tab in this.htTabControl.Values)
            {
                TabPage page = this.htTabControl["tabPage_" + j] as TabPage;
                // Pages that are not currently shown are retitled too, so they already carry the
                // new language when InitControls adds them back.
                page.Text = GenericUtility.RM.GetString(string.Format("tabWizard.title.step_{0}", j.ToString()));
                j++;
            }
		}

        /// <summary>
        /// Paints one tab header; the selected tab gets the form's light-blue background and a
        /// regular-style copy of the font, and the others use the colours and font passed in the
        /// event.
        /// </summary>
        private void tabControlMain_DrawItem(object sender, DrawItemEventArgs e)
		{
            Font _tabFont;
			Brush _tabBkgrBrush;
			Brush _tabTextBrush;
            if (e.Index == this.tabControlMain.SelectedIndex)
			{
				_tabFont = new Font(e.Font, FontStyle.Regular);
				// Convert.ToInt32 with base 16 accepts the "0x" prefix, giving 195, 218 and 249,
				// the same colour the designer gives the form and the layout panels.
				Color _bkgrColor = Color.FromArgb(Convert.ToInt32("0xC3", 16), Convert.ToInt32("0xDA", 16), Convert.ToInt32("0xF9", 16));
				_tabBkgrBrush = new SolidBrush(_bkgrColor);
				_tabTextBrush = Brushes.Black;
			}
			else
			{
				_tabFont = e.Font;
				_tabBkgrBrush = new SolidBrush(e.BackColor);
				_tabTextBrush = new SolidBrush(e.ForeColor);
			}
            string _tabText = this.tabControlMain.TabPages[e.Index].Text;
            StringFormat _stringFlags = new StringFormat();
            _stringFlags.Alignment = StringAlignment.Center;
            e.Graphics.FillRectangle(_tabBkgrBrush, e.Bounds);
			Rectangle _tabBounds = e.Bounds;
			// The text box starts 3 pixels lower and is 3 pixels shorter, so a 20-pixel-high tab
			// draws its centred text in the lower 17 pixels.
			_tabBounds = new Rectangle(_tabBounds.X, _tabBounds.Y + 3, _tabBounds.Width, _tabBounds.Height - 3);
		    e.Graphics.DrawString(_tabText, _tabFont, _tabTextBrush, _tabBounds, _stringFlags);
			_stringFlags.Dispose();
			// Only objects created here are disposed: Brushes.Black is a shared stock brush and
			// e.Font belongs to the event, so disposing either would break later drawing.
			if (e.Index == this.tabControlMain.SelectedIndex)
			{
				_tabFont.Dispose();
				_tabBkgrBrush.Dispose();
			}
			else
			{
				_tabBkgrBrush.Dispose();
				_tabTextBrush.Dispose();
			}
		}

        /// <summary>
		/// Manages the Form.Load event.
		/// Initializes the beginning application step.
		/// </summary>
		private void MainForm_Load(object sender, System.EventArgs e)
		{
			// Called here rather than in the constructor, so the first StepChanged reaches
			// Controller_StepChanged once the handler is attached and the window is loading.
			TiIntMMHelper.Controller.Navigate(WizardManager.NavigationTarget.Home, false);
			this.BackColor = Color.FromArgb(Convert.ToInt32("0xC3", 16), Convert.ToInt32("0xDA", 16), Convert.ToInt32("0xF9", 16));
			// The extra-download button is visible only when GenericUtility.DebugMode is true,
			// though its click handler stays wired either way.
			this.btnDownloadExtra.Visible = GenericUtility.DebugMode;
		}

		private void MainForm_ResizeEnd(object sender, System.EventArgs e)
		{
			// The control is found by name on every resize end instead of being kept from the
			// designer, and the null check skips the resize when no such child exists.
			this.btgui1 = this.tabPageBTGUI.Controls["btgui1"] as calravia.btgui.BTGUI;
			if (this.btgui1 != null)
			{
				this.btgui1.UpdateSize();
			}
		}

		/// <summary>
		/// Also reused by ChangeLang; on that later call the TabControl holds a single page, so
		/// this loop gives it the step_0 title, which UpdateTabControlText then corrects.
		/// </summary>
		private void InitCaptions()
		{
            this.Text = string.Format("{0} - {1}", ConfiguratorAttributes.SoftwareName, ConfiguratorAttributes.SoftwareVersion);
            int j = 0;
            foreach (TabPage tabPage in this.tabControlMain.TabPages)
            {
                tabPage.Text = GenericUtility.RM.GetString(string.Format("tabWizard.title.step_{0}", j.ToString()));
                j++;
            }
            this.labelNewPrj.Text = GenericUtility.RM.GetString("lblNewProject");
            this.labelUplCfg.Text = GenericUtility.RM.GetString("lblUplProject");
            this.labelopenPrj.Text = GenericUtility.RM.GetString("lblOpenProject");
            this.labelUpdFw.Text = GenericUtility.RM.GetString("lblUpdFw");
            this.uiButtonExit.Text = GenericUtility.RM.GetString("lblExit");
            this.btnDownload.Text = GenericUtility.RM.GetString("lblDownload");
            this.uiButtonSave.Text = GenericUtility.RM.GetString("lblSave");
            this.uiButtonSaveAs.Text = GenericUtility.RM.GetString("lblSaveAs");
            this.uiButtonPreviousStep.Text = GenericUtility.RM.GetString("lblPreviousStep");
            this.uiButtonNextStep.Text = GenericUtility.RM.GetString("lblNextStep"); ;
            this.btnMenu.Text = GenericUtility.RM.GetString("lblMenu");

            this.openFileDialog.Title = GenericUtility.RM.GetString("openProject");
            // The second argument is built as "(*.mmprj)|*.mmprj" and passed with the
            // "projectFiles" key; the same filter is used for opening and saving.
            this.openFileDialog.Filter = GenericUtility.RM.GetString("projectFiles", string.Format("(*.{0})|*.{0}", "mmprj"));
            this.saveFileDialog.Title = GenericUtility.RM.GetString("saveProject");
            this.saveFileDialog.Filter = GenericUtility.RM.GetString("projectFiles", string.Format("(*.{0})|*.{0}", "mmprj"));

            // Indexes 0 to 3 follow the AddRange order in InitializeComponent (info1, language1,
            // defaultFolder1, deviceInfo1); reordering that menu would put these captions on the
            // wrong items.
            this.uiContextMenuInfo.Commands[0].Text = GenericUtility.RM.GetString("info.ctxMenu.swInfo");
            this.uiContextMenuInfo.Commands[1].Text = GenericUtility.RM.GetString("info.ctxMenu.language");
            this.uiContextMenuInfo.Commands[2].Text = GenericUtility.RM.GetString("info.ctxMenu.defaultFolder");
            this.uiContextMenuInfo.Commands[3].Text = GenericUtility.RM.GetString("info.ctxMenu.deviceInfo");
        }

        /// <summary>
        /// Manages creation of infrastructure class instances
        /// </summary>
        private void InitManagers()
        {
            // Each manager is stored in a TiIntMMHelper property before the controller is created,
            // and the same instances are then passed to CreateInstance, so code reaching them
            // through the helper and through the controller shares one object.
            TiIntMMHelper.StatusBarManager = new StatusbarManager(this.uiStatusBar, this.imageListGeneric);
            TiIntMMHelper.BTGUIManager = new BTGUIManager(this.tabPageBTGUI);
            TiIntMMHelper.PrjManager = new ProjectFileManager(this.saveFileDialog, this);

            TiIntMMHelper.IRGestManager = new IRGestManager(this.panelIRGestComponentPlaceHolder);
            TiIntMMHelper.IRExitsManager = new IRExitsManager(this.panelIRExitsComponentPlaceHolder);
            TiIntMMHelper.IRSequenceManager = new IRSequenceManager(this.panelIRSequenceComponentPlaceHolder);
            TiIntMMHelper.WizardManager = new WizardManager();

            TiIntMMHelper.GenParsManager = new GenParsManager(this.panelGenParsPlaceholder);
            TiIntMMHelper.IRCtxManager = new IRCtxManager(this.panelIRCtxPlaceholder);
            TiIntMMHelper.IRScenariosManager = new IRScenariosManager(this.panelIRScenariosPlaceHolder);

            TiIntMMHelper.Controller = TiIntMMController.CreateInstance
                ( this
                , TiIntMMHelper.StatusBarManager
                , TiIntMMHelper.BTGUIManager
                , TiIntMMHelper.PrjManager
                , TiIntMMHelper.WizardManager
                , TiIntMMHelper.IRGestManager
                , TiIntMMHelper.IRExitsManager
                , TiIntMMHelper.IRSequenceManager
                , TiIntMMHelper.GenParsManager
                , TiIntMMHelper.IRCtxManager
                , TiIntMMHelper.IRScenariosManager
                , this.openFileDialog
                , this.saveFileDialog);

            //event handlers
            this.AssignEventHandlers();
        }

		/// <summary>
		/// Manages additional customizations of infrastructure
		/// class instances, these could not be customized before
		/// all infrastructure classes had been initialized
		/// </summary>
		private void AssignEventHandlers()
		{
            // Must follow controller creation, since the handler is attached to
            // TiIntMMHelper.Controller and would fail on a null controller.
            TiIntMMHelper.Controller.StepChanged += new StepChangedEventHandler(this.Controller_StepChanged);
		}

		/// <summary>
		/// Enables or disables the 'Next' button
		/// </summary>
		internal void ToggleNavigationForwardButton(bool enabled)
		{
			// Lets code outside the form enable or disable Next, overriding what InitControls
			// chose for the current step until the next step change.
			this.uiButtonNextStep.Enabled = enabled;
		}

		internal void ToggleSaveButtonState(bool enabled)
		{
			// Save is disabled by every step branch of InitControls, so this is the only shown way
			// it becomes enabled.
			this.uiButtonSave.Enabled = enabled;
		}
	

		#endregion

		#region Event Handlers and UI Gestures

		/// <summary>
		/// Manages the controller's start step changing
		/// </summary>
		private void Controller_StepChanged(WizardManager.WizardStep currentStep)
		{
            this.InitControls(currentStep);
		}

		/// <summary>
		/// The integer value of currentStep is used both as SelectedIndex and as the htTabControl
		/// key, so each step's enum value must equal its page's position in the designer's TabPages
		/// order.
		/// </summary>
		private void InitControls(WizardManager.WizardStep currentStep)
		{
            this.uiButtonInfo.Enabled = true;
            this.uiButtonExit.Enabled = true;
            this.tabControlMain.SelectedIndex = (int)currentStep;
            // Removing every page and adding back one leaves the header strip with a single tab,
            // which keeps the user from switching steps by clicking tabs.
            this.tabControlMain.TabPages.Clear();
            this.tabControlMain.TabPages.Add(this.htTabControl["tabPage_" + ((int)currentStep)] as TabPage);
            switch (currentStep)
            {
                case WizardManager.WizardStep.StartMenu:
                    this.btnDownload.Enabled = false;
                    this.uiButtonSave.Enabled = false;
                    this.uiButtonSaveAs.Enabled = false;
                    this.uiButtonPreviousStep.Enabled = false;
                    // On the start menu, Next is offered only when the controller reports a loaded
                    // project, giving a way back into the wizard without reopening.
                    this.uiButtonNextStep.Enabled = TiIntMMHelper.Controller.IsPrjLoaded();
                    this.btnMenu.Enabled = false;
                    break;
                case WizardManager.WizardStep.IRGestManagement:
                    this.btnDownload.Enabled = false;
                    this.uiButtonSave.Enabled = false;
                    this.uiButtonSaveAs.Enabled = false;
                    this.uiButtonPreviousStep.Enabled = true;
                    this.uiButtonNextStep.Enabled = true;
                    this.btnMenu.Enabled = true;
                    break;
                case WizardManager.WizardStep.IRExitsManagement:
                    this.btnDownload.Enabled = false;
                    this.uiButtonSave.Enabled = false;
                    this.uiButtonSaveAs.Enabled = true;
                    this.uiButtonPreviousStep.Enabled = true;
                    this.uiButtonNextStep.Enabled = true;
                    this.btnMenu.Enabled = true;
                    break;
                case WizardManager.WizardStep.IRSequenceManagement:
                    this.btnDownload.Enabled = false;
                    this.uiButtonSave.Enabled = false;
                    this.uiButtonSaveAs.Enabled = true;
                    this.uiButtonPreviousStep.Enabled = true;
                    this.uiButtonNextStep.Enabled = true;
                    this.btnMenu.Enabled = true;
                    break;
                case WizardManager.WizardStep.IRScenarios:
                    this.btnDownload.Enabled = false;
                    this.uiButtonSave.Enabled = false;
                    this.uiButtonSaveAs.Enabled = true;
                    this.uiButtonPreviousStep.Enabled = true;
                    this.uiButtonNextStep.Enabled = true;
                    this.btnMenu.Enabled = true;
                    break;
                // The BTGUI step enables the same footer buttons as the IR exits, sequence,
                // scenarios and context steps.
                case WizardManager.WizardStep.BTGUI:
                    this.btnDownload.Enabled = false;
                    this.uiButtonSave.Enabled = false;
                    this.uiButtonSaveAs.Enabled = true;
                    this.uiButtonPreviousStep.Enabled = true;
                    this.uiButtonNextStep.Enabled = true;
                    this.btnMenu.Enabled = true;
                    break;
                case WizardManager.WizardStep.IRCtxManagement:
                    this.btnDownload.Enabled = false;
                    this.uiButtonSave.Enabled = false;
                    this.uiButtonSaveAs.Enabled = true;
                    this.uiButtonPreviousStep.Enabled = true;
                    this.uiButtonNextStep.Enabled = true;
                    this.btnMenu.Enabled = true;
                    break;
                // The last step: Download becomes available and Next is disabled; a step value not
                // listed in the switch leaves every footer button as the previous step left it.
                case WizardManager.WizardStep.DeviceConfiguration:
                    this.btnDownload.Enabled = true;
                    this.uiButtonSave.Enabled = false;
                    this.uiButtonSaveAs.Enabled = true;
                    this.uiButtonPreviousStep.Enabled = true;
                    this.uiButtonNextStep.Enabled = false;
                    this.btnMenu.Enabled = true;
                    break;
                }
            // Forces an immediate repaint so the single tab header and the new button states
            // appear together.
            this.Refresh();
        }

		/// <summary>
		/// Manages the 'Open' button click event
		/// </summary>
		private void btnOpen_Click(object sender, System.EventArgs e)
		{
			// While LockUI is in effect the click is dropped, not queued; the same guard opens
			// each of the other click handlers.
			if (_buttonsLocked)
				return;
			this.OpenProjectAction();
		}

		/// <summary>
		/// Manages the 'Download' button click event
		/// </summary>
		private void btnDownload_Click(object sender, System.EventArgs e)
		{
			if (_buttonsLocked)
				return;
			this.DownloadAction();
		}
		
		/// <summary>
		/// Manages the 'Upload' button click event
		/// </summary>
		private void btnUpload_Click(object sender, System.EventArgs e)
		{
			if (_buttonsLocked)
				return;
			this.UploadAction();
		}

		/// <summary>
		/// Manages the 'Update firmware' button click event
		/// </summary>
		private void btnUpdFwBootloader_Click(object sender, System.EventArgs e)
		{
			if (_buttonsLocked)
				return;
            this.UpdateFirmwareAction();
		}

		/// <summary>
		/// Manages the 'Save' button click event
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void uiButtonSave_Click(object sender, EventArgs e)
		{
			if (_buttonsLocked)
				return;
			this.SaveProjectAction(false);
		}

		/// <summary>
		/// Manages the 'Save as' button click event
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void uiButtonSaveAs_Click(object sender, EventArgs e)
		{
			if (_buttonsLocked)
				return;
			this.SaveProjectAction(true);
		}

		/// <summary>
		/// Manages the 'Exit' button click event
		/// </summary>
		private void uiButtonExit_Click(object sender, System.EventArgs e)
		{
			if (_buttonsLocked)
				return;
			this.ExitAction();
		}

        /// <summary>
        /// Manages the 'Extra download' button click event
        /// </summary>
        private void btnDownloadExtra_Click(object sender, System.EventArgs e)
        {
            if (_buttonsLocked)
                return;
            this.DownloadExtraAction();
        }

		/// <summary>
		/// Manages the 'Back' button click event
		/// </summary>
		private void uiButtonPreviousStep_Click(object sender, System.EventArgs e)
		{
			if (_buttonsLocked)
				return;
            // The wizard's move goes through the controller, which raises StepChanged; the form
            // updates its page and buttons only in response to that event.
            TiIntMMHelper.Controller.Navigate(WizardManager.NavigationTarget.Back);
		}

		/// <summary>
		/// Manages the 'Next' button click event
		/// </summary>
		private void uiButtonNextStep_Click(object sender, EventArgs e)
		{
			if (_buttonsLocked)
				return;
            TiIntMMHelper.Controller.Navigate(WizardManager.NavigationTarget.Forward);
		}

		/// <summary>
		/// Manages the 'I want to do something else' button click event
		/// </summary>
		private void btnMenu_Click(object sender, System.EventArgs e)
		{
			if (_buttonsLocked)
				return;
            TiIntMMHelper.Controller.Navigate(WizardManager.NavigationTarget.Home);
		}

		/// <summary>
		/// Manages the 'New project' button click event
		/// </summary>
		private void btnNew_Click(object sender, System.EventArgs e)
		{
			if (_buttonsLocked)
				return;
            this.NewProjectAction();
		}

		/// <summary>
		/// Reloads every caption, then retitles all pages by key, then lets the status bar manager
		/// redraw, so a language change shows up without recreating the form.
		/// </summary>
		private void ChangeLang()
		{
			this.InitCaptions();
			this.UpdateTabControlText();
			TiIntMMHelper.StatusBarManager.RefreshStatusBar();
		}

		#endregion

		#region Public Methods

		/// <summary>
		/// Manages the 'Save' (and 'Save as') button click event
		/// </summary>
		private void SaveProjectAction(bool saveAs)
		{
            // Both Save and Save As end here; saveAs true asks the controller for the save-as
            // path, and a failure is reported through ManageException instead of reaching the
            // click handler.
            try
            {
                TiIntMMHelper.Controller.SaveProject(saveAs);
            }
            catch (Exception e)
            {
                TiIntMMHelper.Controller.ManageException(e);
            }

		}

		/// <summary>
		/// Manages the 'New project' button click event
		/// </summary>
        private void NewProjectAction()
        {
            try
            {
                TiIntMMHelper.Controller.NewProject();
            }
            catch (Exception e)
            {
                TiIntMMHelper.Controller.ManageException(e);
            }
        }


		/// <summary>
		/// Manages the 'Open project' button click event
		/// </summary>
		private void OpenProjectAction()
		{
            try
            {
                TiIntMMHelper.Controller.OpenProject();
            }
            catch (Exception e)
            {
                TiIntMMHelper.Controller.ManageException(e);
            }
		}


		/// <summary>
		/// Manages the 'Upload configuration' button click event
		/// </summary>
		private void UploadAction()
		{
            try
            {
                // The form is passed as the owner window; the meaning of the second argument is
                // defined by the controller.
                TiIntMMHelper.Controller.UploadAction(this, true);
            }
            catch (Exception e)
            {
                TiIntMMHelper.Controller.ManageException(e);
            }
		}

		/// <summary>
		/// Manages the 'Laod firmware' button click event
		/// </summary>
		private void UpdateFirmwareAction()
		{
            try
            {
                TiIntMMHelper.Controller.UpdateFirmwareAction(this, true);
            }
            catch (Exception e)
            {
                TiIntMMHelper.Controller.ManageException(e);
            }
		}

		/// <summary>
		/// Manages the 'Start download' button click event
		/// </summary>
		private void DownloadAction()
		{
            try
            {
                // The Download button calls the controller's combined extra-and-configuration
                // action, while the debug-only button uses DownloadExtraAction.
                TiIntMMHelper.Controller.DownloadExtraAndConfAction(this, true);
            }
            catch (Exception e)
            {
                TiIntMMHelper.Controller.ManageException(e);
            }
		}

		/// <summary>
		/// Manages the 'Close application' button click event
		/// </summary>
		private bool ExitAction()
		{
            try
            {
                // The controller's boolean decides whether the window may close;
                // MainForm_FormClosing cancels the close when this returns false.
                return TiIntMMHelper.Controller.Exit();
            }
            catch (Exception e)
            {
                TiIntMMHelper.Controller.ManageException(e);
                // On an exception the result is false, so a failure during exit keeps the window
                // open instead of closing it.
                return false;
            }

        }

        private void DownloadExtraAction()
        {
            try
            {
                TiIntMMHelper.Controller.DownloadExtraAction(this, true);
            }
            catch (Exception exc)
            {
                TiIntMMHelper.Controller.ManageException(exc);
            }
        }

        /// <summary>
        /// Send a Request Device Info Msg to the Device and manage the Answer
        /// </summary>
        private void RequestDeviceInfoAction()
        {
            try
            {
                TiIntMMHelper.Controller.RequestDeviceInfoAction(this);
            }
            catch (Exception exc)
            {
                TiIntMMHelper.Controller.ManageException(exc);
            }
        }

        private void uiCommandManager_CommandClick(object sender, CommandEventArgs e)
        {
            if (this._buttonsLocked)
                return;

            // Keys are the UICommand Key values; each menu item (info1, language1 and so on)
            // shares its key with a manager command, so a click on either arrives at the same
            // case.
            switch (e.Command.Key)
            {
                case "info":
                    // NoTimer is set before ShowDialog so the splash shown from the menu stays
                    // open until the user closes it.
                    Splash sp = new Splash(false);
                    sp.NoTimer = true;
                    sp.ShowDialog(this);
                    break;

                case "language":
                    ChooseLanguage cl = new ChooseLanguage();
                    cl.ShowDialog(this);
                    // Captions are reloaded whatever the dialog result, since the language choice
                    // itself is applied by the ChooseLanguage dialog.
                    this.ChangeLang();
                    this.Update();
                    break;

                case "defaultFolder":
                    // The dialog starts from the project home folder, and the new path is stored
                    // in TiIntMMHelper.DefaultFolder only when the result is OK.
                    DefaultFolder df = new DefaultFolder(AppFolderManager.GetFolder(FolderType.projectHome));
                    df.ShowDialog(this);
                    switch (df.DialogResult)
                    {
                        case DialogResult.OK:
                            TiIntMMHelper.DefaultFolder = df.FilePath;
                            break;
                        default:
                            break;
                    }
                    break;
                
                case "deviceInfo":
                    this.RequestDeviceInfoAction();
                    break;

                default:
                    break;
            }
        }

        private void uiStatusBar_PanelClick(object sender, Janus.Windows.UI.StatusBar.StatusBarEventArgs e)
        {

        }

        private void MainForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (e.CloseReason == CloseReason.UserClosing)
            {
                // Only a user-initiated close asks ExitAction; closes for any other CloseReason go
                // ahead without consulting the controller.
                e.Cancel = !this.ExitAction();
            }

        }

 #region Thread Safe Section 

        /// <summary>
        /// Locking is not counted: two LockUI calls followed by one UnlockUI leave the UI unlocked,
        /// and a second LockUI in a row changes nothing.
        /// </summary>
        internal void LockUI()
        {
            lockedCur = true;
            if (lockedCur != lockedPrev)
            {
                this.Cursor = Cursors.WaitCursor;
                this.ToggleUIState(true);
                lockedPrev = lockedCur;
            }
        }

        /// <summary>
        /// Restores the default cursor and clears the handler flag only if the UI was locked;
        /// calling it while already unlocked does nothing.
        /// </summary>
        internal void UnlockUI()
        {
            lockedCur = false;
            if (lockedCur != lockedPrev)
            {
                this.Cursor = Cursors.Default;
                this.ToggleUIState(false);
                lockedPrev = lockedCur;
            }

        }

        /// <summary>
        /// Only the flag changes here; buttons keep their Enabled state, so their look does not
        /// reflect the lock.
        /// </summary>
        internal void ToggleUIState(bool locked)
        {
            this._buttonsLocked = locked;
        }

        internal void UpdateUI(WizardManager.WizardStep currentStep)
        {
            // The language command is enabled only on the start menu step and disabled for every
            // other step.
            this.uiCommandManager.Commands["language"].Enabled = (currentStep == WizardManager.WizardStep.StartMenu) ? Janus.Windows.UI.InheritableBoolean.True : Janus.Windows.UI.InheritableBoolean.False;
        }

#endregion

 #region Generated code

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            // The components container owns uiCommandManager, imageList and imageListGeneric,
            // since they were created with it; other controls are disposed through the form's
            // control tree by base.Dispose.
            if( disposing )
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the layout: a header with a logo, the TabControl with its eight pages in the
        /// order htTabControl relies on, a ten-column footer whose buttons sit in columns 0 to 9,
        /// and the status bar with panels keyed "validity", "filestatus" and "filename"; the "$"
        /// texts are replaced by InitCaptions.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.Windows.Forms.TableLayoutPanel tableLayoutPanelHeader;
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MainForm));
            System.Windows.Forms.TableLayoutPanel tableLayoutPanel2;
            Janus.Windows.UI.StatusBar.UIStatusBarPanel uiStatusBarPanel1 = new Janus.Windows.UI.StatusBar.UIStatusBarPanel();
            Janus.Windows.UI.StatusBar.UIStatusBarPanel uiStatusBarPanel2 = new Janus.Windows.UI.StatusBar.UIStatusBarPanel();
            Janus.Windows.UI.StatusBar.UIStatusBarPanel uiStatusBarPanel3 = new Janus.Windows.UI.StatusBar.UIStatusBarPanel();
            this.tableLayoutPanelMain = new System.Windows.Forms.TableLayoutPanel();
            tableLayoutPanelHeader = new System.Windows.Forms.TableLayoutPanel();
            tableLayoutPanel2 = new System.Windows.Forms.TableLayoutPanel();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.splitter1 = new System.Windows.Forms.Splitter();
            this.uiContextMenuInfo = new Janus.Windows.UI.CommandBars.UIContextMenu();
            this.uiCommandManager = new Janus.Windows.UI.CommandBars.UICommandManager(this.components);
            this.BottomRebar1 = new Janus.Windows.UI.CommandBars.UIRebar();
            this.info = new Janus.Windows.UI.CommandBars.UICommand("info");
            this.language = new Janus.Windows.UI.CommandBars.UICommand("language");
            this.defaultFolder = new Janus.Windows.UI.CommandBars.UICommand("defaultFolder");
            this.deviceInfo = new Janus.Windows.UI.CommandBars.UICommand("deviceInfo");
            this.uiContextMenuNewPrj = new Janus.Windows.UI.CommandBars.UIContextMenu();
            this.imageList = new System.Windows.Forms.ImageList(this.components);
            this.LeftRebar1 = new Janus.Windows.UI.CommandBars.UIRebar();
            this.RightRebar1 = new Janus.Windows.UI.CommandBars.UIRebar();
            this.TopRebar1 = new Janus.Windows.UI.CommandBars.UIRebar();
            this.info1 = new Janus.Windows.UI.CommandBars.UICommand("info");
            this.language1 = new Janus.Windows.UI.CommandBars.UICommand("language");
            this.defaultFolder1 = new Janus.Windows.UI.CommandBars.UICommand("defaultFolder");
            this.deviceInfo1 = new Janus.Windows.UI.CommandBars.UICommand("deviceInfo");
            this.tabControlMain = new System.Windows.Forms.TabControl();
            this.tabPageStartMenu = new System.Windows.Forms.TabPage();
            this.tableLPCScreen = new System.Windows.Forms.TableLayoutPanel();
            this.btnOpen = new Janus.Windows.EditControls.UIButton();
            this.labelNewPrj = new System.Windows.Forms.Label();
            this.Image = new System.Windows.Forms.PictureBox();
            this.btnUpload = new Janus.Windows.EditControls.UIButton();
            this.labelUpdFw = new System.Windows.Forms.Label();
            this.btnNew = new Janus.Windows.EditControls.UIButton();
            this.labelopenPrj = new System.Windows.Forms.Label();
            this.btnUpdFwBootloader = new Janus.Windows.EditControls.UIButton();
            this.labelUplCfg = new System.Windows.Forms.Label();
            this.tabPageIrGestManagement = new System.Windows.Forms.TabPage();
            this.panelIRGestComponentPlaceHolder = new System.Windows.Forms.Panel();
            this.tabPageIrExitsManagement = new System.Windows.Forms.TabPage();
            this.panelIRExitsComponentPlaceHolder = new System.Windows.Forms.Panel();
            this.tabPageIrSequenceManagement = new System.Windows.Forms.TabPage();
            this.panelIRSequenceComponentPlaceHolder = new System.Windows.Forms.Panel();
            this.tabPageIrScenarios = new System.Windows.Forms.TabPage();
            this.panelIRScenariosPlaceHolder = new System.Windows.Forms.Panel();
            this.tabPageBTGUI = new System.Windows.Forms.TabPage();
            this.tabPageCtxConfig = new System.Windows.Forms.TabPage();
            this.panelIRCtxPlaceholder = new System.Windows.Forms.Panel();
            this.tabPageGeneralParameters = new System.Windows.Forms.TabPage();
            this.panelGenParsPlaceholder = new System.Windows.Forms.Panel();
            this.tableLayoutPanelFooter = new System.Windows.Forms.TableLayoutPanel();
            this.btnHelpLing = new Janus.Windows.EditControls.UIButton();
            this.btnExit = new Janus.Windows.EditControls.UIButton();
            this.btnBack = new Janus.Windows.EditControls.UIButton();
            this.btnFoward = new Janus.Windows.EditControls.UIButton();
            this.btnUpdImg = new System.Windows.Forms.Button();
            this.btnUpdEeprom = new System.Windows.Forms.Button();
            this.pictureBox2 = new System.Windows.Forms.PictureBox();
            this.saveFileDialog = new System.Windows.Forms.SaveFileDialog();
            this.openFileDialog = new System.Windows.Forms.OpenFileDialog();
            this.uiStatusBar = new Janus.Windows.UI.StatusBar.UIStatusBar();
            this.imageListGeneric = new System.Windows.Forms.ImageList(this.components);
            this.uiButtonExit = new Janus.Windows.EditControls.UIButton();
            this.uiButtonNextStep = new Janus.Windows.EditControls.UIButton();
            this.uiButtonSave = new Janus.Windows.EditControls.UIButton();
            this.btnDownload = new Janus.Windows.EditControls.UIButton();
            this.uiButtonPreviousStep = new Janus.Windows.EditControls.UIButton();
            this.btnMenu = new Janus.Windows.EditControls.UIButton();
            this.uiButtonInfo = new Janus.Windows.EditControls.UIButton();
            this.btnDownloadExtra = new Janus.Windows.EditControls.UIButton();
            this.uiButtonSaveAs = new Janus.Windows.EditControls.UIButton();
            this.tableLayoutPanelMain.SuspendLayout();
            tableLayoutPanelHeader.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.uiContextMenuInfo)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.uiCommandManager)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.BottomRebar1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.uiContextMenuNewPrj)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.LeftRebar1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.RightRebar1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.TopRebar1)).BeginInit();
            this.tabControlMain.SuspendLayout();
            this.tabPageStartMenu.SuspendLayout();
            this.tableLPCScreen.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Image)).BeginInit();
            this.tabPageIrGestManagement.SuspendLayout();
            this.tabPageIrExitsManagement.SuspendLayout();
            this.tabPageIrSequenceManagement.SuspendLayout();
            this.tabPageIrScenarios.SuspendLayout();
            this.tabPageCtxConfig.SuspendLayout();
            this.tabPageGeneralParameters.SuspendLayout();
            this.tableLayoutPanelFooter.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).BeginInit();
            this.SuspendLayout();
            // 
            // tableLayoutPanelMain
            // 
            this.tableLayoutPanelMain.AutoSize = true;
            this.tableLayoutPanelMain.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(195)))), ((int)(((byte)(218)))), ((int)(((byte)(249)))));
            this.tableLayoutPanelMain.ColumnCount = 1;
            this.tableLayoutPanelMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanelMain.Controls.Add(this.splitter1, 0, 2);
            this.tableLayoutPanelMain.Controls.Add(this.tableLayoutPanelFooter, 0, 2);
            this.tableLayoutPanelMain.Controls.Add(tableLayoutPanelHeader, 0, 0);
            this.tableLayoutPanelMain.Controls.Add(this.tabControlMain, 0, 1);
            this.tableLayoutPanelMain.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tableLayoutPanelMain.ForeColor = System.Drawing.Color.Transparent;
            this.tableLayoutPanelMain.Location = new System.Drawing.Point(0, 0);
            this.tableLayoutPanelMain.Margin = new System.Windows.Forms.Padding(0);
            this.tableLayoutPanelMain.Name = "tableLayoutPanelMain";
            this.tableLayoutPanelMain.RowCount = 4;
            this.tableLayoutPanelMain.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tableLayoutPanelMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanelMain.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tableLayoutPanelMain.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tableLayoutPanelMain.Size = new System.Drawing.Size(1016, 699);
            this.tableLayoutPanelMain.TabIndex = 4;
            // 
            // tableLayoutPanelHeader
            // 
            tableLayoutPanelHeader.AutoSize = true;
            tableLayoutPanelHeader.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(195)))), ((int)(((byte)(218)))), ((int)(((byte)(249)))));
            tableLayoutPanelHeader.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("tableLayoutPanelHeader.BackgroundImage")));
            tableLayoutPanelHeader.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            tableLayoutPanelHeader.ColumnCount = 2;
            tableLayoutPanelHeader.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            tableLayoutPanelHeader.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            tableLayoutPanelHeader.Controls.Add(this.pictureBox1, 1, 0);
            tableLayoutPanelHeader.Dock = System.Windows.Forms.DockStyle.Fill;
            tableLayoutPanelHeader.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize;
            tableLayoutPanelHeader.Location = new System.Drawing.Point(0, 0);
            tableLayoutPanelHeader.Margin = new System.Windows.Forms.Padding(0);
            tableLayoutPanelHeader.Name = "tableLayoutPanelHeader";
            tableLayoutPanelHeader.RowCount = 1;
            tableLayoutPanelHeader.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            tableLayoutPanelHeader.Size = new System.Drawing.Size(1016, 50);
            tableLayoutPanelHeader.TabIndex = 4;
            // 
            // pictureBox1
            // 
            this.pictureBox1.BackColor = System.Drawing.Color.Transparent;
            this.pictureBox1.Image = ((System.Drawing.Image)(resources.GetObject("pictureBox1.Image")));
            this.pictureBox1.Location = new System.Drawing.Point(833, 3);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(180, 44);
            this.pictureBox1.TabIndex = 1;
            this.pictureBox1.TabStop = false;
            // 
            // tableLayoutPanel2
            // 
            tableLayoutPanel2.AutoSize = true;
            tableLayoutPanel2.BackColor = System.Drawing.Color.WhiteSmoke;
            tableLayoutPanel2.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("tableLayoutPanel2.BackgroundImage")));
            tableLayoutPanel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            tableLayoutPanel2.ColumnCount = 2;
            tableLayoutPanel2.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            tableLayoutPanel2.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle());
            tableLayoutPanel2.Location = new System.Drawing.Point(0, 0);
            tableLayoutPanel2.Name = "tableLayoutPanel2";
            tableLayoutPanel2.RowCount = 1;
            tableLayoutPanel2.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            tableLayoutPanel2.Size = new System.Drawing.Size(200, 100);
            tableLayoutPanel2.TabIndex = 0;
            // 
            // splitter1
            // 
            this.splitter1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(102)))), ((int)(((byte)(34)))));
            this.splitter1.Cursor = System.Windows.Forms.Cursors.Default;
            this.splitter1.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.splitter1.Enabled = false;
            this.splitter1.Location = new System.Drawing.Point(0, 646);
            this.splitter1.Margin = new System.Windows.Forms.Padding(0);
            this.splitter1.MinExtra = 0;
            this.splitter1.MinSize = 0;
            this.splitter1.Name = "splitter1";
            this.splitter1.Size = new System.Drawing.Size(1016, 3);
            this.splitter1.TabIndex = 6;
            this.splitter1.TabStop = false;
            // 
            // uiContextMenuInfo
            // 
            this.uiContextMenuInfo.CommandManager = this.uiCommandManager;
            this.uiContextMenuInfo.Commands.AddRange(new Janus.Windows.UI.CommandBars.UICommand[] {
            this.info1,
            this.language1,
            this.defaultFolder1,
            this.deviceInfo1});
            this.uiContextMenuInfo.Key = "ContextMenuInfo";
            this.uiContextMenuInfo.UseThemes = Janus.Windows.UI.InheritableBoolean.True;
            this.uiContextMenuInfo.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP;
            // 
            // uiCommandManager
            // 
            this.uiCommandManager.BottomRebar = this.BottomRebar1;
            this.uiCommandManager.Commands.AddRange(new Janus.Windows.UI.CommandBars.UICommand[] {
            this.info,
            this.language,
            this.defaultFolder,
            this.deviceInfo});
            this.uiCommandManager.ContainerControl = this;
            this.uiCommandManager.ContextMenus.AddRange(new Janus.Windows.UI.CommandBars.UIContextMenu[] {
            this.uiContextMenuNewPrj,
            this.uiContextMenuInfo});
            this.uiCommandManager.Id = new System.Guid("43b260f1-6c47-4821-9de5-7cdb5376b1d5");
            this.uiCommandManager.ImageList = this.imageList;
            this.uiCommandManager.LeftRebar = this.LeftRebar1;
            this.uiCommandManager.RightRebar = this.RightRebar1;
            this.uiCommandManager.TopRebar = this.TopRebar1;
            this.uiCommandManager.CommandClick += new Janus.Windows.UI.CommandBars.CommandEventHandler(this.uiCommandManager_CommandClick);
            // 
            // BottomRebar1
            // 
            this.BottomRebar1.CommandManager = this.uiCommandManager;
            this.BottomRebar1.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.BottomRebar1.Location = new System.Drawing.Point(0, 0);
            this.BottomRebar1.Name = "BottomRebar1";
            this.BottomRebar1.Size = new System.Drawing.Size(0, 0);
            this.BottomRebar1.TabIndex = 0;
            // 
            // info
            // 
            this.info.ImageIndex = 0;
            this.info.Key = "info";
            this.info.Name = "info";
            this.info.Text = "$Informazioni";
            // 
            // language
            // 
            this.language.ImageIndex = 1;
            this.language.Key = "language";
            this.language.Name = "language";
            this.language.Text = "$Language";
            // 
            // defaultFolder
            // 
            this.defaultFolder.Key = "defaultFolder";
            this.defaultFolder.Name = "defaultFolder";
            this.defaultFolder.Text = "$Cartella predefinita";
            // 
            // deviceInfo
            // 
            this.deviceInfo.Key = "deviceInfo";
            this.deviceInfo.Name = "deviceInfo";
            this.deviceInfo.Text = "$Request device info";
            // 
            // uiContextMenuNewPrj
            // 
            this.uiContextMenuNewPrj.CommandManager = this.uiCommandManager;
            this.uiContextMenuNewPrj.Key = "ContextMenuNewPrj";
            this.uiContextMenuNewPrj.UseThemes = Janus.Windows.UI.InheritableBoolean.True;
            this.uiContextMenuNewPrj.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP;
            // 
            // imageList
            // 
            this.imageList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageList.ImageStream")));
            this.imageList.TransparentColor = System.Drawing.Color.Transparent;
            this.imageList.Images.SetKeyName(0, "help2.ico");
            this.imageList.Images.SetKeyName(1, "flags.ico");
            this.imageList.Images.SetKeyName(2, "folder_edit.ico");
            this.imageList.Images.SetKeyName(3, "gears_view.ico");
            // 
            // LeftRebar1
            // 
            this.LeftRebar1.CommandManager = this.uiCommandManager;
            this.LeftRebar1.Dock = System.Windows.Forms.DockStyle.Left;
            this.LeftRebar1.Location = new System.Drawing.Point(0, 0);
            this.LeftRebar1.Name = "LeftRebar1";
            this.LeftRebar1.Size = new System.Drawing.Size(0, 0);
            this.LeftRebar1.TabIndex = 0;
            // 
            // RightRebar1
            // 
            this.RightRebar1.CommandManager = this.uiCommandManager;
            this.RightRebar1.Dock = System.Windows.Forms.DockStyle.Right;
            this.RightRebar1.Location = new System.Drawing.Point(0, 0);
            this.RightRebar1.Name = "RightRebar1";
            this.RightRebar1.Size = new System.Drawing.Size(0, 0);
            this.RightRebar1.TabIndex = 0;
            // 
            // TopRebar1
            // 
            this.TopRebar1.CommandManager = this.uiCommandManager;
            this.TopRebar1.Dock = System.Windows.Forms.DockStyle.Top;
            this.TopRebar1.Location = new System.Drawing.Point(0, 0);
            this.TopRebar1.Name = "TopRebar1";
            this.TopRebar1.Size = new System.Drawing.Size(1016, 0);
            this.TopRebar1.TabIndex = 6;
            // 
            // info1
            // 
            this.info1.Key = "info";
            this.info1.Name = "info1";
            // 
            // language1
            // 
            this.language1.Key = "language";
            this.language1.Name = "language1";
            // 
            // defaultFolder1
            // 
            this.defaultFolder1.ImageIndex = 2;
            this.defaultFolder1.Key = "defaultFolder";
            this.defaultFolder1.Name = "defaultFolder1";
            // 
            // deviceInfo1
            // 
            this.deviceInfo1.ImageIndex = 3;
            this.deviceInfo1.Key = "deviceInfo";
            this.deviceInfo1.Name = "deviceInfo1";
            // 
            // tabControlMain
            // 
            this.tabControlMain.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tabControlMain.Controls.Add(this.tabPageStartMenu);
            this.tabControlMain.Controls.Add(this.tabPageIrGestManagement);
            this.tabControlMain.Controls.Add(this.tabPageIrExitsManagement);
            this.tabControlMain.Controls.Add(this.tabPageIrSequenceManagement);
            this.tabControlMain.Controls.Add(this.tabPageIrScenarios);
            this.tabControlMain.Controls.Add(this.tabPageBTGUI);
            this.tabControlMain.Controls.Add(this.tabPageCtxConfig);
            this.tabControlMain.Controls.Add(this.tabPageGeneralParameters);
            this.tabControlMain.Cursor = System.Windows.Forms.Cursors.Default;
            this.tabControlMain.Font = new System.Drawing.Font("Tahoma", 9F);
            this.tabControlMain.HotTrack = true;
            this.tabControlMain.ItemSize = new System.Drawing.Size(0, 20);
            this.tabControlMain.Location = new System.Drawing.Point(2, 50);
            this.tabControlMain.Margin = new System.Windows.Forms.Padding(2, 0, 0, 0);
            this.tabControlMain.Name = "tabControlMain";
            this.tabControlMain.Padding = new System.Drawing.Point(0, 0);
            this.tabControlMain.SelectedIndex = 0;
            this.tabControlMain.Size = new System.Drawing.Size(1014, 596);
            this.tabControlMain.TabIndex = 3;
            this.tabControlMain.DrawItem += new System.Windows.Forms.DrawItemEventHandler(this.tabControlMain_DrawItem);
            // 
            // tabPageStartMenu
            // 
            this.tabPageStartMenu.BackColor = System.Drawing.Color.WhiteSmoke;
            this.tabPageStartMenu.Controls.Add(this.tableLPCScreen);
            this.tabPageStartMenu.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.tabPageStartMenu.ForeColor = System.Drawing.Color.Black;
            this.tabPageStartMenu.Location = new System.Drawing.Point(4, 24);
            this.tabPageStartMenu.Margin = new System.Windows.Forms.Padding(0);
            this.tabPageStartMenu.Name = "tabPageStartMenu";
            this.tabPageStartMenu.Size = new System.Drawing.Size(1006, 568);
            this.tabPageStartMenu.TabIndex = 0;
            this.tabPageStartMenu.Text = "$Menu Iniziale";
            this.tabPageStartMenu.UseVisualStyleBackColor = true;
            // 
            // tableLPCScreen
            // 
            this.tableLPCScreen.BackColor = System.Drawing.Color.Transparent;
            this.tableLPCScreen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.tableLPCScreen.ColumnCount = 3;
            this.tableLPCScreen.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 22.29705F));
            this.tableLPCScreen.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 55.40589F));
            this.tableLPCScreen.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 22.29705F));
            this.tableLPCScreen.Controls.Add(this.btnOpen, 0, 3);
            this.tableLPCScreen.Controls.Add(this.labelNewPrj, 0, 0);
            this.tableLPCScreen.Controls.Add(this.Image, 1, 0);
            this.tableLPCScreen.Controls.Add(this.btnUpload, 2, 1);
            this.tableLPCScreen.Controls.Add(this.labelUpdFw, 2, 2);
            this.tableLPCScreen.Controls.Add(this.btnNew, 0, 1);
            this.tableLPCScreen.Controls.Add(this.labelopenPrj, 0, 2);
            this.tableLPCScreen.Controls.Add(this.btnUpdFwBootloader, 2, 3);
            this.tableLPCScreen.Controls.Add(this.labelUplCfg, 2, 0);
            this.tableLPCScreen.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tableLPCScreen.Location = new System.Drawing.Point(0, 0);
            this.tableLPCScreen.Margin = new System.Windows.Forms.Padding(0);
            this.tableLPCScreen.Name = "tableLPCScreen";
            this.tableLPCScreen.RowCount = 4;
            this.tableLPCScreen.RowStyles.Add(new System.Windows.Forms.RowStyle());
            this.tableLPCScreen.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333F));
            this.tableLPCScreen.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333F));
            this.tableLPCScreen.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333F));
            this.tableLPCScreen.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
            this.tableLPCScreen.Size = new System.Drawing.Size(1006, 568);
            this.tableLPCScreen.TabIndex = 6;
            // 
            // btnOpen
            // 
            this.btnOpen.Anchor = System.Windows.Forms.AnchorStyles.Top;
            this.btnOpen.Icon = ((System.Drawing.Icon)(resources.GetObject("btnOpen.Icon")));
            this.btnOpen.ImageSize = new System.Drawing.Size(48, 48);
            this.btnOpen.Location = new System.Drawing.Point(72, 398);
            this.btnOpen.Name = "btnOpen";
            this.btnOpen.Size = new System.Drawing.Size(80, 80);
            this.btnOpen.TabIndex = 11;
            this.btnOpen.Click += new System.EventHandler(this.btnOpen_Click);
            // 
            // labelNewPrj
            // 
            this.labelNewPrj.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
            this.labelNewPrj.BackColor = System.Drawing.Color.Transparent;
            this.labelNewPrj.Font = new System.Drawing.Font("Arial", 14F, System.Drawing.FontStyle.Bold);
            this.labelNewPrj.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(102)))), ((int)(((byte)(34)))));
            this.labelNewPrj.Location = new System.Drawing.Point(24, 0);
            this.labelNewPrj.Name = "labelNewPrj";
            this.labelNewPrj.Size = new System.Drawing.Size(175, 53);
            this.labelNewPrj.TabIndex = 9;
            this.labelNewPrj.Text = "$Creare un Progetto";
            this.labelNewPrj.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            // 
            // Image
            // 
            this.Image.BackColor = System.Drawing.Color.Transparent;
            this.Image.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("Image.BackgroundImage")));
            this.Image.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.Image.Cursor = System.Windows.Forms.Cursors.Default;
            this.Image.Dock = System.Windows.Forms.DockStyle.Fill;
            this.Image.ImageLocation = "";
            this.Image.Location = new System.Drawing.Point(227, 3);
            this.Image.Name = "Image";
            this.tableLPCScreen.SetRowSpan(this.Image, 4);
            this.Image.Size = new System.Drawing.Size(551, 562);
            this.Image.TabIndex = 1;
            this.Image.TabStop = false;
            // 
            // btnUpload
            // 
            this.btnUpload.Anchor = System.Windows.Forms.AnchorStyles.Top;
            this.btnUpload.Icon = ((System.Drawing.Icon)(resources.GetObject("btnUpload.Icon")));
            this.btnUpload.ImageSize = new System.Drawing.Size(48, 48);
            this.btnUpload.Location = new System.Drawing.Point(853, 56);
            this.btnUpload.Name = "btnUpload";
            this.btnUpload.Size = new System.Drawing.Size(80, 80);
            this.btnUpload.TabIndex = 2;
            this.btnUpload.Click += new System.EventHandler(this.btnUpload_Click);
            // 
            // labelUpdFw
            // 
            this.labelUpdFw.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
            this.labelUpdFw.BackColor = System.Drawing.Color.Transparent;
            this.labelUpdFw.Font = new System.Drawing.Font("Arial", 14F, System.Drawing.FontStyle.Bold);
            this.labelUpdFw.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(102)))), ((int)(((byte)(34)))));
            this.labelUpdFw.Location = new System.Drawing.Point(785, 342);
            this.labelUpdFw.Name = "labelUpdFw";
            this.labelUpdFw.Size = new System.Drawing.Size(216, 53);
            this.labelUpdFw.TabIndex = 5;
            this.labelUpdFw.Text = "$Aggiornamento Firmware";
            this.labelUpdFw.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            // 
            // btnNew
            // 
            this.btnNew.Anchor = System.Windows.Forms.AnchorStyles.Top;
            this.btnNew.Icon = ((System.Drawing.Icon)(resources.GetObject("btnNew.Icon")));
            this.btnNew.ImageSize = new System.Drawing.Size(48, 48);
            this.btnNew.Location = new System.Drawing.Point(72, 56);
            this.btnNew.Name = "btnNew";
            this.btnNew.Size = new System.Drawing.Size(80, 80);
            this.btnNew.TabIndex = 6;
            this.btnNew.Click += new System.EventHandler(this.btnNew_Click);
            // 
            // labelopenPrj
            // 
            this.labelopenPrj.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
            this.labelopenPrj.BackColor = System.Drawing.Color.Transparent;
            this.labelopenPrj.Font = new System.Drawing.Font("Arial", 14F, System.Drawing.FontStyle.Bold);
            this.labelopenPrj.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(102)))), ((int)(((byte)(34)))));
            this.labelopenPrj.Location = new System.Drawing.Point(24, 342);
            this.labelopenPrj.Name = "labelopenPrj";
            this.labelopenPrj.Size = new System.Drawing.Size(175, 53);
            this.labelopenPrj.TabIndex = 7;
            this.labelopenPrj.Text = "$Aprire un Progetto";
            this.labelopenPrj.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            // 
            // btnUpdFwBootloader
            // 
            this.btnUpdFwBootloader.Anchor = System.Windows.Forms.AnchorStyles.Top;
            this.btnUpdFwBootloader.Icon = ((System.Drawing.Icon)(resources.GetObject("btnUpdFwBootloader.Icon")));
            this.btnUpdFwBootloader.ImageSize = new System.Drawing.Size(48, 48);
            this.btnUpdFwBootloader.Location = new System.Drawing.Point(853, 398);
            this.btnUpdFwBootloader.Name = "btnUpdFwBootloader";
            this.btnUpdFwBootloader.Size = new System.Drawing.Size(80, 80);
            this.btnUpdFwBootloader.TabIndex = 10;
            this.btnUpdFwBootloader.Click += new System.EventHandler(this.btnUpdFwBootloader_Click);
            // 
            // labelUplCfg
            // 
            this.labelUplCfg.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.labelUplCfg.BackColor = System.Drawing.Color.Transparent;
            this.labelUplCfg.Font = new System.Drawing.Font("Arial", 14F, System.Drawing.FontStyle.Bold);
            this.labelUplCfg.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(102)))), ((int)(((byte)(34)))));
            this.labelUplCfg.Location = new System.Drawing.Point(785, 0);
            this.labelUplCfg.Name = "labelUplCfg";
            this.labelUplCfg.Size = new System.Drawing.Size(216, 53);
            this.labelUplCfg.TabIndex = 3;
            this.labelUplCfg.Text = "$Upload Configurazione";
            this.labelUplCfg.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            // 
            // tabPageIrGestManagement
            // 
            this.tabPageIrGestManagement.BackColor = System.Drawing.Color.WhiteSmoke;
            this.tabPageIrGestManagement.Controls.Add(this.panelIRGestComponentPlaceHolder);
            this.tabPageIrGestManagement.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.tabPageIrGestManagement.ForeColor = System.Drawing.Color.Black;
            this.tabPageIrGestManagement.Location = new System.Drawing.Point(4, 24);
            this.tabPageIrGestManagement.Name = "tabPageIrGestManagement";
            this.tabPageIrGestManagement.Size = new System.Drawing.Size(1006, 568);
            this.tabPageIrGestManagement.TabIndex = 3;
            this.tabPageIrGestManagement.Text = "$Gestione IR";
            this.tabPageIrGestManagement.UseVisualStyleBackColor = true;
            // 
            // panelIRGestComponentPlaceHolder
            // 
            this.panelIRGestComponentPlaceHolder.BackColor = System.Drawing.Color.WhiteSmoke;
            this.panelIRGestComponentPlaceHolder.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panelIRGestComponentPlaceHolder.Location = new System.Drawing.Point(0, 0);
            this.panelIRGestComponentPlaceHolder.Margin = new System.Windows.Forms.Padding(0);
            this.panelIRGestComponentPlaceHolder.Name = "panelIRGestComponentPlaceHolder";
            this.panelIRGestComponentPlaceHolder.Size = new System.Drawing.Size(1006, 568);
            this.panelIRGestComponentPlaceHolder.TabIndex = 0;
            // 
            // tabPageIrExitsManagement
            // 
            this.tabPageIrExitsManagement.Controls.Add(this.panelIRExitsComponentPlaceHolder);
            this.tabPageIrExitsManagement.Location = new System.Drawing.Point(4, 24);
            this.tabPageIrExitsManagement.Name = "tabPageIrExitsManagement";
            this.tabPageIrExitsManagement.Size = new System.Drawing.Size(1006, 568);
            this.tabPageIrExitsManagement.TabIndex = 7;
            this.tabPageIrExitsManagement.Text = "$Uscite IR";
            this.tabPageIrExitsManagement.UseVisualStyleBackColor = true;
            // 
            // panelIRExitsComponentPlaceHolder
            // 
            this.panelIRExitsComponentPlaceHolder.BackColor = System.Drawing.Color.WhiteSmoke;
            this.panelIRExitsComponentPlaceHolder.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panelIRExitsComponentPlaceHolder.Location = new System.Drawing.Point(0, 0);
            this.panelIRExitsComponentPlaceHolder.Margin = new System.Windows.Forms.Padding(0);
            this.panelIRExitsComponentPlaceHolder.Name = "panelIRExitsComponentPlaceHolder";
            this.panelIRExitsComponentPlaceHolder.Size = new System.Drawing.Size(1006, 568);
            this.panelIRExitsComponentPlaceHolder.TabIndex = 2;
            // 
            // tabPageIrSequenceManagement
            // 
            this.tabPageIrSequenceManagement.BackColor = System.Drawing.Color.WhiteSmoke;
            this.tabPageIrSequenceManagement.Controls.Add(this.panelIRSequenceComponentPlaceHolder);
            this.tabPageIrSequenceManagement.ForeColor = System.Drawing.Color.Black;
            this.tabPageIrSequenceManagement.Location = new System.Drawing.Point(4, 24);
            this.tabPageIrSequenceManagement.Name = "tabPageIrSequenceManagement";
            this.tabPageIrSequenceManagement.Size = new System.Drawing.Size(1006, 568);
            this.tabPageIrSequenceManagement.TabIndex = 6;
            this.tabPageIrSequenceManagement.Text = "$Sequence IR";
            this.tabPageIrSequenceManagement.UseVisualStyleBackColor = true;
            // 
            // panelIRSequenceComponentPlaceHolder
            // 
            this.panelIRSequenceComponentPlaceHolder.BackColor = System.Drawing.Color.WhiteSmoke;
            this.panelIRSequenceComponentPlaceHolder.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panelIRSequenceComponentPlaceHolder.Location = new System.Drawing.Point(0, 0);
            this.panelIRSequenceComponentPlaceHolder.Margin = new System.Windows.Forms.Padding(0);
            this.panelIRSequenceComponentPlaceHolder.Name = "panelIRSequenceComponentPlaceHolder";
            this.panelIRSequenceComponentPlaceHolder.Size = new System.Drawing.Size(1006, 568);
            this.panelIRSequenceComponentPlaceHolder.TabIndex = 1;
            // 
            // tabPageIrScenarios
            // 
            this.tabPageIrScenarios.Controls.Add(this.panelIRScenariosPlaceHolder);
            this.tabPageIrScenarios.Location = new System.Drawing.Point(4, 24);
            this.tabPageIrScenarios.Name = "tabPageIrScenarios";
            this.tabPageIrScenarios.Size = new System.Drawing.Size(1006, 568);
            this.tabPageIrScenarios.TabIndex = 5;
            this.tabPageIrScenarios.Text = "$Gestione Scenari IR";
            this.tabPageIrScenarios.UseVisualStyleBackColor = true;
            // 
            // panelIRScenariosPlaceHolder
            // 
            this.panelIRScenariosPlaceHolder.BackColor = System.Drawing.Color.WhiteSmoke;
            this.panelIRScenariosPlaceHolder.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panelIRScenariosPlaceHolder.Location = new System.Drawing.Point(0, 0);
            this.panelIRScenariosPlaceHolder.Margin = new System.Windows.Forms.Padding(0);
            this.panelIRScenariosPlaceHolder.Name = "panelIRScenariosPlaceHolder";
            this.panelIRScenariosPlaceHolder.Size = new System.Drawing.Size(1006, 568);
            this.panelIRScenariosPlaceHolder.TabIndex = 1;
            // 
            // tabPageBTGUI
            // 
            this.tabPageBTGUI.BackColor = System.Drawing.Color.WhiteSmoke;
            this.tabPageBTGUI.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.tabPageBTGUI.ForeColor = System.Drawing.Color.Black;
            this.tabPageBTGUI.Location = new System.Drawing.Point(4, 24);
            this.tabPageBTGUI.Margin = new System.Windows.Forms.Padding(0);
            this.tabPageBTGUI.Name = "tabPageBTGUI";
            this.tabPageBTGUI.Size = new System.Drawing.Size(1006, 568);
            this.tabPageBTGUI.TabIndex = 1;
            this.tabPageBTGUI.Text = "$Configurazione progetto";
            this.tabPageBTGUI.UseVisualStyleBackColor = true;
            // 
            // tabPageCtxConfig
            // 
            this.tabPageCtxConfig.Controls.Add(this.panelIRCtxPlaceholder);
            this.tabPageCtxConfig.ForeColor = System.Drawing.Color.Black;
            this.tabPageCtxConfig.Location = new System.Drawing.Point(4, 24);
            this.tabPageCtxConfig.Margin = new System.Windows.Forms.Padding(0);
            this.tabPageCtxConfig.Name = "tabPageCtxConfig";
            this.tabPageCtxConfig.Size = new System.Drawing.Size(1006, 568);
            this.tabPageCtxConfig.TabIndex = 4;
            this.tabPageCtxConfig.Text = "$Configurazione Contesti";
            this.tabPageCtxConfig.UseVisualStyleBackColor = true;
            // 
            // panelIRCtxPlaceholder
            // 
            this.panelIRCtxPlaceholder.BackColor = System.Drawing.Color.WhiteSmoke;
            this.panelIRCtxPlaceholder.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panelIRCtxPlaceholder.Location = new System.Drawing.Point(0, 0);
            this.panelIRCtxPlaceholder.Margin = new System.Windows.Forms.Padding(0);
            this.panelIRCtxPlaceholder.Name = "panelIRCtxPlaceholder";
            this.panelIRCtxPlaceholder.Size = new System.Drawing.Size(1006, 568);
            this.panelIRCtxPlaceholder.TabIndex = 2;
            // 
            // tabPageGeneralParameters
            // 
            this.tabPageGeneralParameters.BackColor = System.Drawing.Color.Transparent;
            this.tabPageGeneralParameters.Controls.Add(this.panelGenParsPlaceholder);
            this.tabPageGeneralParameters.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.tabPageGeneralParameters.ForeColor = System.Drawing.Color.Black;
            this.tabPageGeneralParameters.Location = new System.Drawing.Point(4, 24);
            this.tabPageGeneralParameters.Name = "tabPageGeneralParameters";
            this.tabPageGeneralParameters.Size = new System.Drawing.Size(1006, 568);
            this.tabPageGeneralParameters.TabIndex = 2;
            this.tabPageGeneralParameters.Text = "$Configurazione dispositivo";
            this.tabPageGeneralParameters.UseVisualStyleBackColor = true;
            // 
            // panelGenParsPlaceholder
            // 
            this.panelGenParsPlaceholder.BackColor = System.Drawing.Color.WhiteSmoke;
            this.panelGenParsPlaceholder.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panelGenParsPlaceholder.Location = new System.Drawing.Point(0, 0);
            this.panelGenParsPlaceholder.Margin = new System.Windows.Forms.Padding(0);
            this.panelGenParsPlaceholder.Name = "panelGenParsPlaceholder";
            this.panelGenParsPlaceholder.Size = new System.Drawing.Size(1006, 568);
            this.panelGenParsPlaceholder.TabIndex = 1;
            // 
            // tableLayoutPanelFooter
            // 
            this.tableLayoutPanelFooter.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(195)))), ((int)(((byte)(218)))), ((int)(((byte)(249)))));
            this.tableLayoutPanelFooter.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("tableLayoutPanelFooter.BackgroundImage")));
            this.tableLayoutPanelFooter.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.tableLayoutPanelFooter.ColumnCount = 10;
            this.tableLayoutPanelFooter.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 47F));
            this.tableLayoutPanelFooter.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100F));
            this.tableLayoutPanelFooter.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100F));
            this.tableLayoutPanelFooter.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100F));
            this.tableLayoutPanelFooter.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100F));
            this.tableLayoutPanelFooter.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100F));
            this.tableLayoutPanelFooter.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanelFooter.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100F));
            this.tableLayoutPanelFooter.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100F));
            this.tableLayoutPanelFooter.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100F));
            this.tableLayoutPanelFooter.Controls.Add(this.uiButtonSaveAs, 3, 0);
            this.tableLayoutPanelFooter.Controls.Add(this.btnDownloadExtra, 5, 0);
            this.tableLayoutPanelFooter.Controls.Add(this.uiButtonInfo, 0, 0);
            this.tableLayoutPanelFooter.Controls.Add(this.btnMenu, 8, 0);
            this.tableLayoutPanelFooter.Controls.Add(this.uiButtonPreviousStep, 7, 0);
            this.tableLayoutPanelFooter.Controls.Add(this.btnDownload, 4, 0);
            this.tableLayoutPanelFooter.Controls.Add(this.uiButtonSave, 2, 0);
            this.tableLayoutPanelFooter.Controls.Add(this.uiButtonNextStep, 9, 0);
            this.tableLayoutPanelFooter.Controls.Add(this.uiButtonExit, 1, 0);
            this.tableLayoutPanelFooter.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tableLayoutPanelFooter.ForeColor = System.Drawing.Color.Black;
            this.tableLayoutPanelFooter.Location = new System.Drawing.Point(0, 649);
            this.tableLayoutPanelFooter.Margin = new System.Windows.Forms.Padding(0);
            this.tableLayoutPanelFooter.Name = "tableLayoutPanelFooter";
            this.tableLayoutPanelFooter.Padding = new System.Windows.Forms.Padding(0, 5, 0, 5);
            this.tableLayoutPanelFooter.RowCount = 1;
            this.tableLayoutPanelFooter.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanelFooter.Size = new System.Drawing.Size(1016, 50);
            this.tableLayoutPanelFooter.TabIndex = 3;
            // 
            // btnHelpLing
            // 
            this.btnHelpLing.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.btnHelpLing.ButtonStyle = Janus.Windows.EditControls.ButtonStyle.ToggleButton;
            this.btnHelpLing.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnHelpLing.Icon = ((System.Drawing.Icon)(resources.GetObject("btnHelpLing.Icon")));
            this.btnHelpLing.Location = new System.Drawing.Point(3, 13);
            this.btnHelpLing.Name = "btnHelpLing";
            this.btnHelpLing.Size = new System.Drawing.Size(60, 24);
            this.btnHelpLing.TabIndex = 0;
            // 
            // btnExit
            // 
            this.btnExit.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.btnExit.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnExit.Icon = ((System.Drawing.Icon)(resources.GetObject("btnExit.Icon")));
            this.btnExit.Location = new System.Drawing.Point(69, 13);
            this.btnExit.Name = "btnExit";
            this.btnExit.Size = new System.Drawing.Size(75, 24);
            this.btnExit.TabIndex = 1;
            this.btnExit.Text = "Esci";
            // 
            // btnBack
            // 
            this.btnBack.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.btnBack.Enabled = false;
            this.btnBack.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnBack.Icon = ((System.Drawing.Icon)(resources.GetObject("btnBack.Icon")));
            this.btnBack.Location = new System.Drawing.Point(633, 13);
            this.btnBack.Name = "btnBack";
            this.btnBack.Size = new System.Drawing.Size(75, 24);
            this.btnBack.TabIndex = 3;
            this.btnBack.Text = "Indietro";
            // 
            // btnFoward
            // 
            this.btnFoward.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.btnFoward.Enabled = false;
            this.btnFoward.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnFoward.Icon = ((System.Drawing.Icon)(resources.GetObject("btnFoward.Icon")));
            this.btnFoward.Location = new System.Drawing.Point(714, 13);
            this.btnFoward.Name = "btnFoward";
            this.btnFoward.Size = new System.Drawing.Size(75, 24);
            this.btnFoward.TabIndex = 4;
            this.btnFoward.Text = "Avanti";
            // 
            // btnUpdImg
            // 
            this.btnUpdImg.Location = new System.Drawing.Point(432, 3);
            this.btnUpdImg.Name = "btnUpdImg";
            this.btnUpdImg.Size = new System.Drawing.Size(74, 25);
            this.btnUpdImg.TabIndex = 5;
            this.btnUpdImg.Text = "agg. images";
            this.btnUpdImg.UseVisualStyleBackColor = true;
            this.btnUpdImg.Visible = false;
            // 
            // btnUpdEeprom
            // 
            this.btnUpdEeprom.Location = new System.Drawing.Point(231, 3);
            this.btnUpdEeprom.Name = "btnUpdEeprom";
            this.btnUpdEeprom.Size = new System.Drawing.Size(91, 25);
            this.btnUpdEeprom.TabIndex = 6;
            this.btnUpdEeprom.Text = "agg.  EEPROM";
            this.btnUpdEeprom.UseVisualStyleBackColor = true;
            this.btnUpdEeprom.Visible = false;
            // 
            // pictureBox2
            // 
            this.pictureBox2.BackColor = System.Drawing.Color.Transparent;
            this.pictureBox2.Image = ((System.Drawing.Image)(resources.GetObject("pictureBox2.Image")));
            this.pictureBox2.Location = new System.Drawing.Point(3, 3);
            this.pictureBox2.Name = "pictureBox2";
            this.pictureBox2.Size = new System.Drawing.Size(180, 38);
            this.pictureBox2.TabIndex = 1;
            this.pictureBox2.TabStop = false;
            // 
            // saveFileDialog
            // 
            this.saveFileDialog.DefaultExt = "tsy";
            // 
            // openFileDialog
            // 
            this.openFileDialog.DefaultExt = "tcp";
            // 
            // uiStatusBar
            // 
            this.uiStatusBar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center;
            this.uiStatusBar.Font = new System.Drawing.Font("Tahoma", 9F);
            this.uiStatusBar.ForeColor = System.Drawing.Color.RoyalBlue;
            this.uiStatusBar.ImageSize = new System.Drawing.Size(32, 32);
            this.uiStatusBar.Location = new System.Drawing.Point(0, 699);
            this.uiStatusBar.Name = "uiStatusBar";
            uiStatusBarPanel1.Alignment = System.Windows.Forms.HorizontalAlignment.Center;
            uiStatusBarPanel1.BorderColor = System.Drawing.Color.Empty;
            uiStatusBarPanel1.DrawBorder = false;
            uiStatusBarPanel1.Key = "validity";
            uiStatusBarPanel1.ProgressBarValue = 0;
            uiStatusBarPanel1.Width = 32;
            uiStatusBarPanel2.Alignment = System.Windows.Forms.HorizontalAlignment.Center;
            uiStatusBarPanel2.BorderColor = System.Drawing.Color.Empty;
            uiStatusBarPanel2.DrawBorder = false;
            uiStatusBarPanel2.Key = "filestatus";
            uiStatusBarPanel2.ProgressBarValue = 0;
            uiStatusBarPanel2.Width = 32;
            uiStatusBarPanel3.Alignment = System.Windows.Forms.HorizontalAlignment.Center;
            uiStatusBarPanel3.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring;
            uiStatusBarPanel3.BorderColor = System.Drawing.Color.Empty;
            uiStatusBarPanel3.Key = "filename";
            uiStatusBarPanel3.ProgressBarValue = 0;
            uiStatusBarPanel3.Width = 927;
            this.uiStatusBar.Panels.AddRange(new Janus.Windows.UI.StatusBar.UIStatusBarPanel[] {
            uiStatusBarPanel1,
            uiStatusBarPanel2,
            uiStatusBarPanel3});
            this.uiStatusBar.PanelsBorderColor = System.Drawing.SystemColors.ControlDark;
            this.uiStatusBar.Size = new System.Drawing.Size(1016, 35);
            this.uiStatusBar.TabIndex = 10;
            this.uiStatusBar.UseThemes = false;
            this.uiStatusBar.VisualStyle = Janus.Windows.UI.VisualStyle.Office2003;
            // 
            // imageListGeneric
            // 
            this.imageListGeneric.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageListGeneric.ImageStream")));
            this.imageListGeneric.TransparentColor = System.Drawing.Color.Transparent;
            this.imageListGeneric.Images.SetKeyName(0, "delete2.png");
            this.imageListGeneric.Images.SetKeyName(1, "check2.png");
            this.imageListGeneric.Images.SetKeyName(2, "disk_blue_error.png");
            this.imageListGeneric.Images.SetKeyName(3, "disk_blue_ok.png");
            this.imageListGeneric.Images.SetKeyName(4, "disk_blue_warning.png");
            this.imageListGeneric.Images.SetKeyName(5, "warning.png");
            // 
            // uiButtonExit
            // 
            this.uiButtonExit.Dock = System.Windows.Forms.DockStyle.Fill;
            this.uiButtonExit.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.uiButtonExit.Icon = ((System.Drawing.Icon)(resources.GetObject("uiButtonExit.Icon")));
            this.uiButtonExit.Location = new System.Drawing.Point(50, 8);
            this.uiButtonExit.Name = "uiButtonExit";
            this.uiButtonExit.Size = new System.Drawing.Size(94, 34);
            this.uiButtonExit.TabIndex = 1;
            this.uiButtonExit.Text = "$Esci";
            this.uiButtonExit.Click += new System.EventHandler(this.uiButtonExit_Click);
            // 
            // uiButtonNextStep
            // 
            this.uiButtonNextStep.Dock = System.Windows.Forms.DockStyle.Fill;
            this.uiButtonNextStep.Enabled = false;
            this.uiButtonNextStep.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.uiButtonNextStep.Icon = ((System.Drawing.Icon)(resources.GetObject("uiButtonNextStep.Icon")));
            this.uiButtonNextStep.Location = new System.Drawing.Point(919, 8);
            this.uiButtonNextStep.Name = "uiButtonNextStep";
            this.uiButtonNextStep.Size = new System.Drawing.Size(94, 34);
            this.uiButtonNextStep.TabIndex = 4;
            this.uiButtonNextStep.Text = "$Avanti";
            this.uiButtonNextStep.Click += new System.EventHandler(this.uiButtonNextStep_Click);
            // 
            // uiButtonSave
            // 
            this.uiButtonSave.Dock = System.Windows.Forms.DockStyle.Fill;
            this.uiButtonSave.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.uiButtonSave.Icon = ((System.Drawing.Icon)(resources.GetObject("uiButtonSave.Icon")));
            this.uiButtonSave.Location = new System.Drawing.Point(150, 8);
            this.uiButtonSave.Name = "uiButtonSave";
            this.uiButtonSave.Size = new System.Drawing.Size(94, 34);
            this.uiButtonSave.TabIndex = 2;
            this.uiButtonSave.Text = "$Salva";
            this.uiButtonSave.Click += new System.EventHandler(this.uiButtonSave_Click);
            // 
            // btnDownload
            // 
            this.btnDownload.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnDownload.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnDownload.Icon = ((System.Drawing.Icon)(resources.GetObject("btnDownload.Icon")));
            this.btnDownload.Location = new System.Drawing.Point(350, 8);
            this.btnDownload.Name = "btnDownload";
            this.btnDownload.Size = new System.Drawing.Size(94, 34);
            this.btnDownload.TabIndex = 5;
            this.btnDownload.Text = "$Download";
            this.btnDownload.Click += new System.EventHandler(this.btnDownload_Click);
            // 
            // uiButtonPreviousStep
            // 
            this.uiButtonPreviousStep.Dock = System.Windows.Forms.DockStyle.Fill;
            this.uiButtonPreviousStep.Enabled = false;
            this.uiButtonPreviousStep.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.uiButtonPreviousStep.Icon = ((System.Drawing.Icon)(resources.GetObject("uiButtonPreviousStep.Icon")));
            this.uiButtonPreviousStep.Location = new System.Drawing.Point(719, 8);
            this.uiButtonPreviousStep.Name = "uiButtonPreviousStep";
            this.uiButtonPreviousStep.Size = new System.Drawing.Size(94, 34);
            this.uiButtonPreviousStep.TabIndex = 3;
            this.uiButtonPreviousStep.Text = "$Indietro";
            this.uiButtonPreviousStep.Click += new System.EventHandler(this.uiButtonPreviousStep_Click);
            // 
            // btnMenu
            // 
            this.btnMenu.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnMenu.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnMenu.Icon = ((System.Drawing.Icon)(resources.GetObject("btnMenu.Icon")));
            this.btnMenu.Location = new System.Drawing.Point(819, 8);
            this.btnMenu.Name = "btnMenu";
            this.btnMenu.Size = new System.Drawing.Size(94, 34);
            this.btnMenu.TabIndex = 7;
            this.btnMenu.Text = "$Home";
            this.btnMenu.Click += new System.EventHandler(this.btnMenu_Click);
            // 
            // uiButtonInfo
            // 
            this.uiButtonInfo.ButtonStyle = Janus.Windows.EditControls.ButtonStyle.ToggleButton;
            this.uiCommandManager.SetContextMenu(this.uiButtonInfo, this.uiContextMenuInfo);
            this.uiButtonInfo.DropDownContextMenu = this.uiContextMenuInfo;
            this.uiButtonInfo.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.uiButtonInfo.Icon = ((System.Drawing.Icon)(resources.GetObject("uiButtonInfo.Icon")));
            this.uiButtonInfo.Location = new System.Drawing.Point(3, 8);
            this.uiButtonInfo.Name = "uiButtonInfo";
            this.uiButtonInfo.Size = new System.Drawing.Size(41, 34);
            this.uiButtonInfo.TabIndex = 8;
            // 
            // btnDownloadExtra
            // 
            this.btnDownloadExtra.Dock = System.Windows.Forms.DockStyle.Fill;
            this.btnDownloadExtra.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnDownloadExtra.Icon = ((System.Drawing.Icon)(resources.GetObject("btnDownloadExtra.Icon")));
            this.btnDownloadExtra.Location = new System.Drawing.Point(450, 8);
            this.btnDownloadExtra.Name = "btnDownloadExtra";
            this.btnDownloadExtra.Size = new System.Drawing.Size(94, 34);
            this.btnDownloadExtra.TabIndex = 9;
            this.btnDownloadExtra.Text = "Dwn Extra";
            this.btnDownloadExtra.Click += new System.EventHandler(this.btnDownloadExtra_Click);
            // 
            // uiButtonSaveAs
            // 
            this.uiButtonSaveAs.Dock = System.Windows.Forms.DockStyle.Fill;
            this.uiButtonSaveAs.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.uiButtonSaveAs.Icon = ((System.Drawing.Icon)(resources.GetObject("uiButtonSaveAs.Icon")));
            this.uiButtonSaveAs.Location = new System.Drawing.Point(250, 8);
            this.uiButtonSaveAs.Name = "uiButtonSaveAs";
            this.uiButtonSaveAs.Size = new System.Drawing.Size(94, 34);
            this.uiButtonSaveAs.TabIndex = 10;
            this.uiButtonSaveAs.Text = "$Salva con nome...";
            this.uiButtonSaveAs.Click += new System.EventHandler(this.uiButtonSaveAs_Click);
            // 
            // MainForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(195)))), ((int)(((byte)(218)))), ((int)(((byte)(249)))));
            this.ClientSize = new System.Drawing.Size(1016, 734);
            this.Controls.Add(this.TopRebar1);
            this.Controls.Add(this.tableLayoutPanelMain);
            this.Controls.Add(this.uiStatusBar);
            this.DoubleBuffered = true;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MinimumSize = new System.Drawing.Size(800, 600);
            this.Name = "MainForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "$TiIntMM";
            this.Load += new System.EventHandler(this.MainForm_Load);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.MainForm_FormClosing);
            this.ResizeEnd += new System.EventHandler(this.MainForm_ResizeEnd);
            this.tableLayoutPanelMain.ResumeLayout(false);
            this.tableLayoutPanelMain.PerformLayout();
            tableLayoutPanelHeader.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.uiContextMenuInfo)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.uiCommandManager)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.BottomRebar1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.uiContextMenuNewPrj)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.LeftRebar1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.RightRebar1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.TopRebar1)).EndInit();
            this.tabControlMain.ResumeLayout(false);
            this.tabPageStartMenu.ResumeLayout(false);
            this.tableLPCScreen.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.Image)).EndInit();
            this.tabPageIrGestManagement.ResumeLayout(false);
            this.tabPageIrExitsManagement.ResumeLayout(false);
            this.tabPageIrSequenceManagement.ResumeLayout(false);
            this.tabPageIrScenarios.ResumeLayout(false);
            this.tabPageCtxConfig.ResumeLayout(false);
            this.tabPageGeneralParameters.ResumeLayout(false);
            this.tableLayoutPanelFooter.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion

        #endregion
	}
}
