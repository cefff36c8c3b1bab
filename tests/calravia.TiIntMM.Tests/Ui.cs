using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using calravia.TiIntMM.Managers;

namespace calravia.TiIntMM.Tests
{
    /// <summary>
    /// Test helper: the configurator started by its own Program.Main, on a UI thread of its own, and the
    /// modal dialogs it opens answered in order by the handlers given to Answer.
    /// </summary>
    internal static class Ui
    {
        private static MainForm _form;
        private static readonly object Lock = new object();
        private static readonly Queue<Func<Form, bool>> Answers = new Queue<Func<Form, bool>>();

        public static MainForm Form
        {
            get
            {
                lock (Lock)
                {
                    if (_form == null)
                        Start();
                    return _form;
                }
            }
        }

        /// <summary>
        /// What the start showed, in order: each form's name, the main form's with the title of its page.
        /// </summary>
        public static readonly List<string> Shown = new List<string>();

        /// <summary>
        /// Program.Main on a UI thread of its own, as at a first start (no language kept in the
        /// user ini); ready once the main form it runs is shown.
        /// </summary>
        private static void Start()
        {
            new AMS.Profile.Ini(Path.Combine(AppFolderManager.GetFolder(FolderType.iniFolder), ConfiguratorAttributes.SoftwareName + ".ini")).SetValue("Utility", "Language", null);
            Exception error = null;
            ManualResetEvent ready = new ManualResetEvent(false);
            Thread thread = new Thread(() =>
            {
                System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer();
                timer.Interval = 100;
                timer.Tick += Tick;
                timer.Start();
                List<Form> seen = new List<Form>();
                EventHandler idle = null;
                idle = (s, e) =>
                {
                    foreach (Form f in Application.OpenForms)
                    {
                        if (!f.Visible || seen.Contains(f))
                            continue;
                        seen.Add(f);
                        if (!(f is MainForm))
                        {
                            Shown.Add(f.Name);
                            continue;
                        }
                        Shown.Add(f.Name + ": " + f.Controls.Find("tabControlMain", true)[0].Controls[0].Text);
                        _form = (MainForm)f;
                        Application.Idle -= idle;
                        ready.Set();
                    }
                };
                Application.Idle += idle;
                try
                {
                    typeof(MainForm).Assembly.EntryPoint.Invoke(null, new object[] { new string[0] });
                }
                catch (Exception e)
                {
                    error = e;
                    ready.Set();
                }
            });
            thread.SetApartmentState(ApartmentState.STA);
            thread.IsBackground = true;
            thread.Start();
            if (!ready.WaitOne(TimeSpan.FromSeconds(60)))
                throw new TimeoutException("the main form did not show");
            if (error != null)
                throw new Exception("start failed", error);
        }

        /// <summary>
        /// Messages nobody expected: their text, the box closed.
        /// </summary>
        public static readonly List<string> Unexpected = new List<string>();

        /// <summary>
        /// Runs action on the UI thread, the dialogs it opens answered by handlers in order.
        /// </summary>
        public static void Do(Action action, params Func<Form, bool>[] handlers)
        {
            MainForm form = Form;
            Exception error = null;
            IAsyncResult done = form.BeginInvoke((MethodInvoker)delegate
            {
                Answers.Clear();
                foreach (Func<Form, bool> h in handlers)
                    Answers.Enqueue(h);
                try { action(); }
                catch (Exception e) { error = e; }
            });
            if (!done.AsyncWaitHandle.WaitOne(TimeSpan.FromSeconds(60)))
                throw new TimeoutException("UI action did not end");
            form.EndInvoke(done);
            if (error != null)
                throw new Exception("UI action failed", error);
        }

        public static T Get<T>(Func<T> func)
        {
            T result = default(T);
            Do(() => { result = func(); });
            return result;
        }

        private static void Tick(object sender, EventArgs e)
        {
            List<Form> open = new List<Form>();
            foreach (Form f in Application.OpenForms)
            {
                if (f != _form && f.Visible)
                    open.Insert(0, f);
            }
            if (open.Count == 0)
                return;
            Form top = open[0];
            if (Answers.Count > 0 && Answers.Peek()(top))
            {
                Answers.Dequeue();
                return;
            }
            if (top.GetType().Name == "MessageBoxForm")
            {
                Unexpected.Add(MessageText(top));
                top.DialogResult = DialogResult.Cancel;
            }
        }

        /// <summary>
        /// Caption and text of a message box (Mono keeps the text in the field msgbox_text).
        /// </summary>
        private static string MessageText(Form box)
        {
            FieldInfo text = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance);
            return box.Text + ": " + (text == null ? string.Empty : text.GetValue(box) as string);
        }

        #region Handlers

        public static Func<Form, bool> WorkingMode(string radioButton)
        {
            return f =>
            {
                if (!(f is WorkingModeForm)) return false;
                ((RadioButton)f.Controls.Find(radioButton, true)[0]).Checked = true;
                ((Button)f.Controls.Find("uiButtonEnd", true)[0]).PerformClick();
                return true;
            };
        }

        public static Func<Form, bool> NewProject(string name, string folder)
        {
            return f =>
            {
                if (!(f is calravia.TiIntMM.Utility.NewProject)) return false;
                f.Controls.Find("textBoxName", true)[0].Text = name;
                f.Controls.Find("textBoxPath", true)[0].Text = folder;
                // Clicked after this tick: a refusal's message box is then answered by the next ones.
                f.BeginInvoke((MethodInvoker)((Button)f.Controls.Find("buttonOk", true)[0]).PerformClick);
                return true;
            };
        }

        /// <summary>
        /// Answers a message box, handing its text to seen when given.
        /// </summary>
        public static Func<Form, bool> Message(DialogResult answer, Action<string> seen = null)
        {
            return f =>
            {
                if (f.GetType().Name != "MessageBoxForm") return false;
                if (seen != null) seen(MessageText(f));
                f.DialogResult = answer;
                return true;
            };
        }

        /// <summary>
        /// Picks path in the open or save file dialog.
        /// </summary>
        public static Func<Form, bool> FileDialog(string path)
        {
            int ticks = 0;
            return f =>
            {
                if (f.GetType().Name != "DialogForm") return false;
                // The dialog fills its boxes once shown: answer a few ticks later.
                if (ticks++ < 5) return false;
                // Mono's file dialog: the file-name box is the last plain combo box.
                ComboBox fileName = null;
                foreach (Control c in f.Controls)
                {
                    if (c.GetType() == typeof(ComboBox))
                        fileName = (ComboBox)c;
                }
                fileName.Text = path;
                f.AcceptButton.PerformClick();
                return true;
            };
        }

        #endregion
    }
}
