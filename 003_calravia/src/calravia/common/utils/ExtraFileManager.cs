/*
 * Reads and writes extra packages. A package is a password-protected zip whose top folder has a
 * numeric name and holds the content plus an extra.xml descriptor. GetExtraXmlInfo unzips into
 * tmpFolder/tmpExtra, takes the first folder whose name parses as an int, and reads the descriptor
 * into ExtraXmlInfo before deleting the temp folder. BuildExtraFile goes the other way: it copies
 * the input into workingFolder/Dir, measures it with DirSize, writes extra.xml and zips
 * workingFolder under a name from GetFileName. DirSize reads the static numFile and log that
 * BuildExtraFile sets just before the call, so concurrent builds share them. Any non-BTException
 * failure is rethrown as a BTException with internalErrorDuringExtrafileAnalysis.
 */
using System;
using System.IO;
using System.Security;
using System.Windows.Forms;
using System.Xml;

using calravia.common.Exceptions;
using calravia.common.Logging;

using ICSharpCode.SharpZipLib.Zip;

namespace calravia.common.utils
{
    /// <summary>
    /// Holds the descriptor fields. Setting Ver also fills the read-only Ver_V, Ver_R and Ver_B.
    /// </summary>
    public class ExtraXmlInfo
    {
        private string _id;
        public string Id
        {
            get { return _id; }
            set { _id = value; }
        }

        private string _dir;
        public string Dir 
        {
            get { return _dir; }
            set { _dir = value; }
        }

        private string _name;
        public string Name
        {
            get { return _name; }
            set { _name = value; }
        }

        private string _type;
        public string Type
        {
            get { return _type; }
            set { _type = value; }
        }

        private string _ver;        
        public string Ver
        {
            get { return _ver; }
            // For example, "2.1.5" gives V "2", R "1", B "5". "3" sets only V, leaving R and B at
            // earlier values, and null or empty leaves all three unchanged.
            set { 
                _ver = value; 

                //
                //Update sub versions on change of whole version (v.r.b) value 
                //
                //--
                if (!string.IsNullOrEmpty(_ver))
                {
                    string[] vers = _ver.Split('.');
                    if (vers.Length > 0)
                        _verV = vers[0];
                    if (vers.Length > 1)
                        _verR = vers[1];
                    if (vers.Length > 2)
                        _verB = vers[2];
                }
                //--
            }
        }

        private string _verV;
        public string Ver_V
        {
            get { return _verV; }            
        }

        private string _verR;
        public string Ver_R
        {
            get { return _verR; }
        }

        private string _verB;
        public string Ver_B
        {
            get { return _verB; }
        }

        private string _swName;
        public string SwName
        {
            get { return _swName; }
            set { _swName = value; }
        }

        private string _swVer;
        public string SwVer
        {
            get { return _swVer; }
            set { _swVer = value; }
        }
    }

    public class ExtraFileManager
    {
        /// <summary>
        /// Reset to 0 at each build and incremented by DirSize for every file it counts.
        /// </summary>
        private static long numFile = 0;
        /// <summary>
        /// Logger used by DirSize, set at each build. When null, nothing is logged.
        /// </summary>
        private static Logger log = null;

