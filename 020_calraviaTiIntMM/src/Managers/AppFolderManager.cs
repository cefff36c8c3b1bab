/*
 * Maps each FolderType to a path and a keep-or-clear attribute, building the table once, on first
 * use, under a lock. There are two roots, the user's documents folder and the machine-wide common
 * application data folder, each with a vendor subfolder and then the software name with version.
 * InitAppFolders empties the temporary folders and creates all folders at startup, and
 * UninitAppFolders empties the temporary ones again. The other methods clear, recreate or copy one
 * folder by type and turn failures into BTException.
 */
using System;
using System.Collections.Generic;
using System.Text;
using calravia.common.utils;
using System.IO;
using calravia.common.Exceptions;


namespace calravia.TiIntMM.Managers
{
	internal class AppFolderManager
	{
        #region Folders
        /// <summary>
        /// Root under the user's documents. Init sets it, and projectHome and log are built on it.
        /// </summary>
        static string MyDocumentsFolder_BT = null;
        static string AppDataFolder_BT = null; 
        #endregion

        #region Fields
        /// <summary>
        /// Init adds one entry for each of the eleven FolderType members. A lookup with a combined
        /// flag value throws KeyNotFoundException.
        /// </summary>
        static Dictionary<FolderType, Folder> foldersDB = new Dictionary<FolderType,Folder>();
        /// <summary>
        /// Set last inside Init, after every entry has been added.
        /// </summary>
        static bool inited = false;
        static object plock = new object();
        #endregion

        #region Constructors
        static AppFolderManager()
        {

        }
        #endregion
 

        /// <summary>
        /// projectHome and log sit under the user's documents folder. All others sit under common
        /// application data, both in CalraVia\SoftwareNameWithVersion. Dictionary.Add throws on a
        /// duplicate key, so a call after the first returns at once.
        /// </summary>
        private static void Init()
        {
          // The lock together with the inited re-check stops two first callers from both filling
          // the dictionary.
          lock (plock)
          {
              if (inited)
                  return;

              MyDocumentsFolder_BT = Path.Combine(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "CalraVia"), ConfiguratorAttributes.SoftwareNameWithVersion);
              AppDataFolder_BT = Path.Combine(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "CalraVia"), ConfiguratorAttributes.SoftwareNameWithVersion);

              // projectHome is the documents root itself, so the log folder nests inside it.
              Folder f = new Folder(FolderType.projectHome, MyDocumentsFolder_BT, FolderAttribute.permanent);
              foldersDB.Add(f.FolderType, f);  //non va cancellata

              f = new Folder(FolderType.temporaryFolder, Path.Combine(AppDataFolder_BT, "tmp"), FolderAttribute.temporary);
              foldersDB.Add(f.FolderType, f);

              f = new Folder(FolderType.servicePackFolder, Path.Combine(AppDataFolder_BT, "sp_files"), FolderAttribute.temporary);
              foldersDB.Add(f.FolderType, f);

              f = new Folder(FolderType.systemFolder, Path.Combine(AppDataFolder_BT, "system"), FolderAttribute.temporary);
              foldersDB.Add(f.FolderType, f);

              f = new Folder(FolderType.skinFolder, Path.Combine(AppDataFolder_BT, "skinContent"), FolderAttribute.temporary);
              foldersDB.Add(f.FolderType, f);

              f = new Folder(FolderType.logFolder, Path.Combine(MyDocumentsFolder_BT, "log"), FolderAttribute.permanent);
              foldersDB.Add(f.FolderType, f);

              f = new Folder(FolderType.iniFolder, Path.Combine(AppDataFolder_BT, "ini"), FolderAttribute.permanent);
              foldersDB.Add(f.FolderType, f);

              f = new Folder(FolderType.gestIrDB, Path.Combine(AppDataFolder_BT, "gestIR"), FolderAttribute.permanent);
              foldersDB.Add(f.FolderType, f);

