using System;
using System.Collections.Generic;
using System.Xml;

namespace calravia.btgui.DataAccessLayer
{
    /// <summary>
    /// Reads the XML files of the GUI step: the IR sequences a file's elements are bound to (attribute
    /// "seq"), the IR sequences a project's conf.xml defines (IRSeq elements, attributes id and name)
    /// and the item types btgui.config.xml offers (itemType elements, attribute name; ir="true" for the
    /// types bound to an IR sequence).
    /// </summary>
    public static class GenericConfXMLReader
    {
        internal const string SequenceAttribute = "seq";

        /// <summary>
        /// True when an element of the XML file at xmlPath is bound to the IR sequence id.
        /// </summary>
        public static bool IsIRSequenceUsed(string xmlPath, string id)
        {
            foreach (XmlElement element in Load(xmlPath).SelectNodes("//*[@" + SequenceAttribute + "]"))
            {
                if (element.GetAttribute(SequenceAttribute) == id)
                    return true;
            }
            return false;
        }

        /// <summary>
        /// The IR sequences of the project: id and name of each IRSeq element of conf.xml, in file order.
        /// </summary>
        internal static List<KeyValuePair<string, string>> GetIRSequences(string confXmlPath)
        {
            List<KeyValuePair<string, string>> sequences = new List<KeyValuePair<string, string>>();
            foreach (XmlElement element in Load(confXmlPath).SelectNodes("//IRSeq"))
                sequences.Add(new KeyValuePair<string, string>(element.GetAttribute("id"), element.GetAttribute("name")));
            return sequences;
        }

        /// <summary>
        /// The item types of btgui.config.xml: name, and whether the type is bound to an IR sequence.
        /// </summary>
        internal static List<KeyValuePair<string, bool>> GetItemTypes(string configXmlPath)
        {
            List<KeyValuePair<string, bool>> types = new List<KeyValuePair<string, bool>>();
            foreach (XmlElement element in Load(configXmlPath).SelectNodes("/btgui/itemTypes/itemType"))
                types.Add(new KeyValuePair<string, bool>(element.GetAttribute("name"), element.GetAttribute("ir") == "true"));
            return types;
        }

        internal static XmlDocument Load(string xmlPath)
        {
            XmlDocument doc = new XmlDocument();
            doc.XmlResolver = null;
            doc.Load(xmlPath);
            return doc;
        }
    }
}
