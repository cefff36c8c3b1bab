/*
 * Converts between the wizard's XML exchange format and its in-memory types. RulesFromXML builds
 * ExtraFilesRules from the fileRelations section, FilesFromXML reads a tx or rx file list, and
 * OutputToXML writes the result, device info and file list by filling a fixed template. All three
 * methods are static and keep no state. Input nodes are found by fixed XPath paths rooted at
 * btesuwizard, and a missing required node or attribute is reported as BTException code 9003
 * carrying the path of the missing item.
 */
using System.Collections.Generic;
using System.Xml;
using calravia.common.Exceptions;
using calravia.common.utils;

namespace calravia.BtESUWizard.parameters
{
    [System.Runtime.InteropServices.ComVisible(false)]
    public class XmlIOManager
    {
        /// <summary>
        /// Skeleton of the output document; OutputToXML fills its empty elements by XPath and
        /// replaces the empty fileManagement element, so renaming an element here needs matching
        /// changes to those paths.
        /// </summary>
        private static string outputTemplate = 
                    "<?xml version=\"1.0\" encoding=\"utf-8\" ?>" +
                    "<btesuwizard>" +
                    "  <result>" +
                    "    <operationCompleted></operationCompleted>" +
                    "    <errorCode></errorCode>" +
                    "    <arg></arg>" +
                    "  </result>" +
                    "  <deviceInfo>" +
                    "    <fwver></fwver>" +
                    "    <picver></picver>" +
                    "    <status></status>" +
                    "  </deviceInfo>" +
                    "  <fileManagement/>" +
                    "</btesuwizard>";

        /// <summary>
        /// Member names are used as text: ToString() yields "tx" or "rx", which the XPath matches
        /// against the fileList type attribute.
        /// </summary>
        [System.Runtime.InteropServices.ComVisible(false)]
        
        public enum FileListType
        {
            undefined = -1,
            tx = 0,
            rx = 1
        }
        public static ExtraFilesRules RulesFromXML(XmlDocument doc)
        {
            ExtraFilesRules rules = new ExtraFilesRules();
            string strxPath = 
                string.Format("btesuwizard/fileManagement/fileList[@type=\"{0}\"]",
                FileListType.tx.ToString());
            XmlNode fileListNode = doc.SelectSingleNode(strxPath);
            
            //fileHandling
            //1 to n node<extra/>

            XmlNode fileHandling = doc.SelectSingleNode("btesuwizard/fileManagement/fileList/fileRelations");
            // fileRelations is looked up under any fileList, and SelectSingleNode takes the first
            // match in document order; without one, the whole rule set is rejected.
            if (fileHandling == null)
            {
                throw new BTException(9003, "btesuwizard/fileManagement/fileList/fileRelations");
            }
            foreach (XmlNode fileRelationsChild in fileHandling.ChildNodes)
            {
                // Only element children named extra become rules, so comments, text and other
                // elements are skipped.
                if (fileRelationsChild.Name != "extra")
                {
                    continue;
                }
                if (fileRelationsChild.Attributes["dir"] == null)
                {
                    throw new BTException(9003, "extra/dependentDir");
                }
                // int.Parse throws FormatException on a non-numeric dir, and that exception is not
                // turned into a BTException.
                int dependentDir = int.Parse(fileRelationsChild.Attributes["dir"].Value);

                if (fileRelationsChild.Attributes["sndrcv"] == null)
                {
                    throw new BTException(9003, "extra/sndrcv");
                }
                // Only the exact text "1" means true; "0", "true" or an empty value all give
                // false.
                bool isToSend = fileRelationsChild.Attributes["sndrcv"].Value == "1";


                bool isConfDependent = false;
                // conf is optional and defaults to false when absent.
                if (fileRelationsChild.Attributes["conf"] != null)
                {
                    isConfDependent = fileRelationsChild.Attributes["conf"].Value == "1";

                }
                ExtraFileRule ef = new ExtraFileRule(dependentDir,isToSend,isConfDependent);
                if (fileRelationsChild.ChildNodes != null &&
                    fileRelationsChild.ChildNodes.Count > 0) 
                {
                    // Nested extra elements list the dirs this rule depends on; e.g. <extra
                    // dir="2" sndrcv="1"><extra dir="0"/></extra> gives a rule for dir 2 that is
                    // sent and depends on dir 0.
                    foreach (XmlNode dependencyNode in fileRelationsChild.ChildNodes)
                    {
                        if (dependencyNode.Name != "extra")
                        {
                            continue;
                        }
                        if (dependencyNode.Attributes["dir"] == null)
                        {
                            throw new BTException(9003, "extra/dependentDir");
                        }
                        int dependDir = int.Parse(dependencyNode.Attributes["dir"].Value.ToString());
                        ef.AddDependecy(dependDir);
                    }
                }
                rules.Add(ef);
            }
            return rules;
        }

