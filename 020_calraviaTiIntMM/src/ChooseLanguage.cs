/*
 * Lets the user pick the program's language from the fixed table below and preselects the entry
 * whose code equals GenericUtility.Lang. OK, the Enter key or a double click on the list passes
 * the chosen code to GenericUtility.ChangeLanguage and closes the form with DialogResult.OK.
 * Cancel or Escape closes it with DialogResult.Cancel and changes nothing. The captions are read
 * from GenericUtility.RM when the form is built, so they show in the language that was current
 * then.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace calravia.TiIntMM
{
    /// <summary>
    /// Picks the language of the program among those its string table holds; OK applies it
    /// through GenericUtility.ChangeLanguage, which also keeps it for the next start.
    /// </summary>
    public class ChooseLanguage : Form
    {
        /// <summary>
        /// Language codes and the names shown for them.
        /// </summary>
        private static readonly string[][] Languages = new string[][]
        {
            new string[] { "it", "Italiano" },
            new string[] { "en", "English" }
        };

        private Label labelHeader;
        private ListBox listBoxLanguages;
        private Button buttonOk;
        private Button buttonCancel;

        public ChooseLanguage()
        {
            // This must come first, because it creates the controls whose captions are set below.
            InitializeComponent();
            Text = GenericUtility.RM.GetString("tiintmm.chooseLanguageForm.title");
            labelHeader.Text = GenericUtility.RM.GetString("tiintmm.chooseLanguageForm.header.text");
            buttonOk.Text = GenericUtility.RM.GetString("tiintmm.chooseLanguageForm.buttonOk.text");
            buttonCancel.Text = GenericUtility.RM.GetString("tiintmm.chooseLanguageForm.buttonCancel.text");
            foreach (string[] language in Languages)
            {
                // Items are added in table order, so a list index is also an index into Languages,
                // which buttonOk_Click relies on. A current code missing from the table leaves
                // nothing selected.
                listBoxLanguages.Items.Add(language[1]);
                if (language[0] == GenericUtility.Lang)
                    listBoxLanguages.SelectedIndex = listBoxLanguages.Items.Count - 1;
            }
        }

        private void buttonOk_Click(object sender, EventArgs e)
        {
            // With nothing selected, OK still closes with DialogResult.OK but leaves the language
            // as it was.
            if (listBoxLanguages.SelectedIndex >= 0)
                GenericUtility.ChangeLanguage(Languages[listBoxLanguages.SelectedIndex][0]);
            DialogResult = DialogResult.OK;
            Close();
        }

        private void buttonCancel_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
            Close();
        }

        private void InitializeComponent()
        {
            this.labelHeader = new Label();
            this.listBoxLanguages = new ListBox();
            this.buttonOk = new Button();
            this.buttonCancel = new Button();
            this.SuspendLayout();

            this.labelHeader.Location = new Point(12, 9);
            this.labelHeader.Name = "labelHeader";
            this.labelHeader.Size = new Size(256, 20);

            this.listBoxLanguages.Location = new Point(12, 34);
            this.listBoxLanguages.Name = "listBoxLanguages";
            this.listBoxLanguages.Size = new Size(256, 82);
            this.listBoxLanguages.DoubleClick += new EventHandler(this.buttonOk_Click);

            this.buttonOk.Location = new Point(92, 126);
            this.buttonOk.Name = "buttonOk";
            this.buttonOk.Size = new Size(85, 25);
            this.buttonOk.Click += new EventHandler(this.buttonOk_Click);
            this.buttonCancel.Location = new Point(183, 126);
            this.buttonCancel.Name = "buttonCancel";
            this.buttonCancel.Size = new Size(85, 25);
            this.buttonCancel.Click += new EventHandler(this.buttonCancel_Click);

            this.AcceptButton = this.buttonOk;
            this.CancelButton = this.buttonCancel;
            this.ClientSize = new Size(280, 163);
            this.Controls.AddRange(new Control[] { this.labelHeader, this.listBoxLanguages, this.buttonOk, this.buttonCancel });
            this.Font = new Font("Tahoma", 8.25F);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ChooseLanguage";
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.ResumeLayout(false);
        }
    }
}
