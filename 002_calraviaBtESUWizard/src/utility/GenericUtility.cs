using System;
using System.IO;
using calravia.common.Logging;
using calravia.common.PropertyGrids;
using calravia.common.ResManager;
using VisualHint.SmartPropertyGrid;

namespace calravia.BtESUWizard.utility
{
    /// <summary>
    /// Process-wide services of the wizard: the string table of the current language and the log.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public static class GenericUtility
    {
        private static BTResourceManager _rm;
        private static string _lang = "it";
        private static Logger _log = new Logger();

        /// <summary>
        /// The wizard's strings (Strings.resx, Italian, and its satellites) in the language of the
        /// last InitApplication; Italian until then.
        /// </summary>
        public static BTResourceManager RM
        {
            get
            {
                if (_rm == null)
                    _rm = LanguageManager.InitLanguage(_lang, typeof(GenericUtility).Assembly, null);
                return _rm;
            }
        }

        public static string Lang
        {
            get { return _lang; }
        }

        /// <summary>
        /// The wizard's log; silent until SetLog gives it a level above 0.
        /// </summary>
        public static Logger Log
        {
            get { return _log; }
        }

        /// <summary>
        /// Loads the strings of lang ("it", "en"...); an empty or unknown code keeps Italian.
        /// </summary>
        public static void InitApplication(string lang)
        {
            _lang = String.IsNullOrEmpty(lang) ? "it" : lang;
            try
            {
                _rm = LanguageManager.InitLanguage(_lang, typeof(GenericUtility).Assembly, null);
            }
            catch (System.Globalization.CultureNotFoundException)
            {
                _lang = "it";
                _rm = LanguageManager.InitLanguage(_lang, typeof(GenericUtility).Assembly, null);
            }
        }

        /// <summary>
        /// Points the log at logFolder/BtESUWizard.log with the given level (0 writes nothing).
        /// </summary>
        public static void SetLog(string logFolder, short logLevel)
        {
            _log = new Logger(String.IsNullOrEmpty(logFolder) ? "." : logFolder, "BtESUWizard", logLevel);
        }

        /// <summary>
        /// Writes the header lines, then one line per message of the grid, to fileName.
        /// </summary>
        public static void ExportPrpMessages(PrpProtocolOperations grid, string fileName, string[] header)
        {
            using (StreamWriter w = new StreamWriter(fileName, false))
            {
                foreach (string h in header)
                    w.WriteLine(h);
                PropertyEnumerator e = grid.FirstProperty;
                while (e.Property != null)
                {
                    w.WriteLine(e.Property.DisplayName);
                    e.MoveNext();
                }
            }
        }
    }
}
