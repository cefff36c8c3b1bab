using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using calravia.TiIntMM.IRManagement.Internationalization;
using calravia.TiIntMM.IRManagement.Service;
using calravia.TiIntMM.Managers;

namespace calravia.TiIntMM.IRManagement.GUI
{
    /// <summary>
    /// Base of the IR steps' components: each edits the project's IR data, read when the component
    /// is made and written back to the system folder by SaveConf, and tells its manager that the
    /// project is modified.
    /// </summary>
    abstract class IRStepComponent : UserControl
    {
        protected IRProjectData _data;

        public event ProjectModifiedEventHandler ProjectModified;

        protected IRStepComponent()
        {
            this.Dock = DockStyle.Fill;
            this.BackColor = Color.WhiteSmoke;
            // Not the Transparent fore colour of the main layout, which some step pages pass on.
            this.ForeColor = Color.Black;
            _data = IRProjectData.Load(null);
        }

        /// <summary>
        /// Writes the step's data in the system folder, as it is after the last change.
        /// </summary>
        public void SaveConf()
        {
            _data.Save();
        }

        /// <summary>
        /// The step is valid when CheckStep finds no error.
        /// </summary>
        public bool IsStepValid(object sender, out List<String> stepErrors)
        {
            stepErrors = new List<String>();
            CheckStep(stepErrors);
            return stepErrors.Count == 0;
        }

        protected abstract void CheckStep(List<String> errors);

        /// <summary>
        /// A change made by the user: the project is marked modified.
        /// </summary>
        protected void OnModified()
        {
            if (ProjectModified != null)
                ProjectModified(this, null);
        }

        protected void ShowError(string message)
        {
            MessageBox.Show(this, message, Localize.RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        protected static string S(string key, params object[] args)
        {
            return Localize.RM.GetString(key, args);
        }

        protected Button AddButton(Control parent, string key, int x, int y, EventHandler click)
        {
            Button button = new Button();
            button.Text = S(key);
            button.SetBounds(x, y, 150, 25);
            button.Click += click;
            parent.Controls.Add(button);
            return button;
        }

        protected static T Place<T>(Control parent, T control, int x, int y, int width, int height) where T : Control
        {
            control.SetBounds(x, y, width, height);
            parent.Controls.Add(control);
            return control;
        }
    }
}
