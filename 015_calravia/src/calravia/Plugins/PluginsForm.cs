using System;
using System.Drawing;
using System.Windows.Forms;

namespace calravia.Plugins
{
    /// <summary>
    /// Raised by PluginsForm when its confirm button is pressed.
    /// </summary>
    public delegate void ConfirmClickedEventHandler();

    /// <summary>
    /// The editor window of a plug-in: a table where the plug-in lays its elements
    /// (DrawFormElement) above the confirm and cancel buttons.
    /// </summary>
    /// <remarks>
    /// A new form resets the plug-in response to None; the cancel button sets Cancel and closes;
    /// the confirm button raises ConfirmClicked, and when a handler has accepted the values and
    /// closed the form the response is RESP_OK.
    /// </remarks>
    public class PluginsForm : Form
    {
        #region Members
        public Button uiButtonConfirm;
        public Button uiButtonCancel;
        private TableLayoutPanel uiTableLayoutPanel;
        private FlowLayoutPanel uiButtonsPanel;
        private bool _closing;
        private Response _response = Response.None;
        private readonly Form _previousForm;

        public event ConfirmClickedEventHandler ConfirmClicked;
        #endregion Members

        #region Constructor
        public PluginsForm()
        {
            InitializeComponent();
            // An editor opened from another editor's grid replaces it as PluginsUtility.GetForm
            // while it is open; the other one is current again once this one is closed.
            _previousForm = PluginsUtility.GetForm;
            PluginsUtility.SetResponse(Response.None);
        }

        private void InitializeComponent()
        {
            this.uiTableLayoutPanel = new TableLayoutPanel();
            this.uiButtonsPanel = new FlowLayoutPanel();
            this.uiButtonConfirm = new Button();
            this.uiButtonCancel = new Button();
            this.SuspendLayout();
            //
            // uiTableLayoutPanel
            //
            this.uiTableLayoutPanel.ColumnCount = 1;
            this.uiTableLayoutPanel.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100F));
            this.uiTableLayoutPanel.RowCount = 2;
            this.uiTableLayoutPanel.RowStyles.Add(new RowStyle(SizeType.Percent, 100F));
            this.uiTableLayoutPanel.RowStyles.Add(new RowStyle(SizeType.Absolute, 36F));
            this.uiTableLayoutPanel.Dock = DockStyle.Fill;
            this.uiTableLayoutPanel.Name = "uiTableLayoutPanel";
            //
            // uiButtonConfirm
            //
            this.uiButtonConfirm.Name = "uiButtonConfirm";
            this.uiButtonConfirm.Size = new Size(90, 26);
            this.uiButtonConfirm.Text = "Conferma";
            this.uiButtonConfirm.Click += new EventHandler(this.uiButtonConfirm_Click);
            //
            // uiButtonCancel
            //
            this.uiButtonCancel.Name = "uiButtonCancel";
            this.uiButtonCancel.Size = new Size(90, 26);
            this.uiButtonCancel.Text = "Annulla";
            this.uiButtonCancel.Click += new EventHandler(this.uiButtonCancel_Click);
            //
            // uiButtonsPanel
            //
            this.uiButtonsPanel.FlowDirection = FlowDirection.RightToLeft;
            this.uiButtonsPanel.Dock = DockStyle.Bottom;
            this.uiButtonsPanel.Height = 36;
            this.uiButtonsPanel.Name = "uiButtonsPanel";
            this.uiButtonsPanel.Controls.Add(this.uiButtonCancel);
            this.uiButtonsPanel.Controls.Add(this.uiButtonConfirm);
            //
            // PluginsForm
            //
            this.ClientSize = new Size(400, 300);
            this.Controls.Add(this.uiTableLayoutPanel);
            this.Controls.Add(this.uiButtonsPanel);
            this.CancelButton = this.uiButtonCancel;
            this.FormBorderStyle = FormBorderStyle.SizableToolWindow;
            this.MinimizeBox = false;
            this.MaximizeBox = false;
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.Name = "PluginsForm";
            this.ResumeLayout(false);
        }
        #endregion Constructor

        #region Properties
        /// <summary>The add button of the editor's item manager.</summary>
        public Button uiButtonAdd
        {
            get { return PluginsItemManager.Current.uiButtonAdd; }
        }

        /// <summary>The remove button of the editor's item manager.</summary>
        public Button uiButtonRemove
        {
            get { return PluginsItemManager.Current.uiButtonRemove; }
        }
        #endregion Properties

        #region Methods
        /// <summary>
        /// Lays element into the form's table at column and row, spanning rowSpan rows (the grid
        /// alone spans both rows; with an item manager the grid takes row 0 and the manager row 1).
        /// </summary>
        public void DrawFormElement(IPluginsFormElement element, int column, int row, int rowSpan)
        {
            Control control = (Control)element;
            control.Dock = DockStyle.Fill;
            this.uiTableLayoutPanel.Controls.Add(control, column, row);
            this.uiTableLayoutPanel.SetRowSpan(control, Math.Max(1, rowSpan));
        }

        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            base.OnFormClosing(e);
            _closing = !e.Cancel;
        }

        protected override void OnFormClosed(FormClosedEventArgs e)
        {
            base.OnFormClosed(e);
            PluginsUtility.RestoreForm(this, _previousForm);
            // closed without its buttons (X): not confirmed, whatever an inner editor answered
            PluginsUtility.SetResponse(_response);
        }

        protected override void Dispose(bool disposing)
        {
            // Under Mono a modal dialog disposed by its own button leaves its owner disabled.
            if (disposing && this.Modal && this.Visible) this.Close();
            PluginsUtility.RestoreForm(this, _previousForm);
            base.Dispose(disposing);
        }

        private void uiButtonConfirm_Click(object sender, EventArgs e)
        {
            if (ConfirmClicked != null)
                ConfirmClicked();

            // A handler that accepted the values closed or disposed the form; one that refused
            // them (and said why) left it open.
            if (_closing || this.IsDisposed || this.Disposing)
                PluginsUtility.SetResponse(Response.RESP_OK);
        }

        private void uiButtonCancel_Click(object sender, EventArgs e)
        {
            // Mono raises the close events of a modal form for its cancel button before this handler
            _response = Response.Cancel;
            PluginsUtility.SetResponse(_response);
            this.Close();
        }
        #endregion Methods
    }
}
