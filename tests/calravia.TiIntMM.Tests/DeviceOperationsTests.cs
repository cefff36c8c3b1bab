/*
 * Runs MainForm's device operations end to end. Each handler, found by its full name through
 * reflection, opens the BtESU wizard, and the Wizard answer walks it step by step until the
 * transfer has ended. The device is the folder named by BTESU_DEVICE_FOLDER, new for each test, so
 * assertions read the files left there. Restore copies of extra files live in the shared
 * configuration restore folder and in static ExtraFilesManager lists. RestoreCopy therefore
 * installs one and re-reads the lists, and a finally block removes it again. Results are checked
 * through FormBtESUWizard.OperationCompleted, the project files and the controller's working mode
 * and device info.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using calravia.BtESUProtocol;
using calravia.BtESUWizard;
using calravia.BtESUWizard.steps;
using calravia.common.PropertyGrids;
using calravia.common.utils;
using calravia.TiIntMM.Managers;
using calravia.TiIntMM.Utility;
using Janus.Windows.UI.CommandBars;
using VisualHint.SmartPropertyGrid;
using Xunit;

namespace calravia.TiIntMM.Tests
{
    /// <summary>
    /// The device operations of MainForm, each through the wizard (002) shown by the controller,
    /// against the simulated device of stubs/BtESUProtocol in a fresh folder.
    /// </summary>
    public class DeviceOperationsTests
    {
        private static string NewFolder(string name)
        {
            // Folders sit under tiintmm-dev, named by purpose plus the first 8 hex digits of a
            // GUID.
            string folder = Path.Combine(Path.GetTempPath(), "tiintmm-dev", name + "-" + Guid.NewGuid().ToString("N").Substring(0, 8));
            Directory.CreateDirectory(folder);
            return folder;
        }

        private static string UseNewDevice()
        {
            string dev = NewFolder("dev");
            // The variable is process-wide, so each test sets a new empty folder before any device
            // call.
            Environment.SetEnvironmentVariable("BTESU_DEVICE_FOLDER", dev);
            return dev;
        }

        private static void Click(string handler, params Func<Form, bool>[] answers)
        {
            MethodInfo m = typeof(MainForm).GetMethod(handler, BindingFlags.NonPublic | BindingFlags.Instance);
            // Handlers taking EventArgs get EventArgs.Empty; a handler with any other second
            // parameter type gets null.
            object arg = m.GetParameters()[1].ParameterType == typeof(EventArgs) ? EventArgs.Empty : null;
            Ui.Do(() => m.Invoke(Ui.Form, new object[] { null, arg }), answers);
        }

        private static void NewProject(string radioButton, string name)
        {
            Click("btnMenu_Click");
            Click("btnNew_Click", Ui.WorkingMode(radioButton), Ui.NewProject(name, NewFolder("prj")));
            Click("btnMenu_Click");
        }

        /// <summary>
        /// Plays the user on the wizard: the firmware file when asked, USB, Next up to the data
        /// transfer; once it has ended, its lines go to lines and the wizard is closed.
        /// </summary>
        private static Func<Form, bool> Wizard(List<string> lines, string firmware = null)
        {
            return f =>
            {
                if (!(f is FormBtESUWizard))
                    return false;
                // The visible child of panelSteps is the step on screen; when none is visible the
                // answer returns false.
                Control step = f.Controls.Find("panelSteps", true)[0].Controls.Cast<Control>().FirstOrDefault(c => c.Visible);
                Button next = (Button)f.Controls.Find("btnNext", true)[0];
                if (step == null)
                    return false;
                // Only three steps need input; any other step just gets Next.
                switch (((IStep)step).GetStepName())
                {
                    case Step.Firmware:
                        // The firmware path is typed only on the Firmware step, and it is null
                        // when the caller gave none.
                        f.Controls.Find("editBoxFileFW", true)[0].Text = firmware;
                        break;
                    case Step.Connection:
                        ((RadioButton)f.Controls.Find("rdUSB", true)[0]).Checked = true;
                        break;
                    case Step.DataTransfer:
                        Button close = (Button)f.Controls.Find("btnCancel", true)[0];
                        // While the button does not read Chiudi the transfer is still running, so
                        // false is returned and Next is not pressed.
                        if (close.Text != "Chiudi")
                            return false;
                        PropertyEnumerator e = ((PrpProtocolOperations)f.Controls.Find("prpProtocolOperations", true)[0]).FirstProperty;
                        // Every grid row's display name becomes one line, and the tests use these
                        // lines as failure messages.
                        for (; e.Property != null; e.MoveNext())
                            lines.Add(e.Property.DisplayName);
                        close.PerformClick();
                        return true;
                }
                // Next is posted with BeginInvoke so it runs after this answer returns; the false
                // result marks the wizard as not yet done.
                if (next.Enabled)
                    f.BeginInvoke(new MethodInvoker(next.PerformClick));
                return false;
            };
        }

        /// <summary>
        /// The restore copy of the IR extra (directory 2) in the configuration restore folder, as
        /// installed, or none; the lists are read again as at start.
        /// </summary>
        private static void RestoreCopy(bool installed)
        {
            Ui.Do(() =>
            {
                string copy = Path.Combine(AppFolderManager.GetFolder(FolderType.cfgRestore), "2.xtz");
                // When installed, a file built from new empty folders with the IR extra's info is
                // moved into place as 2.xtz.
                if (installed)
                    File.Move(ExtraFileManager.BuildExtraFile(NewFolder("in"), NewFolder("out"), NewFolder("work"), "<EXTRA_FILES_PASSWORD>", ExtraFilesManager.IRExtraXmlInfo), copy);
                else
                    File.Delete(copy);
                // The static lists are emptied before Init, so they reflect only what the restore
                // folder holds now.
                ExtraFilesManager.ExtraFilesForUpload.Clear();
                ExtraFilesManager.ConfigurationRestoreFiles.Clear();
                ExtraFilesManager.Init();
            });
        }

        private static string Read(FolderType folder, string name)
        {
            return File.ReadAllText(Path.Combine(AppFolderManager.GetFolder(folder), name));
        }

        [Fact]
        public void DownloadThenUpload_GivesBackTheProjectFiles_ExtraFilesIncluded()
        {
            string dev = UseNewDevice();
            RestoreCopy(true);
            try
            {
                NewProject("radioButton2", "sent");
                // The upload must bring back this file in the IR folder.
                Ui.Do(() => File.WriteAllText(Path.Combine(AppFolderManager.GetFolder(FolderType.irFiles), "ir.dat"), "ir data"));

                List<string> down = new List<string>();
                Click("btnDownload_Click", Wizard(down));
                // Joining the wizard's lines into the message shows what the transfer reported if
                // the operation did not complete.
                Assert.True(Ui.Get(() => FormBtESUWizard.OperationCompleted), string.Join("|", down));
                Assert.Single(Directory.GetFiles(Path.Combine(dev, "conf")));
                // The device must hold one configuration file and, in extra/2, one file besides
                // .pwd.
                Assert.Single(Directory.GetFiles(Path.Combine(dev, "extra", "2")), p => Path.GetFileName(p) != ".pwd");
                string conf = Ui.Get(() => Read(FolderType.systemFolder, "conf.xml"));

                // Another project, then the one on the device brought back as a new project.
                NewProject("radioButton1", "other");
                List<string> up = new List<string>();
                // After the wizard, the upload asks for a new project, and it is answered with the
                // name back.
                Click("btnUpload_Click", Wizard(up), Ui.NewProject("back", NewFolder("prj")));
                Assert.True(Ui.Get(() => FormBtESUWizard.OperationCompleted), string.Join("|", up));

                // The project comes back as withIR, the mode of sent, even though other was
                // withoutIR.
                Assert.Equal(WorkingMode.withIR, Ui.Get(() => TiIntMMHelper.Controller.GetWorkingMode()));
                Assert.Equal(conf, Ui.Get(() => Read(FolderType.systemFolder, "conf.xml")));
                Assert.Equal("ir data", Ui.Get(() => Read(FolderType.irFiles, "ir.dat")));
            }
            finally
            {
                RestoreCopy(false);
            }
        }

        [Fact]
        public void FirmwareUpdate_ChangesTheVersionDeviceInfoReports()
        {
            string dev = UseNewDevice();
            NewProject("radioButton3", "fw");
            string fw = Ui.Get(() =>
            {
                string src = Path.Combine(NewFolder("fw"), "version.txt");
                File.WriteAllText(src, "2.3.4");
                string zip = Path.Combine(AppFolderManager.GetFolder(FolderType.servicePackFolder), "fw_2.3.4.fwz");
                // The archive holds version.txt, reading 2.3.4, at its root, and the device is
                // expected to store it under the same file name.
                BTUtil.Zip(zip, "3465", new List<BTUtil.MyZipEntry> { new BTUtil.MyZipEntry(src, "") });
                return zip;
            });

            List<string> lines = new List<string>();
            Click("btnUpdFwBootloader_Click", Wizard(lines, fw));
            Assert.True(Ui.Get(() => FormBtESUWizard.OperationCompleted), string.Join("|", lines));
            Assert.True(File.Exists(Path.Combine(dev, "firmware", "fw_2.3.4.fwz")));

            lines.Clear();
            MethodInfo command = typeof(MainForm).GetMethod("uiCommandManager_CommandClick", BindingFlags.NonPublic | BindingFlags.Instance);
            // deviceInfo is an Info menu command, and it also runs through the wizard.
            Ui.Do(() => command.Invoke(Ui.Form, new object[] { null, new CommandEventArgs(new UICommand("deviceInfo")) }), Wizard(lines));
            // The reported version must be the one from the firmware just sent.
            Assert.Equal("2.3.4", Ui.Get(() => TiIntMMController.DevInfo.FwVer));
            Assert.Contains(lines, l => l.Contains("2.3.4"));
        }

        [Fact]
        public void DownloadExtra_SendsTheRestoreCopies_ThatADownloadRestoresToo()
        {
            string dev = UseNewDevice();
            RestoreCopy(true);
            try
            {
                NewProject("radioButton3", "extra");
                List<string> lines = new List<string>();
                Click("btnDownloadExtra_Click", Wizard(lines));
                Assert.True(Ui.Get(() => FormBtESUWizard.OperationCompleted), string.Join("|", lines));
                // The restore copy must land in the device's extra/2.
                Assert.True(File.Exists(Path.Combine(dev, "extra", "2", "2.xtz")));

                // The device now lists directory 2: a download of the configuration restores it
                // from the same copy, opened with the same password.
                lines.Clear();
                // A download now restores directory 2 from the same copy.
                Click("btnDownload_Click", Wizard(lines));
                Assert.True(Ui.Get(() => FormBtESUWizard.OperationCompleted), string.Join("|", lines));
                Assert.True(File.Exists(Path.Combine(dev, "conf", "conf.zip")));
            }
            finally
            {
                RestoreCopy(false);
            }
        }

        [Fact]
        public void UploadFromAnEmptyDevice_EndsInError_AndKeepsTheProject()
        {
            UseNewDevice();
            NewProject("radioButton3", "kept");
            // The project is saved first, so conf.xml on disk is the state to compare after the
            // failed upload.
            Click("uiButtonSave_Click");
            string conf = Ui.Get(() => Read(FolderType.systemFolder, "conf.xml"));

            List<string> lines = new List<string>();
            bool asked = false;
            // The assignment's value is the answer's result: it is true, with asked set, only if a
            // NewProject form appears.
            Click("btnUpload_Click", Wizard(lines), f => asked = f is calravia.TiIntMM.Utility.NewProject);

            // The failed upload completes nothing, asks for no project, and must leave the mode
            // and configuration unchanged.
            Assert.False(Ui.Get(() => FormBtESUWizard.OperationCompleted));
            Assert.False(asked);
            Assert.Equal(WorkingMode.mce, Ui.Get(() => TiIntMMHelper.Controller.GetWorkingMode()));
            Assert.Equal(conf, Ui.Get(() => Read(FolderType.systemFolder, "conf.xml")));
        }
    }
}
