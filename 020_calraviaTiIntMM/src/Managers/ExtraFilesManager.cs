/*
 * Keeps process-wide lists of extra files: one IR entry to upload, plus the configuration restore
 * archives found on disk and conf.zip. Init fills these lists and must run first, because the
 * other two methods read IRExtraXmlInfo. The lists are never cleared, so a second Init adds the
 * same entries again. SetupExtraFilesToDownload packs the IR folder into one password-protected
 * extra file, and ManageUploadedExtraFiles unpacks IR archives that have arrived and then deletes
 * them.
 */
using System;
using System.Collections.Generic;
using calravia.common.utils;
using System.IO;
using calravia.common.Exceptions;

using calravia.common;

namespace calravia.TiIntMM.Managers
{
    public class ExtraFilesManager
    {
        /// <summary>
        /// The same password is used to build the IR extra file and is attached to each restore
        /// archive entry.
        /// </summary>
        private const String EXTRA_FILE_PWD = "<EXTRA_FILES_PASSWORD>";

        public static List<BTFileInfo> ExtraFilesForUpload = new List<BTFileInfo>();

        public static List<BTFileInfo> ConfigurationRestoreFiles = new List<BTFileInfo>();

        public static event WaitEventHandler StartWait;

        public static event WaitEventHandler StopWait;

        public static ExtraXmlInfo IRExtraXmlInfo;

        #region Public Methods

        public static void Init()
        {
             // Imposto le informazioni per i file da scaricare
            BTFileInfo irInfo = new BTFileInfo();

            IRExtraXmlInfo = new ExtraXmlInfo();
            IRExtraXmlInfo.Id = "1";
            IRExtraXmlInfo.Dir = "2";
            IRExtraXmlInfo.Name = "ir";
            IRExtraXmlInfo.Type = "ir";
            IRExtraXmlInfo.Ver = "1.0.0";
            IRExtraXmlInfo.SwName = ConfiguratorAttributes.SoftwareName;
            IRExtraXmlInfo.SwVer = ConfiguratorAttributes.SoftwareVersion;
    
            // Only the descriptor is set on this entry; its folder and name are not set here.
            irInfo.ExtraXmlInfo = IRExtraXmlInfo;

            ExtraFilesForUpload.Add(irInfo);


            // -- Configuration Restore files ----------

            String backupFolder = AppFolderManager.GetFolder(FolderType.cfgRestore);

            int i = 0;

            foreach (String file in Directory.GetFiles(backupFolder, "*.xtz"))
            {
                i++;

                calravia.common.utils.BTFileInfo cfgRestoreInfo = new calravia.common.utils.BTFileInfo();

                cfgRestoreInfo.IsExtra = true;
                cfgRestoreInfo.ExtraXmlInfo = new ExtraXmlInfo();

                // Example: backup1.xtz gives Dir "backup1" and Name "backup1.xtz".
                cfgRestoreInfo.ExtraXmlInfo.Dir = Path.GetFileNameWithoutExtension(file);
                cfgRestoreInfo.Folder = backupFolder;
                cfgRestoreInfo.Name = Path.GetFileName(file);
                cfgRestoreInfo.Pwd = EXTRA_FILE_PWD;

                ConfigurationRestoreFiles.Add(cfgRestoreInfo);

            }

            // Added last, marked as not extra and given no password.
            BTFileInfo confInfo = new BTFileInfo();
            confInfo.IsExtra = false;
            confInfo.Folder = AppFolderManager.GetFolder(FolderType.cfgRestore);
            confInfo.Name = "conf.zip";

            ConfigurationRestoreFiles.Add(confInfo);
   
        }

        // chiamato al termine del download per estrarre i file IR se necessario
        public static void ManageUploadedExtraFiles(List<BTFileInfo> extraFilesForUpload, WorkingMode workingMode)
        {
            String filePath;
            
            // Only entries whose descriptor type is "ir" are handled. They are unzipped into the
            // IR files folder in withIR mode and deleted in every mode; other entries are left
            // alone. Every entry must have an ExtraXmlInfo, because its Type is read without a
            // null check.
            foreach (BTFileInfo fileInfo in extraFilesForUpload)
            {
                filePath = Path.Combine(fileInfo.Folder, fileInfo.Name);

                if (fileInfo.ExtraXmlInfo.Type == IRExtraXmlInfo.Type) //IR files
                {
                    switch (workingMode)
                    {
                        case WorkingMode.withIR:
                            BTUtil.UnzipAll(filePath, fileInfo.Pwd, AppFolderManager.GetFolder(FolderType.irFiles), false);
                            break;
                        case WorkingMode.withoutIR:
                            break;
                        case WorkingMode.mce:
                            break;
                    }
                    
                    BTUtil.SafeDeleteFile(filePath);
                }
            }
        }

        /// <summary>
        /// Cancel is always false. The wait events are raised with a null sender and null
        /// arguments. StopWait sits in finally, so it follows StartWait even when building the file
        /// fails.
        /// </summary>
        public static List<calravia.common.utils.BTFileInfo> SetupExtraFilesToDownload(out bool Cancel)
        {
            Cancel = false;
            List<calravia.common.utils.BTFileInfo> extraList = new List<calravia.common.utils.BTFileInfo>();
            calravia.common.utils.BTFileInfo fileInfo = null;
            String irFile = null;

                
            try
            {
                if (StartWait != null)
                    StartWait(null, null);

                irFile = ExtraFileManager.BuildExtraFile(AppFolderManager.GetFolder(FolderType.irFiles), AppFolderManager.GetFolder(FolderType.systemFolder), AppFolderManager.GetFolder(FolderType.temporaryFolder), EXTRA_FILE_PWD, IRExtraXmlInfo);
            }
            finally
            {
                if (StopWait != null)
                    StopWait(null, null);
            }

            fileInfo = new BTFileInfo(Path.GetDirectoryName(irFile), Path.GetFileName(irFile), EXTRA_FILE_PWD, true);
            fileInfo.CreateExtraXMLFileInfo(AppFolderManager.GetFolder(FolderType.temporaryFolder));

            // The returned list always holds just this one entry, built from the built file's
            // folder and name.
            extraList.Add(fileInfo);
 
            return extraList;
        }

        #endregion
    }
}
