/*
 * Reads an XML parameters definition file into an Entities model in a fixed sequence: categories
 * are built into a tree from a single root, parameters are attached to their categories along with
 * their type-specific list, range or plugin details, leaf groups are sorted by Progr, then leaf
 * separators, events (afterwards ordered by priority) and images are read. The static fields hold
 * the root node and the settings passed to the entry point, so ParsePlugin and ParseNumericList
 * rely on values set by the current call to ParseXMLParametersFile. Any exception raised during
 * parsing reaches the caller as a BTException with a localized message.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Xml;
using System.IO;
using System.Windows.Forms;

using calravia.common.GeneralParameters.Model;
using calravia.common.GeneralParameters.Internationalization;
using calravia.common.Exceptions;

namespace calravia.common.GeneralParameters.Parser
{   
    /// <summary>
    /// Implementazione del Parser XML.
    /// </summary>
    class XMLParametersParser 
    {
        #region Variabili
        /// <summary>
        /// Document element of the file being parsed; ParsePlugin looks up the plugins node from
        /// here instead of receiving it as an argument.
        /// </summary>
        static XmlNode _rootNode;
        /// <summary>
        /// Language code passed into every plugin's parameter list as "langCode".
        /// </summary>
        static string _langCode;
        /// <summary>
        /// Passed to every plugin as the "textID" parameter, formatted with bool.ToString.
        /// </summary>
        static bool _textId;
        /// <summary>
        /// Passed to every plugin as the "logLevel" parameter, formatted with int.ToString.
        /// </summary>
        static int _logLevel;
        /// <summary>
        /// Configuration path given to XMLConfParser.ReadValues for denied numeric values and to
        /// PluginManager.SetRange for plugins.
        /// </summary>
        static string _xmlConfPath;
        #endregion 

        #region Entry point per il Parsing
        /// <summary>
        /// Processa il file XML.
        /// Parsa il file XML recuperando dati e informazioni 
        /// su categorie, parametri, plugin e gruppi di parametri.
        /// L'entry point della classe parser, parsa il file XML 
        /// passato come parametro e riempie l'oggetto model 
        /// con tutte le entita' parsate.
        /// </summary>
        public static void ParseXMLParametersFile(
			string langCode, 
			bool textId, 
			int logLevel,
			Entities e,
			string xmlFileName,
			string xmlConfPath)
        {
            // The existence check runs before the try block, so a missing file produces the
            // not-found message directly instead of being wrapped as a parsing error.
            if (!File.Exists(xmlFileName))
            {
                throw new BTException(Localize.RM.GetString("err.parsXMLNotFound"));
            }
            try
            {
                // The statics are assigned before any parsing so that the helpers read this call's
                // settings rather than those of an earlier call.
                _langCode = langCode;
                _textId = textId;
                _logLevel = logLevel;
                _xmlConfPath = xmlConfPath;
                XmlReader xmlReader = null;
                XmlDocument doc = new XmlDocument();
                XmlTextReader textReader = new XmlTextReader(xmlFileName);
                // With no resolver, external resources such as DTDs or external entities are not
                // fetched while the document loads.
                textReader.XmlResolver = null;
                xmlReader = textReader;
                // textReader and xmlReader are the same object; disposing it after Load is enough
                // because the XmlDocument keeps the whole tree in memory.
                using (textReader)
                {
                    doc.Load(xmlReader);
                }

                _rootNode = doc.DocumentElement;

                // The order is required: ParseParameters looks categories up through
                // e.GetCategory, CreateLeafParamterGroups iterates e.HParameter, and
                // OrderEventsByPriority only makes sense once every event has been added.
                ParseCategories(e, doc, _rootNode);
                ParseParameters(e, doc, _rootNode);
                CreateLeafParamterGroups(e);
                ParseSeparator(e, doc, _rootNode);
                ParseEvents(e, doc, _rootNode);
                e.OrderEventsByPriority();
                ParseImages(e, doc, _rootNode);
            }
            catch(Exception x)
            {
                // Every failure, including the BTExceptions thrown by the helpers, is rethrown as
                // a new BTException carrying only the text, so callers see the localized parsing
                // error followed by the inner message, and the original exception type is not
                // kept.
                throw new BTException(Localize.RM.GetString("err.parsXMLParsingError") + "\n" + Localize.RM.GetString("err.exceptionMsg") + x.Message );
            }
        }
        #endregion

        #region Parsing categories
        /// <summary>
        /// Parsing delle categorie.
        /// </summary>
        /// <param name="e"></param>
        /// <param name="doc"></param>
        private static void ParseCategories(Entities e, XmlDocument doc, XmlNode rootNode)
        {
            // The relative path "categories" matches only direct children of the root element; the
            // first match is used.
            XmlNode catsNode = rootNode.SelectSingleNode("categories");
            if (catsNode is null)
            {
                throw new BTException("Categories node not found");
            }
            // All category elements are parsed into a flat list first, and the tree is then built
            // starting from the root.
            List<Category> allCatsList = GetAllCategories(catsNode);
            // When more than one category has isRoot="true", the first one in document order
            // becomes the root.
            Category rootCat = GetRootCategory(allCatsList);
            if (rootCat is null)
            {
                throw new BTException("Root category not found");
            }
            e.RootCat = rootCat;
            // Only categories reachable from the root through IdFather links are registered in the
            // model; any others are parsed and then dropped, so a parameter that refers to them
            // fails later in ParseParameters.
            CreateCategoriesTree(e, allCatsList, rootCat);

        }

        /// <summary>
        /// Restitusce la lista di tutte le categorie.
        /// </summary>
        /// <param name="catsNode">Nodo categories contenente tutte le cat.</param>
        /// <returns></returns>
        private static List<Category> GetAllCategories(XmlNode catsNode)
        {
            List<Category> allCatsList = new List<Category>();

            // Children with any other name, such as comments ("#comment") or whitespace text
            // nodes, are skipped.
            foreach (XmlNode catNode in catsNode.ChildNodes)
            {
                if (catNode.Name.Equals("category"))
                {
                    allCatsList.Add(ParseCategoryNode(catNode));
                }
            }
            return allCatsList;
        }

        /// <summary>
        /// Parsing di un nodo categories.
        /// </summary>
        /// <param name="catNode"></param>
        /// <returns></returns>
        private static Category ParseCategoryNode(XmlNode catNode)
        {
            Category c = new Category();
            // The Attributes indexer returns null for a missing attribute, which is how each
            // optional attribute is detected.
            if (catNode.Attributes["id"] != null)
            {
                c.Id = catNode.Attributes["id"].Value.ToString();
            }
            else
            {
                throw new BTException("Category without id");
            }
            if (catNode.Attributes["tag"] != null)
            {
                c.Tag = catNode.Attributes["tag"].Value.ToString();
            }
            if (catNode.Attributes["tagCom"] != null)
            {
                c.TagComm = catNode.Attributes["tagCom"].Value.ToString();
            }
            if (catNode.Attributes["isRoot"] != null)
            {
                // bool.Parse accepts only "true" or "false" (case-insensitive, surrounding spaces
                // allowed); any other text throws a FormatException, which the entry point wraps.
                c.IsRoot = bool.Parse(catNode.Attributes["isRoot"].Value.ToString());
            }
            if (catNode.Attributes["idCatFather"] != null)
            {
                c.IdFather = catNode.Attributes["idCatFather"].Value.ToString();
            }
            return c;
        }

        /// <summary>
        /// Restituisce la categoria root.
        /// </summary>
        /// <param name="catogoriesList"></param>
        /// <returns></returns>
        private static Category GetRootCategory(List<Category> catogoriesList)
        {
            Category root = null;

            // Linear scan that stops at the first category flagged as root; the result is null
            // when none is flagged.
            foreach(Category cat in catogoriesList)
            {
                if (cat.IsRoot)
                {
                    root = cat;
                    break;
                }
            }

            return root;
        }

        /// <summary>
        /// Crea il tree delle categorie.
        /// </summary>
        /// <param name="model"></param>
        /// <param name="allCategoriesList"></param>
        /// <param name="current"></param>
        private static void CreateCategoriesTree(Entities model, List<Category> allCategoriesList, Category current)
        {
            // Depth-first registration: the current category is added, then its children are
            // recursed into. Example: A is the root, B has idCatFather A and C has idCatFather B;
            // the categories are added in the order A, B, C.
            model.AddCategory(current.Id, current);
            // SelectChildCategories scans the whole list for each category visited, so total work
            // grows with the square of the number of categories.
            current.ChildCategories = SelectChildCategories(allCategoriesList, current.Id);
            foreach (Category cat in current.ChildCategories)
            {
                CreateCategoriesTree(model, allCategoriesList, cat);
            }
        }

        /// <summary>
        /// Seleziona le categorie figlie di una data categoria.
        /// </summary>
        /// <param name="allCats"></param>
        /// <param name="idFather"></param>
        /// <returns></returns>
        private static List<Category> SelectChildCategories(List<Category> allCats, string idFather)
        {
            // Children keep document order because the list is scanned in the order
            // GetAllCategories built it.
            List<Category> selected = new List<Category>();
            foreach (Category cat in allCats)
            {
                // Equals is called on the IdFather of every category, including the root and those
                // without idCatFather, so a null IdFather here would throw a
                // NullReferenceException.
                if (cat.IdFather.Equals(idFather))
                {
                    selected.Add(cat);
                }
            }
            return selected;
        }
        #endregion

        #region Parsing parameters
        /// <summary>
        /// Parsing dei parametri
        /// </summary>
        /// <param name="e"></param>
        /// <param name="doc"></param>
        private static void ParseParameters(Entities e, XmlDocument doc, XmlNode rootNode)
        {
            // Like the categories node, this must be a direct child of the root element.
            XmlNode parsNode = rootNode.SelectSingleNode("parameters");
            if (parsNode is null)
            {
                throw new BTException("Parameters node not found");
            }
            List<Parameter> allParsList = GetAllParameters(parsNode);
            // Each parameter is registered with AddParameter before its category is checked, so a
            // missing category aborts the parse after that parameter is already in the model.
            foreach (Parameter p in allParsList)
            {
                e.AddParameter(p.Id, p);
                Category c = e.GetCategory(p.IdCat);
                if (c is null)
                {
                    throw new BTException("Parameter-referenced category not found");
                }
                // The category obtained from the model is the same object that was placed in the
                // tree, so the parameter becomes reachable from the tree.
                c.AddChildParameter(p);
            }

        }

        /// <summary>
        /// Restituisce la lista di tutti i parametri.
        /// </summary>
        /// <param name="parsNode"></param>
        /// <returns></returns>
        private static List<Parameter> GetAllParameters(XmlNode parsNode)
        {
            List<Parameter> allParsList = new List<Parameter>();

            // Only children named "parameter" are read; other nodes are ignored.
            foreach (XmlNode parNode in parsNode.ChildNodes)
            {
                if (parNode.Name.Equals("parameter"))
                {
                    allParsList.Add(ParseParameterNode(parNode));
                }
            }
            return allParsList;
        }

        /// <summary>
        /// Parsing di una singlo nodo 'parameter' del file XML.
        /// </summary>
        /// <param name="parNode"></param>
        /// <returns></returns>
        private static Parameter ParseParameterNode(XmlNode parNode)
        {
            // The attributes id and idCat are required; every other attribute is optional and has
            // either a default here or no assignment.
            Parameter par = new Parameter();
            if (parNode.Attributes["id"] != null)
            {
                par.Id = parNode.Attributes["id"].Value.ToString();
            }
            else
            {
                throw new BTException("Parameter without id");
            }
            if (parNode.Attributes["idCat"] != null)
            {
                par.IdCat = parNode.Attributes["idCat"].Value.ToString();
            }
            else
            {
                throw new BTException("Parameter without category");
            }
            if (parNode.Attributes["tag"] != null)
            {
                par.Tag = parNode.Attributes["tag"].Value.ToString();
            }
            if (parNode.Attributes["tagCom"] != null)
            {
                par.TagComm = parNode.Attributes["tagCom"].Value.ToString();
            }
            if (parNode.Attributes["readOnly"] != null)
            {
                par.ReadOnly = bool.Parse(parNode.Attributes["readOnly"].Value.ToString());
            }
            if (parNode.Attributes["mandatory"] != null)
            {
                par.Mandatory = bool.Parse(parNode.Attributes["mandatory"].Value.ToString());
            }
            // A missing type falls back to String, but an unrecognised type string becomes
            // Undefined through ConvertType.
            if (parNode.Attributes["type"] != null)
            {
                par.Type = ConvertType(parNode.Attributes["type"].Value.ToString());
            }
            else
            {
                par.Type = ParameterType.String;
            }
            // The parameter's own image id is added first, ahead of any per-item images that
            // ParseList or ParseTagList append afterwards.
            if (parNode.Attributes["img"] != null)
            {
                par.IdImgList.Add(parNode.Attributes["img"].Value.ToString());
            }
            // Reset to empty so the value is a string rather than null when the attribute is
            // absent.
            par.UniqueConstraint = string.Empty;
            if (parNode.Attributes["uniqueConstraint"] != null)
            {
                par.UniqueConstraint = parNode.Attributes["uniqueConstraint"].Value;
            }
            // Only these five types read a nested definition; other types such as Int, Date or
            // AlphaRange read nothing beyond the attributes.
            if (par.Type == ParameterType.NumericRange)
            {
                ParseNumericRange(parNode, par);
            }
            else if (par.Type == ParameterType.List)
            {
                ParseList(parNode, par);
            }
            else if (par.Type == ParameterType.NumericList)
            {
                ParseNumericList(parNode, par);
            }
            else if (par.Type == ParameterType.TagList)
            {
                ParseTagList(parNode, par);
            }
            else if (par.Type == ParameterType.Plugin)
            {
                // ParsePlugin also reads the static settings assigned by the entry point and the
                // plugins node under _rootNode.
                ParsePlugin(parNode, par);
            }
            if (parNode.Attributes["regExp"] != null)
            {
                par.RegExp = parNode.Attributes["regExp"].Value.ToString();
            }
            if (parNode.Attributes["regExpMsg"] != null)
            {
                par.RegExpMsg = parNode.Attributes["regExpMsg"].Value.ToString();
            }
            // Value is seeded with the default, so a freshly parsed parameter starts at its
            // default value.
            if (parNode.Attributes["default"] != null)
            {
                par.DefaultValue = parNode.Attributes["default"].Value.ToString();
                par.Value = par.DefaultValue;
            }
            // CreateLeafParamterGroups calls Trim on Leaf for every parameter, including those
            // without this attribute.
            if (parNode.Attributes["leaf"] != null)
            {
                par.Leaf = parNode.Attributes["leaf"].Value.ToString();
            }
            return par;
        }

        /// <summary>
        /// Converte il tipo del parametro da stringa a ParameterType.
        /// </summary>
        /// <param name="type"></param>
        /// <returns></returns>
        private static ParameterType ConvertType(string type)
        {
            ParameterType t;
            // Matching is exact and case-sensitive, so for example "Int" or "Float" map to
            // Undefined.
            switch (type)
            {
                case "int":
                    t = ParameterType.Int;
                    break;
                case "float":
                    t = ParameterType.Float;
                    break;
                case "string":
                    t = ParameterType.String;
                    break;
                case "date":
                    t = ParameterType.Date;
                    break;
                case "time":
                    t = ParameterType.Time;
                    break;
                case "dateTime":
                    t = ParameterType.DateTime;
                    break;
                case "list":
                    t = ParameterType.List;
                    break;
                case "tagList":
                    t = ParameterType.TagList;
                    break;
                case "numericList":
                    t = ParameterType.NumericList;
                    break;
                case "ip":
                    t = ParameterType.Ip;
                    break;
                case "pwdOpen":
                    t = ParameterType.PwdOpen;
                    break;
                case "plugin":
                    t = ParameterType.Plugin;
                    break;
                case "numericRange":
                    t = ParameterType.NumericRange;
                    break;
                case "alphaRange":
                    t = ParameterType.AlphaRange;
                    break;
                default:
                    t = ParameterType.Undefined;
                    break;
            }
            return t;
        }

        /// <summary>
        /// Parsing del range.
        /// </summary>
        /// <param name="parsNode"></param>
        /// <param name="p"></param>
        private static void ParseNumericRange(XmlNode parNode, Parameter p)
        {
            // The range element must be a direct child of the parameter element.
            XmlNode range = parNode.SelectSingleNode("range");
            if (range is null)
            {
                throw new BTException("Parameter of type range without range definition");
            }
            int min;
            if (range.Attributes["min"] != null)
            {
                // int.Parse throws on non-integer text. No relation between min and max is
                // enforced here; both are handed to SetRange unchanged.
                min = int.Parse(range.Attributes["min"].Value.ToString());
            }
            else
            {
                throw new BTException("Invalid range, min value not specified");
            }
            int max;
            if (range.Attributes["max"] != null)
            {
                max = int.Parse(range.Attributes["max"].Value.ToString());
            }
            else
            {
                throw new BTException("Invalid range, max value not specified");
            }
            p.SetRange(min, max);
        }

        /// <summary>
        /// Parsing della lista.
        /// </summary>
        /// <param name="parsNode"></param>
        /// <param name="p"></param>
        private static void ParseList(XmlNode parNode, Parameter p)
        {
            // The list element must be a direct child of the parameter element, and its items are
            // the list-item children.
            XmlNode list = parNode.SelectSingleNode("list");
            if (list is null)
            {
                throw new BTException("Parameter of type list without list definition");
            }
            // An empty list element produces no items and no error.
            XmlNodeList listitemNodes = list.SelectNodes("list-item");
            string txt;
            string val;
            foreach (XmlNode node in listitemNodes)
            {
                if (node.Attributes["text"] != null)
                {
                    txt = node.Attributes["text"].Value.ToString();
                }
                else
                {
                    throw new BTException("Invalid list-item, text not specified");
                }
                if (node.Attributes["value"] != null)
                {
                    val = node.Attributes["value"].Value.ToString();
                }
                else
                {
                    throw new BTException("Invalid list-item, value not specified");
                }

                // Item image ids are appended to the same IdImgList as the parameter's image, in
                // item order.
                if (node.Attributes["img"] != null)
                {
                    p.IdImgList.Add(node.Attributes["img"].Value.ToString());
                }

                // Uses the four-argument AddListItem with the text in both of the first two
                // positions and false last, whereas ParseTagList uses the three-argument form with
                // true.
                p.AddListItem(txt, txt, val, false);
            }
        }

        /// <summary>
        /// Parsing della taglist.
        /// </summary>
        /// <param name="parsNode"></param>
        /// <param name="p"></param>
        private static void ParseTagList(XmlNode parNode, Parameter p)
        {
            // Reads the same list/list-item structure as ParseList; the difference is the
            // AddListItem call.
            XmlNode list = parNode.SelectSingleNode("list");
            if (list is null)
            {
                throw new BTException("Parameter of type taglist without list definition");
            }
            XmlNodeList listitemNodes = list.SelectNodes("list-item");
            string txt;
            string val;
            foreach (XmlNode node in listitemNodes)
            {
                if (node.Attributes["text"] != null)
                {
                    txt = node.Attributes["text"].Value.ToString();
                }
                else
                {
                    throw new BTException("Invalid list-item, text not specified");
                }
                if (node.Attributes["value"] != null)
                {
                    val = node.Attributes["value"].Value.ToString();
                }
                else
                {
                    throw new BTException("Invalid list-item, value not specified");
                }

                if (node.Attributes["img"] != null)
                {
                    p.IdImgList.Add(node.Attributes["img"].Value.ToString());
                }

                // The three-argument overload with true, unlike the call in ParseList.
                p.AddListItem(txt, val, true);
            }
        }

        /// <summary>
        /// Parsing della lista numerica.
        /// </summary>
        /// <param name="parsNode"></param>
        /// <param name="p"></param>
        private static void ParseNumericList(XmlNode parNode, Parameter p)
        {
            // Numeric lists take min and max from the list element itself rather than from a range
            // child as ParseNumericRange does.
            XmlNode list = parNode.SelectSingleNode("list");
            if (list is null)
            {
                throw new BTException("Parameter of type taglist without list definition");
            }

            int min;
            if (list.Attributes["min"] != null)
            {
                min = int.Parse(list.Attributes["min"].Value.ToString());
            }
            else
            {
                throw new BTException("Invalid numeric list, min value not specified");
            }

            int max;
            if (list.Attributes["max"] != null)
            {
                max = int.Parse(list.Attributes["max"].Value.ToString());
            }
            else
            {
                throw new BTException("Invalid numeric list, max value not specified");
            }

            // Denied values are collected from the configuration file and excluded from the
            // generated sequence.
            List<int> denied = new List<int>();
            if (list.SelectSingleNode("deniedValues") != null)
            {
                // Each child of deniedValues is read through its leaf attribute, so every child
                // must carry one; a child without it, or a comment node, throws and the parse is
                // wrapped as failed.
                XmlNodeList lfs = list.SelectSingleNode("deniedValues").ChildNodes;
                if (lfs != null)
                {
                    foreach (XmlNode node in lfs)
                    {
                        string leaf = node.Attributes["leaf"].Value.ToString();
                        // Each leaf name is resolved to its values by XMLConfParser.ReadValues,
                        // using the configuration path saved by the entry point.
                        List<string> val = XMLConfParser.ReadValues(_xmlConfPath, leaf);
                        foreach (string v in val)
                        {
                            int unaryVal;
                            // Values that are not integers are skipped without error.
                            if (int.TryParse(v, out unaryVal))
                            {
                                denied.Add(unaryVal);
                            }
                        }
                    }
                }
            }
            // Example: min=1, max=5 and denied [3] produce items "1", "2", "4", "5", each using
            // the same string for all three texts. When min is greater than max, no items are
            // added.
            for (int i = min; i <= max; i++)
            {
                // List.Contains is a linear search, so the cost grows with the range size times
                // the number of denied values.
                if (!denied.Contains(i))
                {
                    p.AddListItem(i.ToString(), i.ToString(), i.ToString(), false);
                }
            }
        }

        /// <summary>
        /// Parsing del plugin.
        /// </summary>
        /// <param name="parsNode"></param>
        /// <param name="p"></param>
        private static void ParsePlugin(XmlNode parNode, Parameter p)
        {
            // Requires _rootNode to have been set by the entry point; the plugins node is looked
            // up again for each plugin parameter.
            XmlNode pluginsNode = _rootNode.SelectSingleNode("plugins");
            if (pluginsNode is null)
            {
                throw new BTException("Node plugins not found");
            }
            if (parNode.Attributes["plugin"] == null)
            {
                throw new BTException("Parameter of type plugin without plugin ID definition");
            }

            // This id is matched against the id attribute of each plugin element below.
            string idPlugin = parNode.Attributes["plugin"].Value;


            // The three standard entries always come first, followed by the parameter's own p
            // entries in document order.
            List<Model.PluginParam> pluginParamList = new List<Model.PluginParam>();
            pluginParamList.Add(new Model.PluginParam("langCode", "string", _langCode));
            pluginParamList.Add(new Model.PluginParam("textID", "bool", _textId.ToString()));
            pluginParamList.Add(new Model.PluginParam("logLevel", "int", _logLevel.ToString()));

            if (parNode.SelectSingleNode("params") != null)
            {
                foreach (XmlNode paramNode in parNode.SelectSingleNode("params").SelectNodes("p"))
                {
                    // Each p element must have key and type attributes, otherwise reading .Value
                    // throws; the value comes from the element's inner text.
                    pluginParamList.Add(new Model.PluginParam(paramNode.Attributes["key"].Value, paramNode.Attributes["type"].Value, paramNode.InnerText));
                }
            }

            // The first plugin element whose id matches is used, and the break stops the search.
            XmlNodeList pNodes = pluginsNode.SelectNodes("plugin");
            foreach (XmlNode pNode in pNodes)
            {
                // The id attribute is read here before the checks below, so every plugin element
                // scanned before the match must have an id attribute.
                if (pNode.Attributes["id"].Value == idPlugin)
                {
                    string _id = "";
                    string _asmb = "";
                    string _cl = "";
                    if (pNode.Attributes["id"] != null)
                    {
                        _id = pNode.Attributes["id"].Value;
                    }
                    if (pNode.Attributes["assembly"] != null)
                    {
                        _asmb = pNode.Attributes["assembly"].Value;
                    }
                    if (pNode.Attributes["class"] != null)
                    {
                        _cl = pNode.Attributes["class"].Value;
                    }
                    // The plugin is created from its id, assembly and class strings together with
                    // the parameter list built above.
                    p.Plugin = Model.PluginManager.CreatePlugin(
                            new Model.Plugin(_id, _asmb, _cl),
                            pluginParamList
                        );
                    // The plugin's range is set from the same configuration path used for denied
                    // numeric values.
                    Model.PluginManager.SetRange(p.Plugin, _xmlConfPath);
                    break;
                }
            }
            // Throws when, after the loop, p.Plugin is null, for example when no plugin element
            // has the requested id.
            if (p.Plugin is null)
            {
                throw new BTException("Plugin not found in the plugin list, id: " + idPlugin);
            }
        }

        /// <summary>
        /// Inizializza le GroupPar.
        /// </summary>
        /// <param name="e"></param>
        private static void CreateLeafParamterGroups(Entities e)
        {
            // First pass: every parameter with a non-blank Leaf is added to the group for that
            // leaf name.
            foreach (Parameter p in e.HParameter.Values)
            {
                if (!p.Leaf.Trim().Equals(""))
                {
                    e.AddLeafParameter(p.Leaf, p);
                }
            }

            // Second pass: each group is sorted by Progr. It runs once per member, so a group of n
            // parameters is sorted n times; every pass after the first finds it already ordered.
            foreach (Parameter p in e.HParameter.Values)
            {
                if (!p.Leaf.Trim().Equals(""))
                {
                    List<Parameter> grPar = e.GetLeafParamters(p.Leaf);
                    //Ordino in base al progressivo
                    for (int i = 0; i < grPar.Count - 1; i++)
                    {
                        // Exchange sort: position i takes the smallest Progr of the remaining
                        // items. Example: Progr 3, 1, 2 gives 1, 3, 2 after i=0 and 1, 2, 3 after
                        // i=1.
                        for (int j = i + 1; j < grPar.Count; j++)
                        {
                            Parameter tmp = null;
                            if (grPar[j].Progr < grPar[i].Progr)
                            {
                                tmp = grPar[j];
                                grPar[j] = grPar[i];
                                grPar[i] = tmp;
                            }
                        }
                    }

                }
            }
        }
        #endregion

        #region Parsing separator
        /// <summary>
        /// Each leaf-sep element registers a separator and a skip-empty flag for one leaf name;
        /// both leaf and sep are required.
        /// </summary>
        private static void ParseSeparator(Entities e, XmlDocument doc, XmlNode rootNode)
        {
            XmlNode sepNode = rootNode.SelectSingleNode("leaf-value-separators");
            if (sepNode is null)
            {
                throw new BTException("Node leaf-value-separators not found");
            }

            XmlNodeList leafSep = sepNode.SelectNodes("leaf-sep");
            foreach (XmlNode node in leafSep)
            {
                string leaf;
                string sep;
                bool skipempty;
                if (node.Attributes["leaf"] != null)
                {
                    leaf = node.Attributes["leaf"].Value.ToString();
                }
                else
                {
                    throw new BTException("Leaf-sep node without leaf declaration");
                }
                if (node.Attributes["sep"] != null)
                {
                    sep = node.Attributes["sep"].Value.ToString();
                }
                else
                {
                    throw new BTException("Leaf-sep node without sep declaration");
                }
                skipempty = false;
                // The attribute read is spelled "skipEmtpy"; an attribute spelled any other way is
                // ignored and the flag stays false.
                if (node.Attributes["skipEmtpy"] != null)
                {
                    skipempty = bool.Parse(node.Attributes["skipEmtpy"].Value.ToString());
                }
                // The separator and the skip-empty flag are registered under the same leaf key.
                e.AddLeafSeparator(leaf, sep);
                e.AddLeafSkipempty(leaf, skipempty);
            }
        }
        #endregion

        #region Parsing events
        private static void ParseEvents(Entities e, XmlDocument doc, XmlNode rootNode)
        {
            XmlNode eventDeclNode = rootNode.SelectSingleNode("event-declarations");
            if (eventDeclNode is null)
            {
                throw new BTException("Node event-declarations not found");
            }

            // MaxCycle is static on Event, so it is shared by all events, and when this attribute
            // is absent it keeps whatever value it already held.
            if (eventDeclNode.Attributes["maxCycle"] != null)
            {
                Event.MaxCycle = int.Parse(eventDeclNode.Attributes["maxCycle"].Value);
            }

            XmlNodeList eventNodes = eventDeclNode.SelectNodes("event");

            foreach (XmlNode node in eventNodes)
            {
                Event ev = new Event();
                if (node.Attributes["id"] != null)
                {
                    ev.Id = node.Attributes["id"].Value;
                }
                else
                {
                    throw new BTException("Event node without id declaration");
                }
                // The event type comes from the id; unknown ids map to undefined without raising
                // an error.
                ev.Type = GetEventType(ev.Id);
                if (node.Attributes["priority"] != null)
                {
                    ev.Priority = int.Parse(node.Attributes["priority"].Value);
                }
                else
                {
                    throw new BTException("Event node without priority declaration");
                }
                if (node.Attributes["origin"] != null)
                {
                    ev.Origin = node.Attributes["origin"].Value;
                }
                else
                {
                    throw new BTException("Event node without origin declaration");
                }
                // Defaults when the attributes are absent: onlyOnInit is false and recursive
                // (below) is true.
                ev.OnlyOnInit = false;
                if (node.Attributes["onlyOnInit"] != null)
                {
                    ev.OnlyOnInit = bool.Parse(node.Attributes["onlyOnInit"].Value.ToString());
                }
                ev.Recursive = true;
                if (node.Attributes["recursive"] != null)
                {
                    ev.Recursive = bool.Parse(node.Attributes["recursive"].Value.ToString());
                }
                if (node.Attributes["target"] != null)
                {
                    ev.Target = node.Attributes["target"].Value;
                }
                else
                {
                    throw new BTException("Event node without target declaration");
                }
                string condOp = "";
                if (node.Attributes["conditionOp"] != null)
                {
                    condOp = node.Attributes["conditionOp"].Value;
                }
                else
                {
                    throw new BTException("Event node without conditionOp declaration");
                }

                // Only the presence of conditionOp is required; an unrecognised operator becomes
                // Undefined.
                ev.CondOperator = GetConditioOperator(condOp);

                if (node.Attributes["conditionValue"] != null)
                {
                    ev.ConditionValue = node.Attributes["conditionValue"].Value;
                }
                else
                {
                    throw new BTException("Event node without conditionValue declaration");
                }

                if (node.Attributes["targetValue"] != null)
                {
                    ev.TargetValue = node.Attributes["targetValue"].Value;
                }

                // Runs after TargetValue may have been set, since only set-property-value events
                // need a non-blank target value.
                if (!CheckTargetValueRequired(ev))
                {
                    throw new BTException("Target-Value required for '" + ev.Type.ToString() + "' event.");
                }

                // bool.Parse here throws on anything other than true or false, which fails the
                // whole parse.
                if (node.Attributes["targetLocalize"] != null)
                {
                    ev.TargetLocalize = bool.Parse(node.Attributes["targetLocalize"].Value);
                }
                // Events are stored in document order; the entry point reorders them by priority
                // after all are read.
                e.AddEvent(ev);
            }
        }

        private static ConditionOperator GetConditioOperator(string condOpStr)
        {
            ConditionOperator condOp = ConditionOperator.Undefined;
            // Symbols must match exactly, so for example "==" or "<>" map to Undefined.
            switch (condOpStr)
            {
                case "=":
                    condOp = ConditionOperator.Equal;
                    break;
                case "!=":
                    condOp = ConditionOperator.NotEqual;
                    break;
                case ">":
                    condOp = ConditionOperator.GreaterThan;
                    break;
                case "<":
                    condOp = ConditionOperator.LessThan;
                    break;
                case ">=":
                    condOp = ConditionOperator.GreaterEqualThan;
                    break;
                case "<=":
                    condOp = ConditionOperator.LessEqualThan;
                    break;
                case "in":
                    condOp = ConditionOperator.In;
                    break;
                case "contains":
                    condOp = ConditionOperator.ContainsStr;
                    break;
                case "startWith":
                    condOp = ConditionOperator.StartWith;
                    break;
                case "endWith":
                    condOp = ConditionOperator.EndWith;
                    break;
                default:
                    condOp = ConditionOperator.Undefined;
                    break;
            }
            return condOp;
        }

        private static bool CheckTargetValueRequired(Event e)
        {
            // && short-circuits, so TargetValue is only trimmed for set-property-value events.
            // Example: set-property-value with targetValue="  " returns false and the event is
            // rejected, while hide-property with no targetValue returns true.
            if (e.Type == EventType.set_property_value && e.TargetValue.Trim().Equals(""))
                return false;
            return true;
        }

        private static EventType GetEventType(string id)
        {
            EventType type = EventType.undefined;
            // Ids use hyphens and map to enum members with underscores; anything else is
            // undefined.
            switch (id)
            {
                case "enable-property":
                    type = EventType.enable_property;
                    break;
                case "disable-property":
                    type = EventType.disable_property;
                    break;
                case "hide-property":
                    type = EventType.hide_property;
                    break;
                case "show-property":
                    type = EventType.show_property;
                    break;
                case "set-property-value":
                    type = EventType.set_property_value;
                    break;
                case "reset-to-default":
                    type = EventType.reset_to_default;
                    break;
                default:
                    type = EventType.undefined;
                    break;
            }
            return type;
        }
        #endregion

        #region Parsing images

        /// <summary>
        /// Images are parsed last, after the events have been ordered.
        /// </summary>
        private static void ParseImages(Entities e, XmlDocument doc, XmlNode rootNode)
        {
            XmlNode imagesNode = rootNode.SelectSingleNode("images");
            if (imagesNode is null)
            {
                throw new BTException("Node images not found");
            }

            // Path shared by every image element that gives no path of its own.
            string defaultPath = "";
            if (imagesNode.Attributes["path"] != null)
            {
                defaultPath = imagesNode.Attributes["path"].Value;
            }

            XmlNodeList imageNodes = imagesNode.SelectNodes("image");
            foreach (XmlNode node in imageNodes)
            {
                // A missing id, path or name leaves an empty string and raises no error.
                string id = "";
                string path = "";
                string defaultImgName = "";
                if (node.Attributes["id"] != null)
                {
                    id = node.Attributes["id"].Value;
                }
                if (node.Attributes["path"] != null)
                {
                    path = node.Attributes["path"].Value;
                }
                if (node.Attributes["name"] != null)
                {
                    defaultImgName = node.Attributes["name"].Value;
                }
                // A blank or whitespace-only path falls back to the images element's path.
                if (path.Trim().Equals(""))
                {
                    path = defaultPath;
                }
                // Images go into the static PGImagesContainer.container, not into e.
                PGImagesContainer.container.AddImage(id, path, defaultImgName);
            }
        }
        #endregion
    }
}
