/*
 * Holds the application's shared static state: the active resource manager, the language, the user
 * ini store and the logging and debug flags. InitApplication must run first. It prepares the
 * application folders, starts ExtraFilesManager, hooks assembly resolution so that module folders
 * listed in the registry are searched, and adds the system folder's conf.xml and ir.zip to
 * ConfiguratorAttributes.ConfZipContent. ChangeLanguage swaps the resource manager and saves the
 * choice through the ini helpers, so IniUser must be assigned before it runs.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Windows.Forms;
using AMS.Profile;
using System.IO;
using System.Reflection;
using GaldeTix;
using calravia.common.Exceptions;
using calravia.common.ResManager;
using calravia.common.utils;
using calravia.TiIntMM.Properties;
using calravia.TiIntMM.Managers;
using calravia.TiIntMM.Utility;

namespace calravia.TiIntMM
{
    class GenericUtility
    {
        #region Fields

        #region Static

        static bool _textID;
        static BTResourceManager _rm;
        static string _lang;
        /// <summary>
        /// User ini store behind IniUser. SetIniValue and GetIniValue call it directly, so it must
        /// be assigned before they run or ChangeLanguage runs.
        /// </summary>
        static Ini _iniUser;
        public static bool BTEsuLog = false;
        public static int NoCheckMode = 0; //StaticVariable
        public static bool DebugMode = false;
        #endregion
        #endregion

        #region Utilities
        public static void InitApplication()
        {
            // Empties every temporary folder and creates all folders. The system folder used below
            // is one of the temporary ones, so it is emptied here too.
            AppFolderManager.InitAppFolders();
            ExtraFilesManager.Init();

            AppDomain domain = AppDomain.CurrentDomain;
            // From here on, any dependency the runtime cannot bind, other than a System.* name, is
            // passed to domain_AssemblyResolve.
            domain.AssemblyResolve += new ResolveEventHandler(domain_AssemblyResolve);

            // Only the path is recorded; the file's existence is not checked. The second
            // MyZipEntry argument is an empty string.
            BTUtil.MyZipEntry ze = new BTUtil.MyZipEntry(Path.Combine(AppFolderManager.GetFolder(FolderType.systemFolder), "conf.xml"), "");
            ConfiguratorAttributes.ConfZipContent.Add(ze);

            ze = new BTUtil.MyZipEntry(Path.Combine(AppFolderManager.GetFolder(FolderType.systemFolder), "ir.zip"), "");
            ConfiguratorAttributes.ConfZipContent.Add(ze);
        }

        static Assembly domain_AssemblyResolve(object sender, ResolveEventArgs args)
        {
            string[] sArr = args.Name.Split(new char[] { ',' });
            string assemblyName = sArr[0];

            // Framework assemblies are never probed, and the registry is never opened for them.
            if (args.Name.StartsWith("System."))
                return null;

            foreach (string s in ConfiguratorAttributes.DependentModulesLocation)
            {
                Microsoft.Win32.RegistryKey openSubKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(s);
                if (openSubKey == null)
                    continue;
                try
                {
                    object objPath = openSubKey.GetValue("Path");

                    string path = objPath as string;
                    // A missing Path value, or one that is not a string, skips this key. The
                    // finally block still disposes the key.
                    if (path == null)
                        continue;
                    string dll_exe = null;
                    Assembly ass = null;

                    dll_exe = Path.Combine(path, assemblyName + ".dll");
                    if (File.Exists(dll_exe))
                    {
                        ass = Assembly.LoadFile(dll_exe);
                        return ass;
                    }

                    dll_exe = Path.Combine(path, assemblyName + ".exe");
                    if (File.Exists(dll_exe))
                    {
                        ass = Assembly.LoadFile(dll_exe);
                        return ass;
                    }
                }
                finally
                {
                    // This also runs on the early returns and on continue, so every key that was
                    // opened gets released.
                    if (openSubKey != null)
                        ((IDisposable)openSubKey).Dispose();
                }
            }

            return null;
        }
        #endregion

        #region Properties

        public static bool TextID
        {
            get
            {
                return GenericUtility._textID;
            }
            set
            {
                GenericUtility._textID = value;
            }
        }

        /// <summary>
        /// Null until ChangeLanguage succeeds or a caller assigns it. The error paths here and in
        /// AppFolderManager check for null and fall back to plain text.
        /// </summary>
        public static BTResourceManager RM
        {
            get
            {
                return GenericUtility._rm;
            }
            set
            {
                GenericUtility._rm = value;
            }
        }

        public static string Lang
        {
            get
            {
                return GenericUtility._lang;
            }
            set
            {
                GenericUtility._lang = value;
            }
        }

        #region Methods

        /// <summary>
        /// _lang is set first. If InitLanguage throws, Lang already holds the new code while RM
        /// keeps the previous manager, and nothing is written to the ini. Exceptions are shown in a
        /// message box and are not rethrown.
        /// </summary>
        public static void ChangeLanguage(String lang)
        {
            try
            {
                _lang = lang;

                _rm = LanguageManager.InitLanguage(lang, ConfiguratorAttributes.langDllPrefix);

                SetIniValue("Utility", "Language", lang);
            }
            catch (Exception e)
            {
                // Uses the localized "internalError" and "error" strings when some resource
                // manager is loaded. Otherwise it shows the raw message and stack trace, titled
                // with the product name.
                MessageBox.Show(RM != null ? RM.GetString("internalError", e.Message, e.StackTrace) : e.Message + "\n" + e.StackTrace, RM != null ? RM.GetString("error") : Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }
        #endregion

        public static Ini IniUser
        {
            get
            {
                return _iniUser;
            }
            set
            {
                _iniUser = value;
            }
        }

        #endregion

        public static void SetIniValue(string section, string entry, string val)
        {
            _iniUser.SetValue(section, entry, val);
        }

        /// <summary>
        /// Pairs with SetIniValue. ChangeLanguage stores the language under section "Utility",
        /// entry "Language".
        /// </summary>
        public static string GetIniValue(string section, string entry)
        {
            string val = _iniUser.GetValue(section, entry).ToString();

            return val;
        }

        #region Logger

        /// <summary>
        /// Attiva la scrittura di tutti i tipi di log
        /// </summary>
        internal static void ActivateAllLogs()
        {
            GenericUtility.BTEsuLog = true;

            // Level 1 is passed to the logger. The log files go to AppFolderManager's log folder,
            // which sits under the user's documents.
            TiIntMMHelper.MyLogger.SetLevel(1);
            TiIntMMHelper.MyLogger.SetLogFileParams(ConfiguratorAttributes.SoftwareName, AppFolderManager.GetFolder(FolderType.logFolder));
        }
        #endregion

        #region utilities

        /// <summary>
        /// headerMsg must contain a {0} placeholder, and each message becomes a "- msg;" line.
        /// Example: header "Errors:\n{0}" with ["a","b"] gives "Errors:\n- a;\n- b;\n". An empty
        /// list puts an empty string in the placeholder.
        /// </summary>
        public static string FormatErrorMessage(string headerMsg, List<string> errList)
        {
            string translatedMsg = string.Empty;
            int msgCount = 1;

            foreach (string msg in errList)
            {
                translatedMsg += string.Format("- {0};\n", msg);
                msgCount++;
            }


            return string.Format(headerMsg, translatedMsg);
        }


        /// <summary>
        /// Returns true when no character other than an ASCII letter or digit appears. An empty
        /// string returns true, and an accented letter such as "è" gives false.
        /// </summary>
        public static bool IsAlphaNumeric(string strToCheck)
        {
            System.Text.RegularExpressions.Regex objAlphaNumericPattern = new System.Text.RegularExpressions.Regex("[^a-zA-Z0-9]");
            return !objAlphaNumericPattern.IsMatch(strToCheck);
        }

        /// <summary>
        /// Controlla che il nome del progetto non contenga caratteri non consentiti previsti dalla convenzione sui percorsi del S.O.
        /// </summary>
        /// <param name="projectName">E' il nome del progetto da controllare</param>
        /// <returns>true se può essere utilizzato come nome di progetto</returns>
        public static bool CheckProjectName(string projectName)
        {
            // Names of 1 to 60 characters pass the length test. Validity is then decided by
            // actually creating <name>.tmp in the temporary folder and deleting it, so any
            // exception (bad characters, separators, an IO failure) returns false.
            if (projectName.Length > 60 || projectName.Length == 0)
                return false;

            try
            {
                string file = Path.Combine(AppFolderManager.GetFolder(FolderType.temporaryFolder), projectName + ".tmp");
                using (FileStream fs = File.Create(file))
                { };

                // The using block has already closed the handle, so the delete can run.
                if (File.Exists(file))
                    File.Delete(file);
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }
        #endregion
    }
}
