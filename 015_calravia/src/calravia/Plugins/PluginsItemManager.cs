using System;
using System.Drawing;
using System.Windows.Forms;

namespace calravia.Plugins
{
    /// <summary>Raised when the item manager's add button is pressed.</summary>
    public delegate void AddClickedEventHandler();

    /// <summary>Raised when the item manager's remove button is pressed.</summary>
    public delegate void DeleteClickedEventHandler();

    /// <summary>
    /// The add and remove buttons under a list plug-in's grid; the grid subscribes to AddClicked
    /// and DeleteClicked and adds or removes the items of its list.
    /// </summary>
    public class PluginsItemManager : UserControl, IPluginsFormElement
    {
        #region Members
        /// <summary>The item manager created last, the one of the editor being built or shown.</summary>
        internal static PluginsItemManager Current;

        public Button uiButtonAdd;
        public Button uiButtonRemove;

        public event AddClickedEventHandler AddClicked;
        public event DeleteClickedEventHandler DeleteClicked;
        #endregion Members

        #region Constructor
        public PluginsItemManager()
        {
            InitializeComponent();
            Current = this;
        }

        private void InitializeComponent()
        {
            this.uiButtonAdd = new Button();
            this.uiButtonRemove = new Button();
            this.SuspendLayout();
            //
            // uiButtonAdd
            //
            this.uiButtonAdd.Name = "uiButtonAdd";
            this.uiButtonAdd.Location = new Point(3, 3);
            this.uiButtonAdd.Size = new Size(90, 26);
            this.uiButtonAdd.Text = "+";
            this.uiButtonAdd.Click += new EventHandler(this.uiButtonAdd_Click);
            //
            // uiButtonRemove
            //
            this.uiButtonRemove.Name = "uiButtonRemove";
            this.uiButtonRemove.Location = new Point(99, 3);
            this.uiButtonRemove.Size = new Size(90, 26);
            this.uiButtonRemove.Text = "-";
            this.uiButtonRemove.Click += new EventHandler(this.uiButtonRemove_Click);
            //
            // PluginsItemManager
            //
            this.Controls.Add(this.uiButtonAdd);
            this.Controls.Add(this.uiButtonRemove);
            this.Name = "PluginsItemManager";
            this.Size = new Size(400, 32);
            this.MinimumSize = new Size(0, 32);
            this.ResumeLayout(false);
        }
        #endregion Constructor

        #region Event behavior
        private void uiButtonAdd_Click(object sender, EventArgs e)
        {
            if (AddClicked != null)
                AddClicked();
        }

        private void uiButtonRemove_Click(object sender, EventArgs e)
        {
            if (DeleteClicked != null)
                DeleteClicked();
        }
        #endregion Event behavior
    }
}
