/*
 * Shows the name and the localized version in a borderless, centered window. On Load a one-shot
 * timer is started unless NoTimer is set, and its first tick stops the timer and closes the form.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace calravia.TiIntMM
{
    /// <summary>
    /// The software name and version. At start (startup true) it tells that the program is
    /// loading; its timer closes it, unless NoTimer is set, in which case a click closes it.
    /// </summary>
    public class Splash : Form
    {
        /// <summary>
        /// Milliseconds the splash stays up, used as the timer interval: 2 seconds.
        /// </summary>
        private const int Duration = 2000;

        private Timer timer;
        private Label labelName;
        private Label labelVersion;
        private Label labelStatus;
        private bool _noTimer;

        /// <summary>
        /// When set, the splash stays until it is clicked.
        /// </summary>
        public bool NoTimer
        {
            get { return _noTimer; }
            set { _noTimer = value; }
        }

        public Splash(bool startup)
        {
            InitializeComponent();
            labelName.Text = ConfiguratorAttributes.SoftwareName;
            labelVersion.Text = GenericUtility.RM.GetString("tiintmm.splash.version", ConfiguratorAttributes.SoftwareVersion);
            labelStatus.Text = startup ? GenericUtility.RM.GetString("tiintmm.splash.loading") : string.Empty;
        }

        private void Splash_Load(object sender, EventArgs e)
        {
            // NoTimer is read only here, so it must be set before the form is shown to take
            // effect.
            if (_noTimer)
                return;
            timer.Interval = Duration;
            timer.Start();
        }

        private void timer_Tick(object sender, EventArgs e)
        {
            // Stopped before closing so no second tick fires.
            timer.Stop();
            Close();
        }

        /// <summary>
        /// The labels are wired to this handler too, since a click on a label does not reach the
        /// form's own Click.
        /// </summary>
        private void Splash_Click(object sender, EventArgs e)
        {
            if (_noTimer)
                Close();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
                timer.Dispose();
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.timer = new Timer();
            this.labelName = new Label();
            this.labelVersion = new Label();
            this.labelStatus = new Label();
            this.SuspendLayout();

            this.timer.Tick += new EventHandler(this.timer_Tick);

            this.labelName.Font = new Font("Arial", 24F, FontStyle.Bold);
            this.labelName.ForeColor = Color.RoyalBlue;
            this.labelName.Location = new Point(20, 40);
            this.labelName.Name = "labelName";
            this.labelName.Size = new Size(360, 45);
            this.labelName.TextAlign = ContentAlignment.MiddleCenter;
            this.labelName.Click += new EventHandler(this.Splash_Click);

            this.labelVersion.Font = new Font("Tahoma", 9F);
            this.labelVersion.Location = new Point(20, 95);
            this.labelVersion.Name = "labelVersion";
            this.labelVersion.Size = new Size(360, 20);
            this.labelVersion.TextAlign = ContentAlignment.MiddleCenter;
            this.labelVersion.Click += new EventHandler(this.Splash_Click);

            this.labelStatus.Font = new Font("Tahoma", 8.25F);
            this.labelStatus.Location = new Point(20, 150);
            this.labelStatus.Name = "labelStatus";
            this.labelStatus.Size = new Size(360, 20);
            this.labelStatus.TextAlign = ContentAlignment.MiddleCenter;
            this.labelStatus.Click += new EventHandler(this.Splash_Click);

            this.BackColor = Color.FromArgb(195, 218, 249);
            this.ClientSize = new Size(400, 200);
            this.Controls.AddRange(new Control[] { this.labelName, this.labelVersion, this.labelStatus });
            this.FormBorderStyle = FormBorderStyle.None;
            this.Name = "Splash";
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Load += new EventHandler(this.Splash_Load);
            this.Click += new EventHandler(this.Splash_Click);
            this.ResumeLayout(false);
        }
    }
}
