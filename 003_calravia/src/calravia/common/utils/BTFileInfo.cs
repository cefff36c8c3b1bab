/*
 * Holds the folder, file name and password of a zipped extra package, and parses its descriptor
 * into ExtraXmlInfo through ExtraFileManager.GetExtraXmlInfo. Both CreateExtraXMLFileInfo
 * overloads do nothing when IsExtra is false. Otherwise they pass Folder and Name combined as the
 * archive path and Pwd as the zip password. The two overloads differ only in whether the unzip
 * folder is given or is the system temp path.
 */
using System.IO;
using System.Windows.Forms;

using ICSharpCode.SharpZipLib.Zip;

namespace calravia.common.utils
{
    public class BTFileInfo
    {
        private ExtraXmlInfo _extraXmlInfo;
        public ExtraXmlInfo ExtraXmlInfo
        {
            get { return _extraXmlInfo; }
            set { _extraXmlInfo = value; }
        }

        public bool IsExtra
        {
            get { return _isExtra; }
            set { _isExtra = value; }
        }

        private string _folder;
        public string Folder
        {
            get { return _folder; }
            set { _folder = value; }
        }

        private string _name;
        public string Name
        {
            get { return _name; }
            set { _name = value; }
        }

        private string _pwd;
        public string Pwd
        {
            get { return _pwd; }
            set { _pwd = value; }
        }

        /// <summary>
        /// Defaults to true, so an instance built with the parameterless constructor will try to
        /// parse its file unless IsExtra is cleared.
        /// </summary>
        private bool _isExtra = true;

        public BTFileInfo()
        {

        }

        public BTFileInfo(string folder, string name, string pwd, bool isExtra)
        {
            _folder = folder;
            _name = name;
            _pwd = pwd;
            _isExtra = isExtra;
        }

        public void CreateExtraXMLFileInfo(string tmpFolder)
        {
            if (!IsExtra)
                return;

            // The field is assigned only when the call returns, so if GetExtraXmlInfo throws its
            // BTException, the previous ExtraXmlInfo stays in place and the exception reaches the
            // caller.
            _extraXmlInfo = ExtraFileManager.GetExtraXmlInfo(tmpFolder, _pwd, Path.Combine(_folder, _name));
        }

        public void CreateExtraXMLFileInfo()
        {            
            if (!IsExtra)
                return;

            _extraXmlInfo = ExtraFileManager.GetExtraXmlInfo(Path.GetTempPath(), _pwd, Path.Combine(_folder, _name));
        }

    }
}