              f = new Folder(FolderType.irFiles, Path.Combine(AppDataFolder_BT, "IR"), FolderAttribute.temporary);
              foldersDB.Add(f.FolderType, f);

              f = new Folder(FolderType.extraTmpFolder, Path.Combine(AppDataFolder_BT, "extraTmp"), FolderAttribute.temporary);
              foldersDB.Add(f.FolderType, f);

              f = new Folder(FolderType.cfgRestore, Path.Combine(AppDataFolder_BT, "cfgRestore"), FolderAttribute.permanent);
              foldersDB.Add(f.FolderType, f);

              inited = true;
          }
        }

        /// <summary>
        /// Calls Init on first use, so a path can be asked for before InitAppFolders. The path is
        /// returned even if the directory does not exist yet.
        /// </summary>
        public static string GetFolder(FolderType folder)
        {
          if (!inited)
            Init();

            Folder f = foldersDB[folder];
            return f.Path;
        }

        /// <summary>
        /// Empties the folder first and then creates it, so afterwards it exists and is empty
        /// whatever its attribute. It reads foldersDB without calling Init, so the table must
        /// already be filled.
        /// </summary>
        public static void CreateFolder(FolderType folder)
        {
          ClearFolder(folder, BTUtil.DeleteOptions.filesAndSubdirectories);
          BTUtil.CreateFolder(foldersDB[folder].Path);

        }

        /// <summary>
        /// Any failure from BTUtil.ClearFolder is replaced by a BTException, with the localized
        /// "cantCancelTmpDir" text or an English fallback when no resource manager is loaded. The
        /// original exception is not kept.
        /// </summary>
        public static void ClearFolder(FolderType folder, BTUtil.DeleteOptions opt = BTUtil.DeleteOptions.filesAndSubdirectories)
        {
            try
            {
                BTUtil.ClearFolder(foldersDB[folder].Path, opt);
            }
            catch
            {
                if (GenericUtility.RM != null)
                    throw new BTException(GenericUtility.RM.GetString("cantCancelTmpDir"));
                else
                    throw new BTException("unable to delete folder");
            }

        }

        internal static void InitAppFolders()
        {
            InitAppFolders(0);
        }

        /// <summary>
        /// FoldersToExclude is a bit mask of FolderType values. Example: 34 (2|32) skips
        /// temporaryFolder and logFolder because 34&amp;2==2 and 34&amp;32==32, while 0 processes
        /// every folder. Each included temporary folder is emptied, then each included folder is
        /// created.
        /// </summary>
        internal static void InitAppFolders(int FoldersToExclude)
        {
            if (!inited)
                Init();

            foreach (Folder f in foldersDB.Values)
            {
                if ((FoldersToExclude & (int)f.FolderType) != (int)f.FolderType)
                {
                    if (f.FolderAttribute == FolderAttribute.temporary)
                        BTUtil.ClearFolder(f.Path, BTUtil.DeleteOptions.filesAndSubdirectories);

                    BTUtil.CreateFolder(f.Path);
                }
            }

        }

        internal static void UninitAppFolders()
        {
            // Permanent folders are left as they are.
            foreach (Folder f in foldersDB.Values)
            {
                if (f.FolderAttribute == FolderAttribute.temporary)
                    BTUtil.ClearFolder(f.Path, BTUtil.DeleteOptions.filesAndSubdirectories);
            }

        }

        #region Utility Methods

        /// <summary>
        /// Both paths come from GetFolder. Any copy failure becomes a BTException with code
        /// internalError_unableToCopyFolder.
        /// </summary>
        internal static void CopyFolder(FolderType sourceFolder, FolderType destFolder)
        {
            try
            {
                BTUtil.CopyFolder(AppFolderManager.GetFolder(sourceFolder), AppFolderManager.GetFolder(destFolder));
            }
            catch (Exception)
            {
                throw new BTException((int)ErrorCodes.internalError_unableToCopyFolder);

            }

        }
        #endregion
    }
}