        public static ExtraFiles FilesFromXML(FileListType type, XmlDocument doc)
        {
            ExtraFiles ef = new ExtraFiles();
            string strxPath =
                string.Format("btesuwizard/fileManagement/fileList[@type=\"{0}\"]",
                type.ToString());
            
            // The fileList for the requested type has to exist, because both branches use it
            // directly; FileListType.undefined matches no case and returns an empty ExtraFiles.
            XmlNode fileListNode = doc.SelectSingleNode(strxPath);
            switch (type)
            {
                case FileListType.tx:
                    // tx items sit inside an items wrapper, and each one needs folder, name,
                    // isExtra and pwd children, or the InnerText access on the null node throws.
                    foreach (XmlNode item in fileListNode.SelectSingleNode("items").ChildNodes)
                    {
                        if (item.Name != "item")
                        {
                            continue; //continuiamo con il prossimo nodo item.
                        }
                        BTFileInfo file = new BTFileInfo();
                        file.Folder = item.SelectSingleNode("folder").InnerText;
                        file.Name = item.SelectSingleNode("name").InnerText;
                        // Must be exactly lowercase "true"; OutputToXML writes that form, so lists
                        // it writes read back consistently.
                        file.IsExtra = item.SelectSingleNode("isExtra").InnerText == "true";
                        file.Pwd = item.SelectSingleNode("pwd").InnerText;
                        ef.Add(file);
                    }
                    break;
                case FileListType.rx:
                    // rx items are direct children of fileList and carry only dir and vr, which go
                    // into an ExtraXmlInfo attached to an otherwise empty BTFileInfo.
                    foreach ( XmlNode item in fileListNode.ChildNodes)
                    {
                        if (item.Name != "item")
                        {
                            continue; //continuiamo con il prossimo nodo item.
                        }
                        BTFileInfo file = new BTFileInfo();
                        ExtraXmlInfo eInfo = new ExtraXmlInfo();
                        file.ExtraXmlInfo = eInfo;
                        eInfo.Dir = item.SelectSingleNode("dir").InnerText;
                        eInfo.Ver = item.SelectSingleNode("vr").InnerText;
                        ef.Add(file);
                    }
                    break;
            }
            return ef;
        }

        public static void OutputToXML(string outputFilePath, 
            DeviceInfo deviceInfo, 
            List<BTFileInfo> files, int errorCode, 
            string arg, bool operationCompleted)
        {
            XmlDocument doc = new XmlDocument();
            doc.LoadXml(outputTemplate);
            // bool.ToString() writes "True" or "False" with a capital letter, unlike the lowercase
            // isExtra values below.
            doc.SelectSingleNode("btesuwizard/result/operationCompleted").InnerText = operationCompleted.ToString();
            doc.SelectSingleNode("btesuwizard/result/errorCode").InnerText = errorCode.ToString();
            doc.SelectSingleNode("btesuwizard/result/arg").InnerText = arg;

            // With no device info, the three deviceInfo elements stay empty.
            if (deviceInfo != null)
            {
                doc.SelectSingleNode("btesuwizard/deviceInfo/fwver").InnerText = deviceInfo.FwVer;
                doc.SelectSingleNode("btesuwizard/deviceInfo/status").InnerText = deviceInfo.Status;
                doc.SelectSingleNode("btesuwizard/deviceInfo/picver").InnerText = deviceInfo.PicVersion;

            }

            string fileListXmlStr = "<fileList>{0}</fileList>";
            string itemXMLString = 
                "<item id=\"{0}\">" +
                    "  <isExtra>{1}</isExtra>" +
                    "  <folder>{2}</folder>" +
                    "  <name>{3}</name>" +
                    "  <pwd>{4}</pwd>" +
                    "</item>";
            string itemList = string.Empty;
            int id = 0;
            foreach (BTFileInfo file in files)
            {
                // Ids are 1-based and follow list order: three files get ids 1, 2 and 3.
                id ++;
                // Text fields are spliced into markup, so they are escaped first; a name such as
                // a&b becomes a&amp;b, and the parser turns it back into a&b when InnerXml is set.
                itemList += string.Format(itemXMLString, 
                    id.ToString(),
                    file.IsExtra?"true":"false", 
                    System.Security.SecurityElement.Escape(file.Folder), 
                    System.Security.SecurityElement.Escape(file.Name), 
                    System.Security.SecurityElement.Escape(file.Pwd));
            }
            fileListXmlStr = string.Format(fileListXmlStr, itemList);
            // The written fileList has no type attribute, and its items sit directly under it
            // without an items wrapper.
            doc.SelectSingleNode("btesuwizard/fileManagement").InnerXml = fileListXmlStr;
            doc.Save(outputFilePath);
        }

      
    }
}
