using System;
using System.IO;
using System.Windows.Forms;
using AMS.Profile;
using calravia.TiIntMM.Managers;

namespace calravia.TiIntMM
{
    static class Program
    {
        /// <summary>
        /// Flags: /LOG writes every log, /DEBUG shows the debug-only commands.
        /// </summary>
        [STAThread]
        static void Main(string[] args)
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);

            InitApplication(args);

            new Splash(true).ShowDialog();
            Application.Run(new MainForm());
        }

        /// <summary>
        /// Folders, user settings (the ini file in the ini folder) and the language they keep,
        /// "it" at the first start.
        /// </summary>
        internal static void InitApplication(string[] args)
        {
            GenericUtility.InitApplication();
            GenericUtility.IniUser = new Ini(Path.Combine(AppFolderManager.GetFolder(FolderType.iniFolder), ConfiguratorAttributes.SoftwareName + ".ini"));
            string lang = GenericUtility.GetIniValue("Utility", "Language");
            GenericUtility.ChangeLanguage(lang == string.Empty ? "it" : lang);

            foreach (string arg in args)
            {
                switch (arg.ToUpperInvariant())
                {
                    case "/LOG":
                        GenericUtility.ActivateAllLogs();
                        break;
                    case "/DEBUG":
                        GenericUtility.DebugMode = true;
                        break;
                }
            }
        }
    }
}
