using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using calravia.BtESUProtocol;
using calravia.BtESUWizard;
using calravia.BtESUWizard.steps;
using calravia.common.PropertyGrids;
using calravia.common.utils;
using VisualHint.SmartPropertyGrid;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace calravia.BtESUWizard.Tests
{
    /// <summary>
    /// Plays a user on the wizard window while an entry point shows it: a timer on the test thread
    /// runs the actions one after the other, records the steps shown, the message boxes (closed)
    /// and, at the end, the lines of the data transfer grid.
    /// </summary>
    internal class WizardDriver : IDisposable
    {
        private readonly Queue<Func<Form, bool>> _actions;
        private readonly Timer _timer = new Timer();
        private readonly DateTime _deadline = DateTime.Now.AddSeconds(40);
        public readonly List<string> Steps = new List<string>();
        public readonly List<string> Boxes = new List<string>();
        public List<string> Lines = new List<string>();
        public bool TimedOut;

        /// <summary>
        /// The text of Cancel once the operation has ended, in the run's language.
        /// </summary>
        public string CloseText = "Close";

        /// <summary>
        /// The answer given to the message boxes; None closes them.
        /// </summary>
        public DialogResult Answer;

        /// <summary>
        /// Last action: waits for the end of the operation, keeps the grid lines and closes.
        /// </summary>
        public static readonly Func<Form, bool> End = f => false;

        public WizardDriver(params Func<Form, bool>[] actions)
        {
            _actions = new Queue<Func<Form, bool>>(actions);
            _timer.Interval = 100;
            _timer.Tick += Tick;
            _timer.Start();
        }

        private void Tick(object sender, EventArgs e)
        {
            Form wiz = Application.OpenForms.OfType<FormBtESUWizard>().FirstOrDefault();
            foreach (Form other in Application.OpenForms.Cast<Form>().Where(f => !(f is FormBtESUWizard) && f.Visible).ToList())
            {
                Boxes.Add(other.Text + ": " + string.Join(" ", other.Controls.Cast<Control>().Select(c => c.Text)));
                if (Answer != DialogResult.None)
                    other.DialogResult = Answer;
                else
                    other.Close();
                return;
            }
            if (wiz == null || !wiz.Visible)
                return;
            Control step = Find(wiz, "panelSteps").Controls.Cast<Control>().FirstOrDefault(c => c.Visible);
            if (step != null)
            {
                string name = ((IStep)step).GetStepName().ToString();
                if (Steps.Count == 0 || Steps[Steps.Count - 1] != name)
                    Steps.Add(name);
            }
            if (DateTime.Now > _deadline)
            {
                TimedOut = true;
                _actions.Clear();
                wiz.Close();
                return;
            }
            if (_actions.Count > 0 && (_actions.Peek() == End ? WaitEndAndClose(wiz) : _actions.Peek()(wiz)))
                _actions.Dequeue();
        }

        public void Dispose()
        {
            _timer.Stop();
            _timer.Dispose();
        }

        #region Actions

        public static Control Find(Form f, string name)
        {
            return f.Controls.Find(name, true).First();
        }

        /// <summary>
        /// Waits for Next to be enabled (no search running), then clicks it once this tick is over,
        /// so a message box it opens is seen and closed by the next ticks.
        /// </summary>
        public static bool Next(Form f)
        {
            Button next = (Button)Find(f, "btnNext");
            if (!next.Enabled)
                return false;
            f.BeginInvoke(new MethodInvoker(next.PerformClick));
            return true;
        }

        public static Func<Form, bool> Set(string control, string text)
        {
            return f => { Find(f, control).Text = text; return true; };
        }

        public static Func<Form, bool> Check(string radio)
        {
            return f => { ((RadioButton)Find(f, radio)).Checked = true; return true; };
        }

        public static Func<Form, bool> Select(string list, int index)
        {
            return f => { ((ListControl)Find(f, list)).SelectedIndex = index; return true; };
        }

        /// <summary>
        /// Once the operation has ended (Cancel turned into Close), keeps the grid lines and closes.
        /// </summary>
        private bool WaitEndAndClose(Form f)
        {
            Button cancel = (Button)Find(f, "btnCancel");
            if (cancel.Text != CloseText)
                return false;
            PropertyEnumerator e = ((PrpProtocolOperations)Find(f, "prpProtocolOperations")).FirstProperty;
            for (; e.Property != null; e.MoveNext())
                Lines.Add(e.Property.DisplayName);
            cancel.PerformClick();
            return true;
        }

        #endregion

        #region Device and files

        /// <summary>
        /// A fresh folder for the simulated device and one for the run's files.
        /// </summary>
        public static string NewFolder(string name)
        {
            string d = Path.Combine(Path.GetTempPath(), "btesuwiz-tests", name + "-" + Guid.NewGuid().ToString("N").Substring(0, 8));
            Directory.CreateDirectory(d);
            return d;
        }

        public static void UseDevice(string folder)
        {
            Environment.SetEnvironmentVariable("BTESU_DEVICE_FOLDER", folder);
        }

        public static string DeviceValue(string folder, string key)
        {
            return File.ReadAllLines(Path.Combine(folder, "device.ini"))
                .Where(l => l.StartsWith(key + "=")).Select(l => l.Substring(key.Length + 1)).FirstOrDefault();
        }

        /// <summary>
        /// A zip of the given (entry path, text) pairs.
        /// </summary>
        public static string Zip(string folder, string name, string pwd, params string[] entries)
        {
            string src = Path.Combine(folder, name + ".src");
            List<BTUtil.MyZipEntry> list = new List<BTUtil.MyZipEntry>();
            for (int i = 0; i < entries.Length; i += 2)
            {
                string rel = Path.GetDirectoryName(entries[i]);
                string file = Path.Combine(Path.Combine(src, rel), Path.GetFileName(entries[i]));
                Directory.CreateDirectory(Path.GetDirectoryName(file));
                File.WriteAllText(file, entries[i + 1]);
                list.Add(new BTUtil.MyZipEntry(file, rel));
            }
            string zip = Path.Combine(folder, name);
            BTUtil.Zip(zip, pwd, list);
            return zip;
        }

        /// <summary>
        /// An extra archive of directory dir, as ExtraFileManager reads it.
        /// </summary>
        public static string Extra(string folder, int dir, string ver)
        {
            return Zip(folder, "extra" + dir + ".zip", "xp",
                dir + "/extra.xml", "<extra><id>" + dir + "</id><name>e" + dir + "</name><type>t</type><ver>" + ver +
                "</ver><sw><name>sw</name><ver>1.0.0</ver></sw></extra>");
        }

        #endregion
    }
}
