using System;
using System.Collections.Generic;
using System.IO;
using System.Xml;

using calravia.common.GeneralParameters.Model;
using calravia.common.GeneralParameters.Internationalization;
using calravia.common.Exceptions;

namespace calravia.common.GeneralParameters.Parser
{
    /// <summary>
    /// Lettura e scrittura dei valori dei parametri nel conf.xml del progetto. Ogni parametro
    /// con una leaf (XPath di un nodo, es. /configuratore/setup/rete/server) tiene il suo valore
    /// nel testo di quel nodo; i parametri di una stessa leaf vi stanno uniti dal separatore della
    /// leaf, nell'ordine del loro progressivo.
    /// </summary>
    class XMLConfParser
    {
        #region Lettura
        /// <summary>
        /// Legge i valori di tutti i parametri del modello. Una leaf che manca nel file lascia i
        /// parametri al loro valore di default.
        /// </summary>
        public static void ReadAll(string xmlConfPath, Entities e)
        {
            XmlDocument doc = Load(xmlConfPath);
            foreach (string leaf in e.Leaves)
            {
                XmlNode node = doc.SelectSingleNode(leaf);
                if (node == null)
                {
                    continue;
                }
                List<Parameter> pars = e.GetLeafParamters(leaf);
                string[] values = Split(node.InnerText, e.GetLeafSeparator(leaf), pars.Count);
                for (int i = 0; i < pars.Count; i++)
                {
                    pars[i].Value = i < values.Length ? values[i] : "";
                }
            }
        }

        /// <summary>
        /// I testi di tutti i nodi del conf.xml che corrispondono alla leaf (nessuno se il file
        /// non c'e').
        /// </summary>
        public static List<string> ReadValues(string xmlConfPath, string leaf)
        {
            List<string> values = new List<string>();
            if (xmlConfPath == null || !File.Exists(xmlConfPath))
            {
                return values;
            }
            XmlDocument doc = Load(xmlConfPath);
            foreach (XmlNode node in doc.SelectNodes(leaf))
            {
                values.Add(node.InnerText);
            }
            return values;
        }
        #endregion

        #region Scrittura
        /// <summary>
        /// Scrive i valori di tutti i parametri del modello nelle loro leaf (creando i nodi che
        /// mancano) e salva il file. Con skipEmpty i valori vuoti non sono scritti.
        /// </summary>
        public static void SaveAll(string xmlConfPath, Entities e)
        {
            XmlDocument doc = Load(xmlConfPath);
            foreach (string leaf in e.Leaves)
            {
                bool skipEmpty = e.GetLeafSkipempty(leaf);
                List<string> values = new List<string>();
                foreach (Parameter p in e.GetLeafParamters(leaf))
                {
                    if (!(skipEmpty && p.Value.Trim().Equals("")))
                    {
                        values.Add(p.Value);
                    }
                }
                XmlNode node = doc.SelectSingleNode(leaf) ?? CreateNode(doc, leaf);
                node.InnerText = string.Join(e.GetLeafSeparator(leaf), values.ToArray());
            }
            doc.Save(xmlConfPath);
        }

        /// <summary>
        /// Crea gli elementi del percorso /a/b/c che non esistono.
        /// </summary>
        private static XmlNode CreateNode(XmlDocument doc, string leaf)
        {
            XmlNode current = doc;
            foreach (string name in leaf.Split(new char[] { '/' }, StringSplitOptions.RemoveEmptyEntries))
            {
                XmlNode child = current.SelectSingleNode(name);
                if (child == null)
                {
                    if (current == doc && doc.DocumentElement != null)
                    {
                        throw new BTException("Leaf not under the conf.xml root: " + leaf);
                    }
                    child = current.AppendChild(doc.CreateElement(name));
                }
                current = child;
            }
            return current;
        }
        #endregion

        #region Utility
        private static XmlDocument Load(string xmlConfPath)
        {
            if (xmlConfPath == null || !File.Exists(xmlConfPath))
            {
                throw new BTException(Localize.RM.GetString("err.confXMLNotFound"));
            }
            XmlDocument doc = new XmlDocument();
            doc.XmlResolver = null;
            doc.Load(xmlConfPath);
            return doc;
        }

        /// <summary>
        /// Divide il testo di una leaf nei valori dei suoi parametri; senza separatore o con un
        /// solo parametro il testo e' un solo valore.
        /// </summary>
        private static string[] Split(string text, string sep, int count)
        {
            if (count <= 1 || string.IsNullOrEmpty(sep))
            {
                return new string[] { text };
            }
            return text.Split(new string[] { sep }, StringSplitOptions.None);
        }
        #endregion
    }
}
