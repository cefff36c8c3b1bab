/*
 * Keeps a configuration XML document in memory, together with the working mode read from it. Load
 * parses the text and, for an existing project, reads the mode from the mediacenter and IR service
 * flags. Save writes the mode back into those flags, removes the my_peaddress node, stamps the
 * software version and saves the file to FileLocation and FileName. Both of these must be set
 * before Save is called.
 */
using System;
using System.IO;
using System.Xml;

using calravia.common.Exceptions;

namespace calravia.TiIntMM.Managers
{
    class ConfManager
    {
        private WorkingMode _wrkMode;

        /// <summary>
        /// One document is reused across calls, and each Load replaces its content.
        /// </summary>
        private XmlDocument _xmlDoc = new XmlDocument();

        private String _fileName;

        private String _fileLocation;

        /// <summary>
        /// Holds the text passed to the last Load; Save and SetFileName change only the document,
        /// not this string.
        /// </summary>
        private String _innerXml;

        #region Public Properties

        public void SetWorkingMode(WorkingMode cfgMode)
        {
            this._wrkMode = cfgMode;
        }

        public WorkingMode GetWorkingMode()
        {
            return this._wrkMode;
        }

        public String FileName { get { return _fileName; } set { _fileName = value; } }

        public String FileLocation { get { return _fileLocation; } set { _fileLocation = value; } }

        public String InnerXml { get { return _innerXml; } } 
        #endregion


        public void Load(String xml, bool isNew)
        {
            try
            {
                
                _innerXml = xml;
                // With no resolver, external DTDs and entities that the text refers to are not
                // fetched.
                _xmlDoc.XmlResolver = null;
                _xmlDoc.LoadXml(_innerXml);
               
                //se il progetto non è nuovo ricavo la modalità da odata, altrimenti la lascio così com'è cioè senza ir
                if (!isNew)
                {
                    // Example: abil_mediacenter "0" with abil_ir "1" gives withIR. A missing
                    // abil_mediacenter gives withoutIR, whatever abil_ir says.
                    _wrkMode = WorkingMode.withoutIR;
                    if (_xmlDoc.SelectSingleNode("/configuratore/setup/servizi/abil_mediacenter") != null)
                    {

                        if (_xmlDoc.SelectSingleNode("/configuratore/setup/servizi/abil_mediacenter").InnerText == "1")
                            _wrkMode = WorkingMode.mce;
                        else
                        {
                            if (_xmlDoc.SelectSingleNode("/configuratore/setup/servizi/abil_ir") != null)
                                _wrkMode = (_xmlDoc.SelectSingleNode("/configuratore/setup/servizi/abil_ir").InnerText == "1" ? WorkingMode.withIR : WorkingMode.withoutIR);
                            else
                               _wrkMode = WorkingMode.withoutIR; 
                        }

                    }

                }

            }
            catch (Exception)
            {
                // Any failure, parse errors included, becomes the same configurationFileNotValid
                // error and the original exception is dropped. By this point _innerXml already
                // holds the rejected text.
                throw new BTException((int)ErrorCodes.configurationFileNotValid);
            }
        }

        /// <summary>
        /// Expects the ver_sw node to exist in the loaded document, because it is written without
        /// a null check. A missing abil_mediacenter or abil_ir node stays missing, which Load reads
        /// as the same working mode.
        /// </summary>
        internal void Save() 
        {

            switch (_wrkMode)
            {
                case WorkingMode.mce:
                    SetServiceFlag("abil_mediacenter", "1");
                    SetServiceFlag("abil_ir", "0");
                    break;
                case WorkingMode.withIR:
                    SetServiceFlag("abil_mediacenter", "0");
                    SetServiceFlag("abil_ir", "1");
                    break;
                case WorkingMode.withoutIR:
                    SetServiceFlag("abil_mediacenter", "0");
                    SetServiceFlag("abil_ir", "0");
                    break;
            }

            // A relative path from the document node, so it matches the same nodes as the absolute
            // form. Only the first matching node is removed.
            String xpath = "configuratore/setup/scs/coordinate_scs/my_peaddress";

            if (_xmlDoc.SelectSingleNode(xpath) != null)
                _xmlDoc.SelectSingleNode(xpath).ParentNode.RemoveChild(_xmlDoc.SelectSingleNode(xpath));

            _xmlDoc.SelectSingleNode("/configuratore/creator_sw/ver_sw").InnerText = ConfiguratorAttributes.SoftwareVersion;

            _xmlDoc.Save(Path.Combine(_fileLocation, _fileName));

        }

        /// <summary>
        /// A missing flag node is skipped, not created.
        /// </summary>
        private void SetServiceFlag(String name, String value)
        {
            XmlNode node = _xmlDoc.SelectSingleNode("/configuratore/setup/servizi/" + name);
            if (node != null)
                node.InnerText = value;
        }


        /// <summary>
        /// Writes the name into the generale/nome node of the document, not into FileName. A null
        /// or empty name leaves the node unchanged, and the node must exist.
        /// </summary>
        internal void SetFileName(String name)
        {
            if (!String.IsNullOrEmpty(name))
                _xmlDoc.SelectSingleNode("/configuratore/setup/generale/nome").InnerText = name;
        }
    }
}