        /// <summary>
        /// Either returns a fully filled ExtraXmlInfo or throws a BTException; on success info is
        /// always non-null.
        /// </summary>
        public static ExtraXmlInfo GetExtraXmlInfo(string tmpFolder, string pwd, string extraFileNameFullPath)
        {
            ExtraXmlInfo info = null;
            try
            {
                // The fixed "tmpExtra" subfolder means calls that share tmpFolder also share this
                // directory.
                DirectoryInfo tmpDst = Directory.CreateDirectory(Path.Combine(tmpFolder, "tmpExtra"));
                string tmpDstPath = tmpDst.FullName;

                //Unzip file
                BTUtil.UnzipAll(extraFileNameFullPath, pwd, tmpDstPath);

                //Richiede il controllo della struttura cartelle/file contenuto nello zip
                bool dirNumeric = false;
                int numericDir = -1;
                string[] dirs = Directory.GetDirectories(tmpDstPath);
                // Picks the first directory, in the order GetDirectories returns, whose name
                // parses as an int. With "docs" and "12" present, numericDir becomes 12.
                foreach (string dir in dirs)
                {
                    numericDir = -1;
                    if (int.TryParse(Path.GetFileName(dir), out numericDir))
                    {
                        dirNumeric = true;
                        break;
                    }
                }
                if (!dirNumeric)
                {
                    throw new BTException((int)ErrorCodes.extraStructNotValid_NoDir, "");
                }
                else
                {
                    // The path is rebuilt from the parsed number, so a folder named "012" is
                    // looked up as "12".
                    string extraDescriptorFileNameFullPath = Path.Combine(Path.Combine(tmpDstPath, numericDir.ToString()), "extra.xml");
                    if (!File.Exists(extraDescriptorFileNameFullPath))
                    {
                        throw new BTException((int)ErrorCodes.extraStructNotValid_NoDescriptor, "");
                    }
                    else
                    {
                        XmlDocument xmlDoc = new XmlDocument();
                        // With no resolver, loading the descriptor does not fetch external DTDs or
                        // entities.
                        xmlDoc.XmlResolver = null;
                        xmlDoc.Load(extraDescriptorFileNameFullPath);
                        // A missing element makes SelectSingleNode return null, and InnerText then
                        // throws. That is reported as DescriptorNotValid. Malformed XML fails
                        // earlier, at Load, and gets the internal-error code instead.
                        try
                        {
                            info = new ExtraXmlInfo();
                            info.Id = xmlDoc.SelectSingleNode("extra/id").InnerText;
                            // Dir comes from the folder name found above, not from the
                            // descriptor's dir element.
                            info.Dir = numericDir.ToString();
                            info.Name = xmlDoc.SelectSingleNode("extra/name").InnerText;
                            info.Type = xmlDoc.SelectSingleNode("extra/type").InnerText;
                            info.Ver = xmlDoc.SelectSingleNode("extra/ver").InnerText;
                            info.SwName = xmlDoc.SelectSingleNode("extra/sw/name").InnerText;
                            info.SwVer = xmlDoc.SelectSingleNode("extra/sw/ver").InnerText;
                        }
                        catch (Exception)
                        {
                            throw new BTException((int)ErrorCodes.extraStructNotValid_DescriptorNotValid, "");
                        }
                    }
                }                
            }
            catch (Exception ex)
            {
                // BTExceptions thrown above pass through unchanged. Unzip, IO and Load failures
                // become internalErrorDuringExtrafileAnalysis.
                if (ex is BTException)
                    throw;
                else
                    throw new BTException((int)ErrorCodes.internalErrorDuringExtrafileAnalysis, "");

            }
            finally
            {
                try
                {
                    // Runs on success and failure alike. Deletion errors are swallowed so they
                    // never replace the result or the original exception.
                    BTUtil.SafeDeleteDirectory(Path.Combine(tmpFolder, "tmpExtra"));
                }
                catch (Exception)
                { 
                    //Don't throw, can be ignored
                }
            }
            return info;
        }

