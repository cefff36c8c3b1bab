/*
 * A modal dialog that collects a project name and an existing parent folder. The header text
 * depends on the context, and the folder box starts at the given default and can be edited by hand
 * or through the browse button. OK checks both inputs; on a refusal it shows an error box and
 * keeps the dialog open, and otherwise it fills FilePath and FileName and closes with
 * DialogResult.OK. Cancel closes with DialogResult.Cancel and leaves both empty.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace calravia.TiIntMM.Utility
{
    /// <summary>
    /// Asks the name and the folder of a project, for a new project or for the configuration just
    /// uploaded from the device. On OK, FilePath is the project's own folder (folder\name) and
    /// FileName the project file's name (name.extension).
    /// </summary>
    public class NewProject : Form
    {
        /// <summary>
        /// Empty until OK succeeds, so a caller must check DialogResult before using FilePath or
        /// FileName.
        /// </summary>
        private string _filePath = string.Empty;
        private string _fileName = string.Empty;
        /// <summary>
        /// Set before InitializeComponent; only the OK handler reads it, to build FileName.
        /// </summary>
        private string _extension;

        private Label labelHeader;
        private Label labelName;
        private TextBox textBoxName;
        private Label labelPath;
        private TextBox textBoxPath;
        private Button buttonBrowse;
        private Button buttonOk;
        private Button buttonCancel;
        private FolderBrowserDialog folderBrowserDialog;

        public string FilePath
        {
            get { return _filePath; }
        }

        public string FileName
        {
            get { return _fileName; }
        }

        public NewProject(NewProjectContext context, string defaultFolder, string extension)
        {
            _extension = extension;
            InitializeComponent();
            InitCaptions(context);
            textBoxPath.Text = defaultFolder;
        }

        private void InitCaptions(NewProjectContext context)
        {
            Text = GenericUtility.RM.GetString("tiintmm.newProjectForm.title");
            labelHeader.Text = GenericUtility.RM.GetString(context == NewProjectContext.afterUpload
                ? "tiintmm.newProjectForm.header.afterUpload.text"
                : "tiintmm.newProjectForm.header.text");
            labelName.Text = GenericUtility.RM.GetString("tiintmm.newProjectForm.labelName.text");
            labelPath.Text = GenericUtility.RM.GetString("tiintmm.newProjectForm.labelPath.text");
            buttonOk.Text = GenericUtility.RM.GetString("tiintmm.newProjectForm.buttonOk.text");
            buttonCancel.Text = GenericUtility.RM.GetString("tiintmm.newProjectForm.buttonCancel.text");
        }

        private void buttonBrowse_Click(object sender, EventArgs e)
        {
            // The browser opens on whatever folder is typed, and cancelling it leaves the text
            // unchanged.
            folderBrowserDialog.SelectedPath = textBoxPath.Text;
            if (folderBrowserDialog.ShowDialog(this) == DialogResult.OK)
                textBoxPath.Text = folderBrowserDialog.SelectedPath;
        }

        private void buttonOk_Click(object sender, EventArgs e)
        {
            // Trimmed, so leading or trailing blanks are neither checked nor used in the paths.
            string name = textBoxName.Text.Trim();
            if (!GenericUtility.CheckProjectName(name))
            {
                MessageBox.Show(this, GenericUtility.RM.GetString("tiintmm.newProjectForm.err.wrongProjectName"),
                    GenericUtility.RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }
            // The parent folder must already exist; the project folder itself is only combined
            // into a path here and is not created by this dialog.
            if (!Directory.Exists(textBoxPath.Text))
            {
                MessageBox.Show(this, GenericUtility.RM.GetString("tiintmm.newProjectForm.err.wrongFolderName"),
                    GenericUtility.RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }

            // For example, folder D:\Work, name Alpha and extension ext give FilePath
            // D:\Work\Alpha and FileName Alpha.ext.
            _filePath = Path.Combine(textBoxPath.Text, name);
            _fileName = name + "." + _extension;
            DialogResult = DialogResult.OK;
            Close();
        }

        private void buttonCancel_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
            Close();
        }

        /// <summary>
        /// The refusals' message boxes are owned by the dialog: disposed as it closes, while it is
        /// whole, not later by the finalizer.
        /// </summary>
        protected override void OnFormClosed(FormClosedEventArgs e)
        {
            foreach (Form owned in OwnedForms)
                owned.Dispose();
            base.OnFormClosed(e);
        }

        private void InitializeComponent()
        {
            this.labelHeader = new Label();
            this.labelName = new Label();
            this.textBoxName = new TextBox();
            this.labelPath = new Label();
            this.textBoxPath = new TextBox();
            this.buttonBrowse = new Button();
            this.buttonOk = new Button();
            this.buttonCancel = new Button();
            this.folderBrowserDialog = new FolderBrowserDialog();
            this.SuspendLayout();

            this.labelHeader.Font = new Font("Tahoma", 9.75F, FontStyle.Bold);
            this.labelHeader.Location = new Point(12, 9);
            this.labelHeader.Name = "labelHeader";
            this.labelHeader.Size = new Size(456, 40);

            this.labelName.Location = new Point(12, 60);
            this.labelName.Name = "labelName";
            this.labelName.Size = new Size(120, 20);
            this.textBoxName.Location = new Point(140, 58);
            this.textBoxName.MaxLength = 60;
            this.textBoxName.Name = "textBoxName";
            this.textBoxName.Size = new Size(328, 20);

            this.labelPath.Location = new Point(12, 92);
            this.labelPath.Name = "labelPath";
            this.labelPath.Size = new Size(120, 20);
            this.textBoxPath.Location = new Point(140, 90);
            this.textBoxPath.Name = "textBoxPath";
            this.textBoxPath.Size = new Size(296, 20);
            this.buttonBrowse.Location = new Point(442, 89);
            this.buttonBrowse.Name = "buttonBrowse";
            this.buttonBrowse.Size = new Size(26, 22);
            this.buttonBrowse.Text = "...";
            this.buttonBrowse.Click += new EventHandler(this.buttonBrowse_Click);

            this.buttonOk.Location = new Point(292, 130);
            this.buttonOk.Name = "buttonOk";
            this.buttonOk.Size = new Size(85, 25);
            this.buttonOk.Click += new EventHandler(this.buttonOk_Click);
            this.buttonCancel.Location = new Point(383, 130);
            this.buttonCancel.Name = "buttonCancel";
            this.buttonCancel.Size = new Size(85, 25);
            this.buttonCancel.Click += new EventHandler(this.buttonCancel_Click);

            this.AcceptButton = this.buttonOk;
            this.CancelButton = this.buttonCancel;
            this.ClientSize = new Size(480, 167);
            this.Controls.AddRange(new Control[] { this.labelHeader, this.labelName, this.textBoxName, this.labelPath,
                this.textBoxPath, this.buttonBrowse, this.buttonOk, this.buttonCancel });
            this.Font = new Font("Tahoma", 8.25F);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "NewProject";
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
