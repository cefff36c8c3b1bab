/*
 * Drives each wizard operation end to end. A test makes new device and work folders, points the
 * simulated device at its folder and builds the password-protected zips it needs. It queues the
 * user's clicks in a WizardDriver before calling an entry point, which returns only once the
 * driver has closed the window. The checks then read what the driver recorded (the steps shown,
 * the transfer grid lines, whether the deadline was hit) and what the device kept: files under its
 * folder and keys of its device.ini. The device folder is named by a process-wide environment
 * variable, one reason this assembly's tests don't run in parallel.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using System.Xml;
using calravia.BtESUWizard.parameters;
using calravia.common.utils;
using Xunit;
using W = calravia.BtESUWizard.Tests.WizardDriver;

namespace calravia.BtESUWizard.Tests
{
    /// <summary>
    /// Each test runs one operation through the wizard's entry points against the simulated device
    /// (stubs/BtESUProtocol), the steps driven as a user would.
    /// </summary>
    public class WizardTests
    {
        private static readonly string[] NoVids = new string[0];

        /// <summary>
        /// The rule-based RunEmbedded (the XML entry's), language English; true when completed.
        /// </summary>
        private static bool RunWithRules(OperationType op, SupportedProtocol p, string work, string tmp,
            ref List<BTFileInfo> files, List<ExtraFileRule> rules, string watershedVer = null)
        {
            DeviceInfo info;
            bool completed;
            // The call blocks while the driver plays the queued actions. files goes by ref because
            // the wizard may fill its entries, which the upload tests check through files[0]. The
            // other positional arguments are the same fixed values for every operation; only op,
            // p, the folders and watershedVer change.
            BtESUWizard.RunEmbedded(null, op.ToString(), op, p, "en", work, tmp, tmp, "1", watershedVer, "cp", "fp", "1", "1", "1", NoVids,
                "", "", "", "", "", "", "", "", "", "", "conf.zip", work, 0, 1, 1, 0, "001", 0,
                ref files, rules, null, 0, out info, out completed);
            return completed;
        }

        [Fact]
        public void XmlEntry_FullDownloadWithRules_SendsConfRuledExtrasAndClock_AndWritesTheResult()
        {
            string dev = W.NewFolder("dev"), work = W.NewFolder("work");
            W.UseDevice(dev);
            // The configuration zip uses cp, the confPwd of the configuration below, and each
            // extra uses xp, the pwd given for it in the items.
            W.Zip(work, "conf.zip", "cp", "conf.xml", "<conf/>");
            W.Extra(work, 1, "1.0.0");
            W.Extra(work, 2, "1.0.0");
            W.Extra(work, 3, "1.0.0");
            string items = "";
            foreach (string n in new[] { "conf.zip", "extra1.zip", "extra2.zip", "extra3.zip" })
                items += "<item><folder>" + work + "</folder><name>" + n + "</name><isExtra>" + (n != "conf.zip" ? "true" : "false") +
                         "</isExtra><pwd>" + (n == "conf.zip" ? "cp" : "xp") + "</pwd></item>";
            string output = Path.Combine(work, "out.xml");
            string cfg = Path.Combine(work, "cfg.xml");
            // fileRelations nests extra 2 under extra 1 and gives extra 3 sndrcv 0. The checks
            // below expect extras 1 and 2 on the device and no folder at all for extra 3.
            File.WriteAllText(cfg,
                "<btesuwizard><rebootMinDelay>0</rebootMinDelay><outputFilename>" + output + "</outputFilename>" +
                "<operation>4</operation><supportedProtocols>4</supportedProtocols><language>en</language>" +
                "<folders><appWorkingFolder>" + work + "</appWorkingFolder><projectTmpFolder>" + work + "</projectTmpFolder><projectTmpFrwFolder>" + work + "</projectTmpFrwFolder></folders>" +
                "<managedFirmwareVersion>1.0.70</managedFirmwareVersion>" +
                "<passwords><confPwd>cp</confPwd><zipFrwPassword>fp</zipFrwPassword><ftp><ftp_user_uploadCfg/><ftp_pwd_uploadCfg/><ftp_user_downloadCfg/><ftp_pwd_downloadCfg/>" +
                "<ftp_user_updateFw/><ftp_pwd_updateFw/><ftp_user_ConfRecovery/><ftp_pwd_ConfRecovery/><ftp_user_UpdateRecovery/><ftp_pwd_UpdateRecovery/></ftp></passwords>" +
                "<device><deviceID>1</deviceID><deviceCodeEthOpen>1</deviceCodeEthOpen><deviceCodeUSB>1</deviceCodeUSB>" +
                "<tuning><usbSerialTransferResultTimeoutFactor>1</usbSerialTransferResultTimeoutFactor><usbSerialDefaultReadTimeout>1</usbSerialDefaultReadTimeout><usbSerialTxDelay>0</usbSerialTxDelay></tuning></device>" +
                "<usbVidsPids/><cfgFile><zipConfFileName>conf.zip</zipConfFileName></cfgFile><timeZone>001</timeZone>" +
                "<fileManagement><fileList type=\"tx\"><items>" + items + "</items>" +
                "<fileRelations><extra dir=\"1\" sndrcv=\"1\" conf=\"1\"><extra dir=\"2\"/></extra><extra dir=\"3\" sndrcv=\"0\"/></fileRelations>" +
                "</fileList></fileManagement></btesuwizard>");

            // Three Next clicks carry the wizard from DateTimer through Connection and USBDevice
            // to DataTransfer. End then waits for Close and shuts the window.
            using (W d = new W(W.Next, W.Next, W.Next, W.End))
            {
                ((IBtESUWizard)new BtESUWizard()).RunEmbedded("Download", cfg);
                Assert.False(d.TimedOut);
                Assert.Equal(new[] { "DateTimer", "Connection", "USBDevice", "DataTransfer" }, d.Steps);
            }

            Assert.True(File.Exists(Path.Combine(dev, "conf", "conf.zip")));
            Assert.True(File.Exists(Path.Combine(dev, "extra", "1", "extra1.zip")));
            Assert.True(File.Exists(Path.Combine(dev, "extra", "2", "extra2.zip")));
            Assert.False(Directory.Exists(Path.Combine(dev, "extra", "3")));
            // The date and time chosen, with the time zone of the configuration (GMT+1 is "001").
            Assert.Matches(@"^\d\d\*\d\d\*\d\d\*001\*\d\d\*\d\d\*\d\d\*\d{4}$", W.DeviceValue(dev, "clock"));
            XmlDocument res = new XmlDocument();
            res.Load(output);
            // The result is written to outputFilename. 1.0.70 is also what an untouched device
            // folder shows in the standalone device-info test, and all four file-list items are
            // written back.
            Assert.Equal("True", res.SelectSingleNode("btesuwizard/result/operationCompleted").InnerText);
            Assert.Equal("0", res.SelectSingleNode("btesuwizard/result/errorCode").InnerText);
            Assert.Equal("1.0.70", res.SelectSingleNode("btesuwizard/deviceInfo/fwver").InnerText);
            Assert.Equal(4, res.SelectNodes("btesuwizard/fileManagement/fileList/item").Count);
        }

        [Fact]
        public void DownloadExtra_WithRulesAndNoConfiguration_EndsAfterTheLastExtra()
        {
            string dev = W.NewFolder("dev"), work = W.NewFolder("work");
            W.UseDevice(dev);
            W.Extra(work, 5, "3.0.0");
            // The extra is given directly as a BTFileInfo (folder, name, password, extra flag),
            // with no configuration file in the list.
            List<BTFileInfo> files = new List<BTFileInfo> { new BTFileInfo(work, "extra5.zip", "xp", true) };
            bool completed;

            using (W d = new W(W.Next, W.Next, W.End))
            {
                completed = RunWithRules(OperationType.DownloadExtra, SupportedProtocol.USB, work, work, ref files, new List<ExtraFileRule> { new ExtraFileRule(5, true, false) });
                Assert.False(d.TimedOut);
            }
            Assert.True(completed);
            // The extra lands under the device's extra folder, in the subfolder named after its
            // directory number 5.
            Assert.True(File.Exists(Path.Combine(dev, "extra", "5", "extra5.zip")));
        }

        [Fact]
        public void UploadConfAndExtra_UnzipsTheConfiguration_AndFetchesTheExtras()
        {
            string dev = W.NewFolder("dev"), work = W.NewFolder("work"), tmp = W.NewFolder("tmp");
            W.UseDevice(dev);
            // The device keeps its configuration under another name, stored.zip, with password cp.
            // It must come out unzipped in tmp as conf.xml, with no zip left there.
            Directory.CreateDirectory(Path.Combine(dev, "conf"));
            W.Zip(Path.Combine(dev, "conf"), "stored.zip", "cp", "conf.xml", "<conf>device</conf>");
            // Extra 4 on the device is at 2.0.0, with its password kept in a .pwd file beside the
            // archive.
            Directory.CreateDirectory(Path.Combine(dev, "extra", "4"));
            W.Extra(Path.Combine(dev, "extra", "4"), 4, "2.0.0");
            File.WriteAllText(Path.Combine(dev, "extra", "4", ".pwd"), "xp");
            // Zip leaves the extra4.zip.src folder it zipped from beside the archive. Deleting it
            // leaves only the archive and its .pwd.
            Directory.Delete(Path.Combine(dev, "extra", "4", "extra4.zip.src"), true);
            // The project knows extra 4 only by directory and version 1.0.0, with no file. After
            // the run files[0] must point at the copy fetched into tmp, carrying the device's
            // 2.0.0.
            BTFileInfo wanted = new BTFileInfo();
            wanted.ExtraXmlInfo = new ExtraXmlInfo { Dir = "4", Ver = "1.0.0" };
            List<BTFileInfo> files = new List<BTFileInfo> { wanted };
            bool completed;

            using (W d = new W(W.Next, W.Next, W.End))
            {
                completed = RunWithRules(OperationType.UploadConfAndExtra, SupportedProtocol.USB, work, tmp, ref files, new List<ExtraFileRule>());
                Assert.False(d.TimedOut);
                // No DateTimer step here, unlike the XML-entry configuration download.
                Assert.Equal(new[] { "Connection", "USBDevice", "DataTransfer" }, d.Steps);
            }

            Assert.True(completed);
            Assert.Equal("<conf>device</conf>", File.ReadAllText(Path.Combine(tmp, "conf.xml")));
            Assert.False(File.Exists(Path.Combine(tmp, "conf.zip")));
            Assert.Equal(tmp, files[0].Folder);
            Assert.Equal("extra4.zip", files[0].Name);
            Assert.Equal("2.0.0", files[0].ExtraXmlInfo.Ver);
            Assert.True(File.Exists(Path.Combine(tmp, "extra4.zip")));
        }

        [Fact]
        public void FirmwareUpdate_OverSerial_DeviceReportsTheNewVersion()
        {
            string dev = W.NewFolder("dev"), work = W.NewFolder("work");
            W.UseDevice(dev);
            // The package is a zip protected with fp holding version.txt. The device must report
            // 2.3.4 from it as its new firmware version.
            string fw = W.Zip(work, "fw.fwz", "fp", "version.txt", "2.3.4");
            List<BTFileInfo> files = new List<BTFileInfo>();
            DeviceInfo info;
            bool completed;

            // The file box is filled before the first Next. Serial and automatic port search are
            // then chosen on the Connection and SerialPort steps.
            using (W d = new W(W.Set("editBoxFileFW", fw), W.Next, W.Check("rdSerial"), W.Next, W.Check("rdAutoFindPort"), W.Next, W.End))
            {
#pragma warning disable 612
                BtESUWizard.RunEmbedded(null, "Firmware", OperationType.FirmwareUpdate, SupportedProtocol.Serial, "en",
                    work, work, work, "1", "cp", "fp", "1", "1", "1", NoVids, null,
                    "", "", "", "", "", "", "", "", "", "", "conf.zip", work, 0, 1, 1, 0, "001", 0,
                    ref files, out info, out completed, new int[] { 1, 2 });
#pragma warning restore 612
                Assert.False(d.TimedOut);
                Assert.Equal(new[] { "Firmware", "Connection", "SerialPort", "DataTransfer" }, d.Steps);
            }

            Assert.True(completed);
            Assert.Equal("2.3.4", W.DeviceValue(dev, "fwver"));
            // The returned DeviceInfo carries the new version as well.
            Assert.Equal("2.3.4", info.FwVer);
        }

        [Fact]
        public void UploadExtra_FetchesTheDeviceCopyOfTheProjectExtra()
        {
            string dev = W.NewFolder("dev"), work = W.NewFolder("work"), tmp = W.NewFolder("tmp");
            W.UseDevice(dev);
            string stored = Path.Combine(dev, "extra", "2");
            Directory.CreateDirectory(stored);
            W.Extra(stored, 2, "2.0.0");
            File.WriteAllText(Path.Combine(stored, ".pwd"), "xp");
            W.Extra(work, 2, "1.0.0");
            // The project's extra 2 is at 1.0.0 and the device's at 2.0.0, so the version read
            // back tells which copy was fetched.
            List<BTFileInfo> files = new List<BTFileInfo> { new BTFileInfo(work, "extra2.zip", "xp", true) };
            bool completed;

            using (W d = new W(W.Next, W.Next, W.End))
            {
                completed = RunWithRules(OperationType.UploadExtra, SupportedProtocol.USB, work, tmp, ref files, null);
                Assert.False(d.TimedOut);
            }
            Assert.True(completed);
            Assert.Equal(tmp, files[0].Folder);
            Assert.Equal("2.0.0", files[0].ExtraXmlInfo.Ver);
            Assert.True(File.Exists(Path.Combine(tmp, "extra2.zip")));
        }

        /// <summary>
        /// Both take the package of the working folder; the last-version update is given its
        /// watershed version (below it the recovery and the configuration would follow).
        /// </summary>
        [Theory]
        [InlineData(OperationType.FirmwareUpdateRecovery, "recoveryver")]
        [InlineData(OperationType.FirmwareUpdateLastFwVersion, "fwver")]
        public void FirmwareFromWorkingFolder_OverUsb_DeviceHoldsThePackageVersion(OperationType op, string key)
        {
            string dev = W.NewFolder("dev"), work = W.NewFolder("work");
            W.UseDevice(dev);
            // files stays empty: the package exists only as fw-2.3.4.fwz in work, and the device
            // must end up with a copy of it under its firmware folder.
            W.Zip(work, "fw-2.3.4.fwz", "fp", "version.txt", "2.3.4");
            List<BTFileInfo> files = new List<BTFileInfo>();
            bool completed;

            using (W d = new W(W.Next, W.Next, W.End))
            {
                // The watershed is "1.0"; an untouched device folder reports 1.0.70, which is not
                // below it.
                completed = RunWithRules(op, SupportedProtocol.USB, work, work, ref files, null, "1.0");
                Assert.False(d.TimedOut);
            }
            Assert.True(completed);
            // key names the device.ini value the operation must set: recoveryver for the recovery
            // update, fwver for the last-version update.
            Assert.Equal("2.3.4", W.DeviceValue(dev, key));
            Assert.True(File.Exists(Path.Combine(dev, "firmware", "fw-2.3.4.fwz")));
        }

        /// <summary>
        /// A device whose recovery is corrupted (status 2) is restored only when the user agrees;
        /// declining ends the operation.
        /// </summary>
        [Theory]
        [InlineData(DialogResult.Yes, true, "0")]
        [InlineData(DialogResult.No, false, "2")]
        public void LastFwVersion_OnADeviceNeedingRecovery_RestoresItOnlyWhenTheUserAgrees(DialogResult answer, bool expected, string status)
        {
            string dev = W.NewFolder("dev"), work = W.NewFolder("work");
            // device.ini is written before the run, so the simulated device starts with status 2.
            File.WriteAllText(Path.Combine(dev, "device.ini"), "status=2");
            W.UseDevice(dev);
            W.Zip(work, "fw-2.3.4.fwz", "fp", "version.txt", "2.3.4");
            List<BTFileInfo> files = new List<BTFileInfo>();
            bool completed;

            // Answer is set by the initializer after the constructor has started the timer. The
            // Windows Forms timer ticks only once RunWithRules pumps messages, so the first
            // message box already gets this answer. Yes ends with status 0 and a completed run; No
            // keeps status 2 and ends the operation.
            using (W d = new W(W.Next, W.Next, W.End) { Answer = answer })
            {
                completed = RunWithRules(OperationType.FirmwareUpdateLastFwVersion, SupportedProtocol.USB, work, work, ref files, null, "1.0");
                Assert.False(d.TimedOut);
            }
            Assert.Equal(expected, completed);
            Assert.Equal(status, W.DeviceValue(dev, "status"));
        }

        [Fact]
        public void FirmwareUpdateUboot_OnTheChosenSerialPort_WritesFirmwareAndRecovery()
        {
            string dev = W.NewFolder("dev"), work = W.NewFolder("work");
            W.UseDevice(dev);
            W.Zip(work, "fw.fwz", "fp", "version.txt", "2.3.4");
            List<BTFileInfo> files = new List<BTFileInfo>();
            bool completed;

            // The port list is there once the search has ended (Next enabled again).
            using (W d = new W(W.Next, f => W.Find(f, "btnNext").Enabled && W.Set("uiComboBoxPort", "1")(f), W.Next, W.End))
            {
                completed = RunWithRules(OperationType.FirmwareUpdateUboot, SupportedProtocol.Serial, work, work, ref files, null);
                Assert.False(d.TimedOut);
                Assert.Equal(new[] { "Connection", "SerialPort", "DataTransfer" }, d.Steps);
            }
            Assert.True(completed);
            // One package sets both the firmware and the recovery versions.
            Assert.Equal("2.3.4", W.DeviceValue(dev, "fwver"));
            Assert.Equal("2.3.4", W.DeviceValue(dev, "recoveryver"));
        }

        [Fact]
        public void FirmwareUpdateRecovery_WithoutFirmwareFile_EndsWithFileNotFound()
        {
            // work holds no package, so the recovery update has nothing to send.
            string dev = W.NewFolder("dev"), work = W.NewFolder("work");
            W.UseDevice(dev);
            List<BTFileInfo> files = new List<BTFileInfo>();
            bool completed;

            using (W d = new W(W.Next, W.Next, W.End))
            {
                completed = RunWithRules(OperationType.FirmwareUpdateRecovery, SupportedProtocol.USB, work, work, ref files, null);
                Assert.False(d.TimedOut);
                Assert.Contains("File not found", d.Lines);
            }
            // The device keeps the recovery version 1.0.0 it starts with.
            Assert.False(completed);
            Assert.Equal("1.0.0", W.DeviceValue(dev, "recoveryver"));
        }

        [Fact]
        public void DeviceInfo_OverEthernetWithWrongPassword_EndsWithWrongPassword()
        {
            string dev = W.NewFolder("dev"), work = W.NewFolder("work");
            W.UseDevice(dev);
            List<BTFileInfo> files = new List<BTFileInfo>();
            bool completed;

            // The loopback address and the password bad are typed on the Ethernet step. The
            // ProgramMain test passes with 12345.
            using (W d = new W(W.Next, W.Set("textBoxIP", "127.0.0.1"), W.Set("textBoxPassword", "bad"), W.Next, W.End))
            {
                completed = RunWithRules(OperationType.DeviceInfo, SupportedProtocol.Ethernet, work, work, ref files, null);
                Assert.False(d.TimedOut);
                Assert.Contains("Wrong device password", d.Lines);
            }
            Assert.False(completed);
        }

        [Fact]
        public void Standalone_DeviceInfoOverSerial_ShowsTheDeviceAndGoesBack()
        {
            string dev = W.NewFolder("dev"), work = W.NewFolder("work");
            W.UseDevice(dev);

            // The first Next shows Connection, and Back is then clicked directly in an action,
            // returning to Operation. Since the driver records a step only when it changes,
            // Operation and Connection each appear twice.
            using (W d = new W(W.Select("listOperations", 0), W.Next, f => { ((Button)W.Find(f, "btnBack")).PerformClick(); return true; },
                               W.Next, W.Check("rdSerial"), W.Next, W.Check("rdAutoFindPort"), W.Next, W.End))
            {
#pragma warning disable 612
                // The standalone entry starts with OperationType.Undefined; the first action's
                // selection in listOperations picks the operation.
                BtESUWizard.RunStandalone("Standalone", OperationType.Undefined, "en", work, work, work, "1", "cp", "fp", "1", "1", "1",
                    null, "", "", "", "", "", "", "", "", "", "", "conf.zip", work, 0, 1, 1, 0, "", "", "", "", "001", 0,
                    new List<BTFileInfo>(), null, NoVids);
#pragma warning restore 612
                Assert.False(d.TimedOut);
                Assert.Equal(new[] { "Operation", "Connection", "Operation", "Connection", "SerialPort", "DataTransfer" }, d.Steps);
                // The device folder was left untouched, so these lines show the simulated device's
                // starting values.
                Assert.Contains("Firmware version: 1.0.70", d.Lines);
                Assert.Contains("Operating mode: application running", d.Lines);
            }
        }

        [Fact]
        public void Standalone_DownloadConfigurationOverUsb_StoresItWithTheClock_ThenUnInit()
        {
            string dev = W.NewFolder("dev"), work = W.NewFolder("work");
            W.UseDevice(dev);
            W.Zip(work, "conf.zip", "cp", "conf.xml", "<conf/>");

            // Select, then three Next clicks lead from Operation through Connection (choosing USB)
            // and USBDevice to DataTransfer.
            using (W d = new W(W.Select("listOperations", 2), W.Next, W.Check("rdUSB"), W.Next, W.Next, W.End))
            {
#pragma warning disable 612
                BtESUWizard.RunStandalone("Standalone", OperationType.Undefined, "en", work, work, work, "1", "cp", "fp", "1", "1", "1",
                    null, "", "", "", "", "", "", "", "", "", "", "conf.zip", work, 0, 1, 1, 0, "", "", "", "", "001", 0,
                    new List<BTFileInfo> { new BTFileInfo(work, "conf.zip", "cp", false) }, null, NoVids);
#pragma warning restore 612
                Assert.False(d.TimedOut);
                Assert.Equal(new[] { "Operation", "Connection", "USBDevice", "DataTransfer" }, d.Steps);
            }
            // As a host does once the wizard has closed: the protocol stops, the window is gone.
            BtESUWizard.UnInit();

            Assert.True(File.Exists(Path.Combine(dev, "conf", "conf.zip")));
            Assert.Contains("*001*", W.DeviceValue(dev, "clock"));
        }

        [Fact]
        public void ProgramMain_DownloadsOverEthernet_ToItsResult()
        {
            string dev = W.NewFolder("dev"), work = W.NewFolder("work");
            W.UseDevice(dev);
            // The entry point runs with work as the current directory. finally restores it, since
            // the current directory is process-wide like the device variable.
            string cwd = Environment.CurrentDirectory;
            Environment.CurrentDirectory = work;
            try
            {
                using (W d = new W(W.Next, W.Next, W.Set("textBoxIP", "127.0.0.1"), W.Set("textBoxPassword", "12345"), W.Next, W.End))
                {
                    // This run is in Italian, so the driver waits for the Cancel button to read
                    // Chiudi before reading the grid and closing.
                    d.CloseText = "Chiudi";
                    // Invoking with an empty argument array works only for an entry point with no
                    // parameters. Like the other entry points, it returns once the driver has
                    // closed the window.
                    typeof(BtESUWizard).Assembly.EntryPoint.Invoke(null, new object[0]);
                    Assert.False(d.TimedOut);
                    Assert.Equal(new[] { "DateTimer", "Connection", "Ethernet", "DataTransfer" }, d.Steps);
                    // The success line is read from the grid in the run's language.
                    Assert.Contains("Operazione completata con successo", d.Lines);
                }
            }
            finally
            {
                Environment.CurrentDirectory = cwd;
            }
        }
    }
}