        /// <summary>
        /// Public entry with a naming-mode choice and no logging.
        /// </summary>
        public static string BuildExtraFile(string inputFolder, 
                                            string outputFolder, 
                                            string workingFolder,
                                            string pwd, 
                                            ExtraXmlInfo extraInfo, 
                                            bool isNewMode)
        {
            return BuildExtraFile(inputFolder, outputFolder, workingFolder, pwd, extraInfo, null, isNewMode);
        }
        /// <summary>
        /// Logged build that always uses the old naming.
        /// </summary>
        private static string BuildExtraFile(string inputFolder,
                                            string outputFolder,
                                            string workingFolder,
                                            string pwd, 
                                            ExtraXmlInfo extraInfo, 
                                            Logger logger)
        {
            return BuildExtraFile(inputFolder, outputFolder, workingFolder, pwd, extraInfo, logger, false);
        }
        /// <summary>
        /// Public entry with old naming and no logging.
        /// </summary>
        public static string BuildExtraFile(string inputFolder,
                                            string outputFolder,
                                            string workingFolder,
                                            string pwd, 
                                            ExtraXmlInfo extraInfo)
        {
            return BuildExtraFile(inputFolder, outputFolder, workingFolder, pwd, extraInfo, null);
        }
        /// <summary>
        /// Expects extraInfo with Dir set. A null extraInfo or Dir fails inside the try and
        /// surfaces as the internal-error BTException. Dir should be numeric so GetExtraXmlInfo can
        /// read the package back.
        /// </summary>
        private static string BuildExtraFile(string inputFolder,
                                            string outputFolder,
                                            string workingFolder,
                                            string pwd, 
                                            ExtraXmlInfo extraInfo, 
                                            Logger logger, 
                                            bool isNewMode)
        {
            ExtraXmlInfo info = extraInfo;

            try
            {
                //Create temp folder
                BTUtil.SafeDeleteDirectory(workingFolder);
                DirectoryInfo dst = Directory.CreateDirectory(Path.Combine(workingFolder, info.Dir));
                string dstPath = dst.FullName;

                //Copy input to temp folder                
                BTUtil.CopyFolder(inputFolder, dstPath);

                //Add extra.xml
                //<extra><id>{0}</id><dir>{1}</dir><name>{2}</name><type>{3}</type><dimsum>{4}</dimsum><ver>{5}</ver><sw><name>{6}</name><ver>{7}</ver></sw></extra>
                string xmlToAdd = "<extra><id>{0}</id><dir>{1}</dir><name>{2}</name><type>{3}</type><dimsum>{4}</dimsum><ver>{5}</ver><sw><name>{6}</name><ver>{7}</ver></sw></extra>";
                
                // Resetting these statics here hands DirSize its state for this build.
                numFile = 0;
                log = logger;

                // The total becomes the dimsum element. extra.xml does not exist yet and DirSize
                // skips that name anyway.
                long dirSize = DirSize(dst);

                // Values are XML-escaped before they go into the template.
                xmlToAdd = string.Format(xmlToAdd,SecurityElement.Escape(extraInfo.Id),SecurityElement.Escape(extraInfo.Dir),SecurityElement.Escape(extraInfo.Name),SecurityElement.Escape(extraInfo.Type),dirSize,SecurityElement.Escape(extraInfo.Ver),SecurityElement.Escape(extraInfo.SwName),SecurityElement.Escape(extraInfo.SwVer));

                XmlDocument xmlInfo = new XmlDocument();
                // Reparsing the formatted text makes any malformed XML throw before a file is
                // written.
                xmlInfo.LoadXml(xmlToAdd);

                BTUtil.WriteXMLToFile(xmlInfo, Path.Combine(dstPath, "extra.xml"), BTUtil.XMLSupportedEncoding.UTF8);

                //Zip everything : output filename depend on isNewMode value
                //New more -> {ID}.xtz
                //Old mode -> {Type{V}{R}{B}}*.xtz
                string outFileName = GetFileName(extraInfo, isNewMode);
                string outFilePath = Path.Combine(outputFolder, outFileName);
                // The archive root is workingFolder, so entries start with the Dir folder, which
                // is the layout GetExtraXmlInfo looks for.
                BTUtil.Zip(outFilePath, pwd, workingFolder, "*.*");

                return outFilePath;
            }
            catch (Exception ex)
            {
                if (ex is BTException)
                    throw;
                else
                    throw new BTException((int)ErrorCodes.internalErrorDuringExtrafileAnalysis, "");
            }
            finally
            {
                try
                {
                    // Only the Dir subfolder is removed. The zip lives in outputFolder and
                    // survives.
                    BTUtil.SafeDeleteDirectory(Path.Combine(workingFolder, info.Dir));
                }
                catch (Exception)
                { 
                    //Don't throw, can be ignored 
                }
            }            
        }

        /// <summary>
        /// Recursively sums file lengths, skipping Thumbs.db and extra.xml case-insensitively, and
        /// adds 4096 for each subdirectory but not for d itself. Example: a 100-byte file plus one
        /// subfolder holding a 50-byte file gives 100 + 4096 + 50 = 4246.
        /// </summary>
        private static long DirSize(DirectoryInfo d)
        {
            long size = 0;

            // Add file sizes.
            FileInfo[] fis = d.GetFiles();
            foreach (FileInfo fi in fis)
            {
                if ((Path.GetFileName(fi.FullName).ToUpper() != "THUMBS.DB") && //F453 used to create this file : not supported                     
                    ((Path.GetExtension(fi.FullName) != "scc")) &&
                    ((Path.GetFileName(fi.FullName).ToUpper() != "EXTRA.XML")))
                {

                    numFile++;
                    size += fi.Length;

                    // Logs each counted file and the running total only when BuildExtraFile
                    // supplied a logger.
                    if (log != null)
                    {
                        log.Log("Added '{0}', size={1}", fi.FullName, fi.Length);
                        log.Log("current total size = {0}", size);
                    }
                }
            }

            // Add subdirectory sizes.
            DirectoryInfo[] dis = d.GetDirectories();
            foreach (DirectoryInfo di in dis)
            {
                // Each subdirectory adds a fixed 4096 whatever it contains, then its own recursive
                // total.
                size += 4096; /* adding the size of the directory */
                size += DirSize(di);
            }

            return size;
        }

        /// <summary>
        /// Old-mode naming, built from Type and Ver.
        /// </summary>
        public static string GetFileName(ExtraXmlInfo info)
        {
            return GetFileName(info, false);
        }
        public static string GetFileName(ExtraXmlInfo info, bool isNewMode)
        {
            string outFileName;
            if (isNewMode)
            {
                outFileName = string.Format("{0}.xtz", info.Id);
            }
            else
            {                
                // Dots are stripped from Ver, so "1.2.3" becomes "123". A null Ver throws here.
                outFileName = string.Format("{0}{1}.xtz", info.Type, info.Ver.Replace(".", ""));
            }
            return outFileName;
        }
    }
}
