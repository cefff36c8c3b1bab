/*
 * Runs the device communication wizard as a standalone program. Main fixes every setting in local
 * variables: language, working folders, device credentials and network values, package file
 * identifiers, logging limits and timeouts. It passes them all to BtESUWizard.RunEmbedded with an
 * empty Form as the host. The post-install file list comes back by ref, and the device info and
 * error flag come back as out values; Main does not read any of them afterwards.
 */
using System;
using System.Windows.Forms;
using calravia.common.utils;
using calravia.BtESUWizard.parameters;
using System.Collections.Generic;

namespace calravia.BtESUWizard
{
    [System.Runtime.InteropServices.ComVisible(false)]
    static class Program
    {
        /// <summary>
        /// Windows Forms needs a single-threaded apartment on the UI thread for COM-based parts
        /// such as common file dialogs and the clipboard.
        /// </summary>
        [STAThread]
        static void Main()
        {            
            string lang = "it";
            // Both rendering settings must be applied before any control or window is created,
            // which is why they come first; SetCompatibleTextRenderingDefault throws once a window
            // exists.
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);

            // Passed through as null, so the wizard gets no merge file list from here.
            string[] mergeFilesFa420 = null;
            string firmwareFolder = ".";
            // All folders are relative to the process working directory, not to the executable's
            // location.
            string wiptDownloadFolder = System.IO.Path.Combine(".", "tmp");
            string configurationFolder = System.IO.Path.Combine(".", "tmpfw");
            string version = "1";
            string pass = "<device-password>";
            string defaultGateway = "INTMM";
            string defaultRouter = "INTMM";
            string netMask = "34";
            string netMaskDevice = "34";
            // The operation and protocol chosen here decide what the wizard does; Undefined leaves
            // the protocol unset.
            OperationType operationType = OperationType.DownloadFullConfiguration; 
            SupportedProtocol protocolType = SupportedProtocol.Undefined;
            var postInstallFiles = new List<BTFileInfo>();
            short logLevel = 1;
            int maxLogSize = 12;
            int telnetTimeOut = 5000;
            // These numeric limits go to RunEmbedded unchanged: a log level of 1, a maximum log
            // size of 12, a 5000 telnet timeout and an operation timeout of 0.
            int opTimeout = 0;
            string opPath = "001";
            int configurationdefault = 0;
            string downgradeFileName = "conf.zip";
            string logPath = System.IO.Path.Combine(".", "log");
            string comm_fid_ico = "openconf";
            string comm_fid_type = "6f453av06xml";
            string comm_fid_xml = "openconf";
            string comm_fid_zip = "6f453av06xml";
            string fw_fid_xml = "openupdate";
            string fw_fid_zip = "6f453av06zip";
            string fw_8r_zip_folder = "openupdate";
            string fw_8r_zip_filename = "8recovery08zip";
            string fw_8r_xml_folder = "openupdate";
            string fw_8r_xml_filename = "8recovery08xml";

            // The value built here is replaced, because RunEmbedded must assign this out parameter
            // before it returns.
            DeviceInfo devInfo = new DeviceInfo();
            bool error = false;

            // All arguments are positional, so their order must match the RunEmbedded parameter
            // list exactly; the unnamed null comes right after the merge file list.
            BtESUWizard.RunEmbedded(
                        new Form(),
                        "Wizard Comunicazione Dispositivo",
                        operationType,
                        protocolType,
                        lang,
                        firmwareFolder,
                        wiptDownloadFolder,
                        configurationFolder,
                        version,
                        pass,
                        defaultGateway,
                        defaultRouter,
                        netMask,
                        netMaskDevice,
                        mergeFilesFa420,
                        null,
                        comm_fid_ico,
                        comm_fid_type,
                        comm_fid_xml,
                        comm_fid_zip,
                        fw_fid_xml,
                        fw_fid_zip,
                        fw_8r_zip_folder,
                        fw_8r_zip_filename,
                        fw_8r_xml_folder,
                        fw_8r_xml_filename,
                        downgradeFileName,
                        logPath,
                        logLevel,
                        maxLogSize,
                        telnetTimeOut,
                        opTimeout,
                        opPath,
                        configurationdefault,
                        ref postInstallFiles,
                        out devInfo,
                        out error);
        }       
    }
}
