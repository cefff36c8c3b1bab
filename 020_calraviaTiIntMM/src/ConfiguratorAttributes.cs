using System.Collections.Generic;
using calravia.common.utils;
using calravia.BtESUWizard.parameters;

namespace calravia.TiIntMM
{
    /// <summary>
    /// Fixed attributes of the configurator: its name and version, the files zipped into the
    /// configuration sent to the device, the skin, the protocols and USB devices the wizard may use,
    /// and where modules it depends on are registered.
    /// </summary>
    internal class ConfiguratorAttributes
    {
        public const string SoftwareName = "TiIntMM";

        public const string SoftwareVersion = "1.0.0";

        /// <summary>
        /// Names the application folders (documents and common application data).
        /// </summary>
        public const string SoftwareNameWithVersion = SoftwareName + "_" + SoftwareVersion;

        /// <summary>
        /// The string table of the configurator: a satellite dll of this name beside the program,
        /// or the program's own table of this base name.
        /// </summary>
        public const string langDllPrefix = "calravia.TiIntMM.Strings";

        public const string SkinName = "default";

        /// <summary>
        /// Files of the system folder zipped into conf.zip for the device; filled by
        /// GenericUtility.InitApplication.
        /// </summary>
        public static List<BTUtil.MyZipEntry> ConfZipContent = new List<BTUtil.MyZipEntry>();

        public static SupportedProtocol AllowedProtocols = SupportedProtocol.Serial | SupportedProtocol.Ethernet | SupportedProtocol.USB;

        /// <summary>
        /// USB devices the wizard looks for, the same vid and pid given for USB in each run.
        /// </summary>
        public static string[] UsbVidsPids = new string[] { "34-34" };

        /// <summary>
        /// Codes of the extra checks the wizard runs before a firmware update: none.
        /// </summary>
        public static int[] CustomChecks = new int[0];

        /// <summary>
        /// Registry keys (under LocalMachine) whose "Path" value names a folder holding modules
        /// the configurator loads.
        /// </summary>
        public static string[] DependentModulesLocation = new string[] { @"SOFTWARE\CalraVia\" + SoftwareNameWithVersion };
    }
}
