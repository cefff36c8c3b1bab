/*
 * Holds the configuration file names, references to the controller and manager types, a default
 * folder and a logger, all as static members. Internal code can reach them without passing
 * instances around.
 */
using calravia.TiIntMM.Managers;
using calravia.common.Logging;

namespace calravia.TiIntMM.Utility
{
    internal class TiIntMMHelper
    {
        /// <summary>
        /// Bare file names with no folder part.
        /// </summary>
        public const string ConfFileName = "conf.xml";
        public const string GuiFilename = "gui.xml";
        public const string NavigationFilename = "navigation.xml";
        public const string NavigationFilenameWithoutIR = "navigation.noIR.xml";
        public const string BTGUIConfigFilename = "btgui.config.xml";
        public const string GenParsConfigFilename = "genpars.xml";
        public const string GestIRDBFilename = "GestIR.bck";

        /// <summary>
        /// Static fields with no initializer start as null, so each reference stays null until
        /// something assigns it.
        /// </summary>
        internal static TiIntMMController Controller;
        internal static ConfManager ConfManager;
        internal static StatusbarManager StatusBarManager;
        internal static BTGUIManager BTGUIManager;
        internal static ProjectFileManager PrjManager;
        internal static WizardManager WizardManager;
        internal static IRGestManager IRGestManager;
        internal static IRExitsManager IRExitsManager;
        internal static IRSequenceManager IRSequenceManager;
        internal static IRCtxManager IRCtxManager;
        internal static GenParsManager GenParsManager;
        internal static IRScenariosManager IRScenariosManager;

        /// <summary>
        /// Starts empty rather than null.
        /// </summary>
        public static string DefaultFolder = string.Empty;

        /// <summary>
        /// Created once when the class is initialised and shared by every user of it.
        /// </summary>
        internal static Logger MyLogger = new Logger();
    }
}
