/*
 * Exercises the configurator through MainForm's non-public handlers, invoked by reflection with a
 * null sender. Answers stand in for the user on each dialog, returning true once they have acted
 * and false for other forms. Buttons are reached by the name + "_Click" convention. Info menu
 * entries are reached by passing a UICommand built from the entry's key to the command manager's
 * handler. State is shared between tests through TiIntMMHelper's controller and managers, so a
 * test that changes module validity puts it back. Navigation order is also checked on standalone
 * WizardManager instances, one working mode at a time.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using calravia.TiIntMM.Managers;
using calravia.TiIntMM.Utility;
using Janus.Windows.UI.CommandBars;
using Xunit;

namespace calravia.TiIntMM.Tests
{
    /// <summary>
    /// The configurator's jobs, driven through MainForm's own handlers as Program starts it.
    /// </summary>
    public class ConfiguratorTests
    {
        private static string NewFolder()
        {
            // A GUID in format "N" names the folder, so no test reuses one.
            string folder = Path.Combine(Path.GetTempPath(), "tiintmm-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(folder);
            return folder;
        }

        /// <summary>
        /// Clicks a MainForm button through its handler, answering the dialogs it opens.
        /// </summary>
        private static void Click(string button, params Func<Form, bool>[] answers)
        {
            // A handler missing from MainForm gives null here, and Invoke then throws.
            MethodInfo handler = typeof(MainForm).GetMethod(button + "_Click", BindingFlags.NonPublic | BindingFlags.Instance);
            Ui.Do(() => handler.Invoke(Ui.Form, new object[] { null, EventArgs.Empty }), answers);
        }

        /// <summary>
        /// Picks a command of the Info menu, answering the dialogs it opens.
        /// </summary>
        private static void Command(string key, params Func<Form, bool>[] answers)
        {
            MethodInfo command = typeof(MainForm).GetMethod("uiCommandManager_CommandClick", BindingFlags.NonPublic | BindingFlags.Instance);
            // Only the key selects the action, so a UICommand built from the key is enough for the
            // handler.
            Ui.Do(() => command.Invoke(Ui.Form, new object[] { null, new CommandEventArgs(new UICommand(key)) }), answers);
        }

        /// <summary>
        /// Home, then New: the start menu holds the New button.
        /// </summary>
        private static void NewProject(string radioButton, string name, string folder)
        {
            Click("btnMenu");
            Click("btnNew", Ui.WorkingMode(radioButton), Ui.NewProject(name, folder));
        }

        [Fact]
        public void Start_ShowsTheSplashThenTheStartMenu()
        {
            Assert.NotNull(Ui.Form);
            // Start-up is expected to show the splash first, then the main form at its start menu.
            Assert.Equal(new[] { "Splash", "MainForm: Menu iniziale" }, Ui.Shown);
        }

        [Fact]
        public void Info_ShowsTheSplashUntilClicked()
        {
            string[] seen = null;
            int ticks = 0;
            Command("info", f =>
            {
                // Past the start splash's two seconds it is still open.
                if (!(f is Splash) || ticks++ < 25) return false;
                // The three labels are read before the click, because the test expects that click
                // to close the splash.
                seen = new[] { "labelName", "labelVersion", "labelStatus" }.Select(n => f.Controls[n].Text).ToArray();
                // OnClick is protected, so reflection raises the label's Click as a user's click
                // would.
                typeof(Control).GetMethod("OnClick", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(f.Controls["labelName"], new object[] { EventArgs.Empty });
                return true;
            });
            // The status label is expected to be empty on the Info splash.
            Assert.Equal(new[] { "TiIntMM", "Versione 1.0.0", "" }, seen);
        }

        [Fact]
        public void Language_ChangesTheCaptions()
        {
            // Builds an answer for ChooseLanguage that selects the given entry and presses OK.
            Func<string, Func<Form, bool>> choose = language => f =>
            {
                if (!(f is ChooseLanguage)) return false;
                ((ListBox)f.Controls.Find("listBoxLanguages", true)[0]).SelectedItem = language;
                ((Button)f.Controls.Find("buttonOk", true)[0]).PerformClick();
                return true;
            };
            Func<string> exit = () => Ui.Get(() => Ui.Form.Controls.Find("uiButtonExit", true)[0].Text);
            // Going to English and then back to Italiano checks that the Exit caption follows the
            // language both ways.
            Command("language", choose("English"));
            Assert.Equal("Exit", exit());
            Command("language", choose("Italiano"));
            Assert.Equal("Esci", exit());
        }

        [Fact]
        public void NewThenSaveThenOpen_GivesBackTheProjectAndItsMode()
        {
            string folder = NewFolder();
            // An empty name refused first, then the project made.
            string refused = null;
            Click("btnMenu");
            // The empty name is refused by a message, which is answered OK with its text kept. The
            // name alpha is then given to the next new-project form.
            Click("btnNew", Ui.WorkingMode("radioButton3"), Ui.NewProject(string.Empty, folder),
                Ui.Message(DialogResult.OK, text => refused = text), Ui.NewProject("alpha", folder));
            Assert.Contains("Nome di progetto non valido", refused);
            Click("uiButtonSave");
            // Saving writes the project as folder\alpha\alpha.mmprj.
            string prjFile = Path.Combine(folder, "alpha", "alpha.mmprj");
            Assert.True(File.Exists(prjFile));
            Assert.False(Ui.Get(() => TiIntMMHelper.PrjManager.IsModified()));

            // radioButton1 gives withoutIR, while alpha was made with radioButton3, which gives
            // mce.
            NewProject("radioButton1", "beta", folder);
            Assert.Equal(WorkingMode.withoutIR, Ui.Get(() => TiIntMMHelper.Controller.GetWorkingMode()));

            Click("btnMenu");
            Click("btnOpen", Ui.FileDialog(prjFile));
            // Opening alpha brings back mce, which starts at Device configuration with no pending
            // changes.
            Assert.Equal(WorkingMode.mce, Ui.Get(() => TiIntMMHelper.Controller.GetWorkingMode()));
            Assert.Equal(WizardManager.WizardStep.DeviceConfiguration, Ui.Get(() => TiIntMMHelper.WizardManager.GetCurrentStep()));
            Assert.False(Ui.Get(() => TiIntMMHelper.PrjManager.IsModified()));
            // The project opened before this one was saved on leaving it.
            Assert.True(File.Exists(Path.Combine(folder, "beta", "beta.mmprj")));
        }

        [Fact]
        public void SaveAs_WritesTheProjectWhereChosen()
        {
            NewProject("radioButton3", "delta", NewFolder());
            string other = Path.Combine(NewFolder(), "delta2.mmprj");
            // The file dialog answer names a path in another folder, and the save is expected
            // there.
            Click("uiButtonSaveAs", Ui.FileDialog(other));

            Assert.True(File.Exists(other));
            Assert.False(Ui.Get(() => TiIntMMHelper.PrjManager.IsModified()));
        }

        [Fact]
        public void DefaultFolder_IsProposedByTheNextNew()
        {
            string folder = NewFolder();
            // The folder typed into DefaultFolder is confirmed with its End button.
            Command("defaultFolder", f =>
            {
                if (!(f is DefaultFolder)) return false;
                f.Controls.Find("editBoxFilePath", true)[0].Text = folder;
                ((Button)f.Controls.Find("uiButtonEnd", true)[0]).PerformClick();
                return true;
            });

            string proposed = null;
            Click("btnMenu");
            // The path is read, then the form is cancelled, so no project is made.
            Click("btnNew", Ui.WorkingMode("radioButton1"), f =>
            {
                if (!(f is calravia.TiIntMM.Utility.NewProject)) return false;
                proposed = f.Controls.Find("textBoxPath", true)[0].Text;
                ((Button)f.Controls.Find("buttonCancel", true)[0]).PerformClick();
                return true;
            });
            Assert.Equal(folder, proposed);
        }

        [Fact]
        public void Navigation_FollowsTheStepsOfEachWorkingMode()
        {
            // Each list holds the steps seen while Forward is pressed once per entry. withoutIR
            // and mce end with DeviceConfiguration twice, since Forward at the last step reports
            // that step again.
            Dictionary<WorkingMode, WizardManager.WizardStep[]> expected = new Dictionary<WorkingMode, WizardManager.WizardStep[]>
            {
                { WorkingMode.withoutIR, new[] { WizardManager.WizardStep.IRCtxManagement, WizardManager.WizardStep.BTGUI, WizardManager.WizardStep.DeviceConfiguration, WizardManager.WizardStep.DeviceConfiguration } },
                { WorkingMode.withIR, new[] { WizardManager.WizardStep.IRGestManagement, WizardManager.WizardStep.IRExitsManagement, WizardManager.WizardStep.IRSequenceManagement, WizardManager.WizardStep.IRScenarios, WizardManager.WizardStep.IRCtxManagement, WizardManager.WizardStep.BTGUI, WizardManager.WizardStep.DeviceConfiguration } },
                { WorkingMode.mce, new[] { WizardManager.WizardStep.DeviceConfiguration, WizardManager.WizardStep.DeviceConfiguration } },
            };
            foreach (KeyValuePair<WorkingMode, WizardManager.WizardStep[]> mode in expected)
            {
                // A fresh WizardManager per mode leaves the shared one untouched.
                WizardManager wizard = new WizardManager();
                List<WizardManager.WizardStep> seen = new List<WizardManager.WizardStep>();
                // Subscribing before SetWorkingMode means the assertion also expects the mode
                // change to add nothing to seen.
                wizard.StepChanged += step => seen.Add(step);
                wizard.SetWorkingMode(mode.Key);
                foreach (WizardManager.WizardStep step in mode.Value)
                    wizard.Navigate(WizardManager.NavigationTarget.Forward);
                Assert.Equal(mode.Value, seen.ToArray());

                wizard.Navigate(WizardManager.NavigationTarget.Back);
                // Back from the last step is expected at BTGUI for both IR modes, and at the start
                // menu for mce, which has a single step.
                Assert.Equal(mode.Key == WorkingMode.mce ? WizardManager.WizardStep.StartMenu : WizardManager.WizardStep.BTGUI, wizard.GetCurrentStep());
                wizard.Navigate(WizardManager.NavigationTarget.Home);
                Assert.Equal(WizardManager.WizardStep.StartMenu, wizard.GetCurrentStep());
            }
        }

        [Fact]
        public void AnInvalidModule_BlocksNext()
        {
            // Going Home first gives a known starting step, whatever earlier tests left behind.
            Ui.Do(() => TiIntMMHelper.Controller.Navigate(WizardManager.NavigationTarget.Home, false));
            // The validity manager is a private field of the shared controller, reached by
            // reflection.
            object validity = typeof(TiIntMMController).GetField("_prjValidityManager", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(TiIntMMHelper.Controller);
            string shown = null;
            // With btgui marked invalid with one error, Forward must show a message, answered OK
            // with its text kept, instead of moving.
            Ui.Do(() =>
            {
                ((ProjectValidityManager)validity).SetComponentValidity(ProjectModules.btgui, false, new List<string> { "bad item" }, true);
                TiIntMMHelper.Controller.Navigate(WizardManager.NavigationTarget.Forward);
            }, Ui.Message(DialogResult.OK, text => shown = text));
            // Validity is restored at once so that later tests using the shared controller can
            // move forward.
            Ui.Do(() => ((ProjectValidityManager)validity).SetComponentValidity(ProjectModules.btgui, true, new List<string>(), true));

            Assert.NotNull(shown);
            Assert.Equal(WizardManager.WizardStep.StartMenu, Ui.Get(() => TiIntMMHelper.WizardManager.GetCurrentStep()));
        }

        [Fact]
        public void ExitWithUnsavedChanges_CancelKeepsTheProgramOpen()
        {
            NewProject("radioButton3", "gamma", NewFolder());
            // The flag is set directly so that Exit has changes to ask about.
            Ui.Do(() => TiIntMMHelper.PrjManager.SetPrjModified());
            string asked = null;
            // Answering Cancel to the prompt must leave the form visible and the changes pending.
            Click("uiButtonExit", Ui.Message(DialogResult.Cancel, text => asked = text));

            Assert.NotNull(asked);
            Assert.True(Ui.Get(() => Ui.Form.Visible));
            Assert.True(Ui.Get(() => TiIntMMHelper.PrjManager.IsModified()));
        }

        [Fact]
        public void AppFolderManager_CopiesAndEmptiesFolders()
        {
            Ui.Do(() =>
            {
                string tmp = AppFolderManager.GetFolder(FolderType.temporaryFolder);
                string system = AppFolderManager.GetFolder(FolderType.systemFolder);
                Directory.CreateDirectory(Path.Combine(tmp, "sub"));
                File.WriteAllText(Path.Combine(tmp, "sub", "a.txt"), "a");
                File.WriteAllText(Path.Combine(tmp, "b.txt"), "b");

                // The copy must keep the sub folder. ClearFolder then empties temporaryFolder but
                // leaves the folder itself.
                AppFolderManager.CopyFolder(FolderType.temporaryFolder, FolderType.systemFolder);
                AppFolderManager.ClearFolder(FolderType.temporaryFolder);

                Assert.Equal("a", File.ReadAllText(Path.Combine(system, "sub", "a.txt")));
                Assert.Equal("b", File.ReadAllText(Path.Combine(system, "b.txt")));
                Assert.True(Directory.Exists(tmp));
                Assert.Empty(Directory.GetFileSystemEntries(tmp));
            });
        }
    }
}
