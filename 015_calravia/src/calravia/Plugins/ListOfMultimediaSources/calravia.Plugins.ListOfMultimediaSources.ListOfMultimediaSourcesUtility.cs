/*
 * Keeps a list of multimedia-source items in static and base-class state and moves it between XML,
 * entity lists and a Windows Forms editing dialog. SetXmlData parses XML into a single entity,
 * splitting off an optional infrared source and handing the other items to the plain source
 * utility, then passes it to SetValues, which wraps it into ItemList. GetValues and GetXmlData
 * turn the items back into entities and XML. Show builds the form, property grid and item manager;
 * the grid's confirm event replaces ItemList and closes the form. The constructor must run first,
 * because it creates the resource manager and logger that the other methods use.
 */
using calravia;
using calravia.common.ResManager;
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using System.Xml;
using calravia.common.Exceptions;
using calravia.common.Logging;
using calravia.Plugins.ListOfSources;
using calravia.Plugins.ListOfIRSources;

namespace calravia.Plugins.ListOfMultimediaSources
{
    /// <summary>
    /// ListOfMultimediaSources utility class.
    /// </summary>
    public class ListOfMultimediaSourcesUtility : PluginsUtility
    {
        /// <summary>
        /// Static, so every new instance replaces the resource manager used by all instances and by
        /// the catch blocks below.
        /// </summary>
        static BTResourceManager _rm; //The resource manager handling the resources for different languages.
        /// <summary>
        /// Assigned before the empty check in the constructor, so it can hold null or an empty
        /// string even though the resource manager falls back to "it".
        /// </summary>
        internal static string Lang; //Current language.
        /// <summary>
        /// Static and replaced by every construction; the static log methods use it directly, so an
        /// instance must have been constructed before they are called.
        /// </summary>
        static Logger _myLogger; //Creation of the Logger.
        /// <summary>
        /// Set only by SetRange, together with RangeDesc, and shared by all instances.
        /// </summary>
        internal static List<int> RangeId; //Range of ID.
        internal static List<string> RangeDesc; //Range of description.
        /// <summary>
        /// A new form is created on each call to Show and closed by the confirm handler.
        /// </summary>
        internal static Form PlugForm; //Form.
        /// <summary>
        /// Created in Show and drawn below the property grid by DrawGraphicalInterface.
        /// </summary>
        internal static PluginsItemManager ItemManager; //Item manager.

        /// <summary>
        /// Constructor of the ListOfMultimediaSources Utility.
        /// </summary>
        /// <param name="initialLang">Initial language: "it", "en", "fr", "sp", "pt", "de".</param>
        /// <param name="textID">Tells if the plugin should show the text or the key of the text (if "yes" shows the ID).</param>
        /// <param name="logLevel">Logging level.</param>
        public ListOfMultimediaSourcesUtility(string initialLang, bool textID, int logLevel)
        {
            try
            {
                PluginName = "ListOfMultimediaSources";
                Lang = initialLang;
                // The fallback changes only the value passed to InitLanguage, not Lang.
                if (string.IsNullOrEmpty(initialLang))
                {
                    initialLang = "it";
                }
                _rm = LanguageManager.InitLanguage(initialLang, Assembly.GetExecutingAssembly(), null);
                // When true, the resource manager returns the keys of the texts instead of the
                // texts.
                _rm.TextID = textID;

                // Any positive log level maps to logger level 1, and zero or a negative level maps
                // to 0. For example, logLevel 3 gives CreateLogFile(1).
                bool enabled = (logLevel > 0);
                if (enabled)
                {
                    CreateLogFile(1);
                }
                else
                {
                    CreateLogFile(0);
                }
            }
            catch (Exception e)
            {
                // Failures are logged and shown, not rethrown, so the constructor always returns
                // an instance.
                LogException("[ListOfMultimediaSourcesUtility][ListOfMultimediaSourcesUtility]", e);

                // A BTException carries a message meant for the user, such as the resource text
                // built in SetValues, and is shown as is. Any other exception gets the generic
                // internalError text.
                if (e is BTException)
                {
                    MessageBox.Show(e.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                else
                {
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
        }

        internal static BTResourceManager RM
        {
            get { return _rm; }
        }

        private void CreateLogFile(int level)
        {
            // Passes the executable's directory, the plugin name and the level to the Logger.
            _myLogger = new Logger(Path.GetDirectoryName(Application.ExecutablePath), PluginName, level);
        }

        #region Public log functions

        /// <summary>
        /// The "new" modifier hides the base-class log methods, so calls through this class go to
        /// this plugin's own logger.
        /// </summary>
        public static new void LogException(string sourceDesc, Exception ex)
        {
            _myLogger.LogException(sourceDesc, ex);
        }

        public static new void Log(string data)
        {
            _myLogger.Log(data);
        }

        public static new void Log(string data, object arg)
        {
            _myLogger.Log(data, arg);
        }

        public static new void Log(string data, object arg1, object arg2)
        {
            // Packs the two arguments into an array for the array overload of the logger.
            _myLogger.Log(data, new object[] { arg1, arg2 });
        }

        public static new void Log(string data, object[] args)
        {
            _myLogger.Log(data, args);
        }
        #endregion

        /// <summary>
        /// Confirm click event.
        /// </summary>
        /// <param name="tmpItemList"></param>
        void ListOfMultimediaSourcesUtility_ConfirmClicked(ArrayList tmpItemList)
        {
            try
            {
                // The response is set to OK before the list is rebuilt, so it stays OK even if a
                // later step throws.
                GivenResponse = Response.ResponseDataOk;

                //Clear the list
                ItemList.Clear();

                //Fill the list
                foreach (ListOfMultimediaSourcesItem item in tmpItemList)
                {
                    // Builds a fresh item from each edited item's ListOfMultimediaSources.
                    // ItemList is therefore changed only here on confirm, not while the user edits
                    // the grid.
                    ItemList.Add(new ListOfMultimediaSourcesItem(item.ListOfMultimediaSources));
                }

                //Close form
                PlugForm.Close();

                ((System.ComponentModel.Component)PropertyGrid).Dispose();
            }
            catch (Exception e)
            {
                LogException("[ListOfMultimediaSourcesUtility][ListOfMultimediaSourcesUtility_ConfirmClicked]", e);

                if (e is BTException)
                {
                    MessageBox.Show(e.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                else
                {
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
        }

        /// <summary>
        /// Sets the LOM data
        /// </summary>
        /// <param name="ListOfMultimediaSourcesEntityList">Array of a LOM entities to populate the form with.</param>
        public override void SetValues(ArrayList ListOfMultimediaSourcesEntityList)
        {
            try
            {
                // An empty list throws, and the catch below reports it, so ItemList keeps its
                // previous value. A null list fails with a NullReferenceException and is reported
                // as internalError.
                if (ListOfMultimediaSourcesEntityList.Count == 0)
                {
                    throw new BTException(RM.GetString("noElementError"));
                }

                //Initializing the item list
                ItemList = new ArrayList();

                // Each element must be a ListOfMultimediaSourcesEntity. Otherwise the cast throws
                // inside the loop, ItemList is left only partly filled, and the error is shown as
                // internalError.
                foreach (ListOfMultimediaSourcesEntity ListOfMultimediaSourcesEntity in ListOfMultimediaSourcesEntityList)
                {
                    ItemList.Add(new ListOfMultimediaSourcesItem(ListOfMultimediaSourcesEntity));
                }
            }
            catch (Exception e)
            {
                LogException("[ListOfMultimediaSourcesUtility][SetValues]", e);

                if (e is BTException)
                {
                    MessageBox.Show(e.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                else
                {
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
        }

        /// <summary>
        /// Builds exactly one entity and hands it to SetValues. There is no catch here, so XML or
        /// parse errors reach the caller.
        /// </summary>
        public void SetXmlData(string xmlData, bool projectInIRMode, int mmAddress)
        {
            ListOfMultimediaSourcesEntity LomEntity;

            // Se l'xml è vuoto, inizializzo a mono
            if (String.IsNullOrEmpty(xmlData))
            {
                // Empty or null XML gives a Monocanal entity with no sources and no IR source.
                LomEntity = new ListOfMultimediaSourcesEntity();
                LomEntity.MultimediaSourcesType = MultimediaSourcesTypes.Monocanal;
            }
            else
            {
                int i = 0;

                LomEntity = new ListOfMultimediaSourcesEntity();

                string sourceOfTheDay = String.Empty;
                
                // Verifico che possa contenere una sorgente infrarossi
                //
                // Devo discriminare le lom sorgenti e quella infrarossi
                XmlDocument doc = new XmlDocument();
                // The input is wrapped in a root element because it is a run of sibling elements,
                // for example "<type>1</type><item>…</item><item>…</item>", which would not load
                // as a document without a single root.
                doc.LoadXml(string.Format("<root>{0}</root>", xmlData));

                // Recupero il tipo di configurazione: mono o multi
                string type = doc.SelectSingleNode("/root/type").InnerXml;

                // The text "0" selects Monocanal, and any other text, including "1", selects
                // Multicanal. A missing type node makes SelectSingleNode return null and throws.
                // The round trip through GetName and Parse yields the same enum value.
                string strRet = type == "0"
                    ? Enum.GetName(typeof(MultimediaSourcesTypes), MultimediaSourcesTypes.Monocanal)
                    : Enum.GetName(typeof(MultimediaSourcesTypes), MultimediaSourcesTypes.Multicanal);
                LomEntity.MultimediaSourcesType = (MultimediaSourcesTypes)Enum.Parse(typeof(MultimediaSourcesTypes), strRet);


                // Recupero gli item
                XmlNodeList items = doc.SelectNodes("/root/item");


                // Only the first item can become the IR source, and only in IR mode when its id is
                // not an audio source. For example, with items A (non-audio), B and C in IR mode,
                // A becomes IRSource and B and C are concatenated. If A were audio, all three
                // would go to the source list.
                foreach (XmlNode item in items)
                {
                    // Determino quali sono gli item delle sorgenti e degli ir
                    if (i == 0 &&
                        projectInIRMode &&
                        !ListOfSourcesUtility.IsAudioSource(item.SelectSingleNode("id").InnerText))
                    {
                        // A temporary IR utility parses the single item's XML, and the first
                        // entity it returns is taken as the IR source.
                        ListOfIRSourcesUtility loisu = new ListOfIRSourcesUtility("it", false, 0);
                        loisu.SetXmlData(item.OuterXml);
                        LomEntity.IRSource = (ListOfIRSourcesEntity)loisu.GetValues()[0];
                    }
                    else
                    {
                        // The remaining items are collected as raw XML so that one
                        // ListOfSourcesUtility call parses them all together.
                        sourceOfTheDay += item.OuterXml;
                    }

                    i++;
                }


                // When every item went to the IR source or there were no items, this step is
                // skipped, and ListOfSourcesArray stays as the entity constructor left it.
                if (sourceOfTheDay != String.Empty)
                {
                    ListOfSourcesUtility losu = new ListOfSourcesUtility("it", false, 0);
                    losu.SetXmlData(sourceOfTheDay);
                    foreach (ListOfSourcesEntity loseByDevice in losu.GetValues())
                    {
                        LomEntity.ListOfSourcesArray.Add(loseByDevice);
                    }
                }
            }

            // IsIRSource follows the flag even when no IR item was found, and on the empty-XML
            // path as well.
            LomEntity.IsIRSource = projectInIRMode;
            LomEntity.MMAddress = mmAddress;

            ArrayList ArrayLom = new ArrayList();
            ArrayLom.Add(LomEntity);

            // SetValues replaces ItemList with an item list containing only this entity.
            SetValues(ArrayLom);
        }
        
        /// <summary>
        /// Passes an XML string containing LOM data.
        /// An ArrayList containing a LOM Entity
        /// is built and sent to the Set method.
        /// </summary>
        /// <param name="xmlData">String (xml) containing LOM data.</param>
        public override void SetXmlData(string xmlData)
        {
            // The single-argument form assumes IR mode and multimedia address 1.
            SetXmlData(xmlData, true, 1);
        }

        /// <summary>
        /// Returns an XML string containing LOM data.
        /// </summary>
        /// <returns>String (xml) containing LOM data.</returns>
        public override string GetXmlData()
        {
            ArrayList itemList = GetValues();

            string sendString = string.Empty;

            foreach (ListOfMultimediaSourcesEntity LOM in itemList)
            {
                // Entity XML is concatenated with no separator or enclosing root. An empty
                // ItemList gives an empty string, and the usual single item gives just that
                // entity's XML.
                sendString += LOM.ToXml();
            }


            return sendString;

        }

        /// <summary>
        /// Used to send a list possible multimedia sources.
        /// </summary>
        /// <param name="rangeId">ID range.</param>
        /// <param name="rangeDesc">Description of the range.</param>
        public void SetRange(List<int> rangeId, List<string> rangeDesc)
        {
            // Both lists are stored by reference in static fields, so later changes the caller
            // makes to them are seen here.
            RangeId = rangeId;
            RangeDesc = rangeDesc;
        }

        /// <summary>
        /// Checks data validity.
        /// </summary>
        /// <param name="listOfMultimediaSourcesEntityList">List of LOM components to be checked.</param>
        /// <returns>List of responsesLOM.</returns>
        public override ArrayList IsValid(ArrayList listOfMultimediaSourcesEntityList)
        {
            // Returns one response per entity, in input order. On an exception, the responses
            // gathered so far are returned.
            ArrayList responseList = new ArrayList();

            try
            {
                foreach (ListOfMultimediaSourcesEntity thisListOfMultimediaSourcesEntity in listOfMultimediaSourcesEntityList)
                {
                    // Validation goes through a temporary item wrapper, so ItemList is not
                    // touched.
                    ListOfMultimediaSourcesItem tmpListOfMultimediaSourcesItem = new ListOfMultimediaSourcesItem(thisListOfMultimediaSourcesEntity);
                    responseList.Add(tmpListOfMultimediaSourcesItem.IsValid());
                }

                return responseList;
            }
            catch (Exception e)
            {
                LogException("[ListOfMultimediaSourcesUtility][IsValid]", e);

                if (e is BTException)
                {
                    MessageBox.Show(e.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                else
                {
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }

                return responseList;
            }
        }

        /// <summary>
        /// Checks the data validity itself.
        /// </summary>
        /// <returns>List of responses</returns>
        public override ArrayList IsValid()
        {
            ArrayList responseList = new ArrayList();

            try
            {
                // Validates the current ItemList. A null ItemList throws inside the try, and an
                // empty response list is returned after the message box.
                foreach (ListOfMultimediaSourcesItem thisListOfMultimediaSourcesItem in ItemList)
                {
                    responseList.Add(thisListOfMultimediaSourcesItem.IsValid());

                }

                return responseList;
            }
            catch (Exception e)
            {
                LogException("[ListOfMultimediaSourcesUtility][IsValid]", e);

                if (e is BTException)
                {
                    MessageBox.Show(e.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                else
                {
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }

                return responseList;
            }
        }


        /// <summary>
        /// Provides the data as an array of LOM entities.
        /// </summary>
        /// <returns>Array of LOM entities</returns>
        public override ArrayList GetValues()
        {
            ArrayList itemList = new ArrayList();
            ListOfMultimediaSourcesEntity tmpListOfMultimediaSources;

            try
            {
                foreach (ListOfMultimediaSourcesItem item in ItemList)
                {
                    // Each returned entity is newly built from the item's entity, so callers get
                    // objects distinct from those held in ItemList.
                    tmpListOfMultimediaSources = new ListOfMultimediaSourcesEntity(item.ListOfMultimediaSources);
                    itemList.Add(tmpListOfMultimediaSources);
                }
                return itemList;
            }
            catch (Exception e)
            {
                LogException("[ListOfMultimediaSourcesUtility][GetValues]", e);

                if (e is BTException)
                {
                    MessageBox.Show(e.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                else
                {
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }

                return itemList;
            }
        }

        /// <summary>
        /// Builds the LOM description for the project and object tree.
        /// </summary>
        /// <returns>The description of the object.</returns>
        public override string GetDescription()
        {
            try
            {
                // Only the first item is inspected. The result is "no source configured" only when
                // its source list is null or empty and it has no IR source. For example, no
                // sources but an IR source gives mmSrcConfigured. An empty ItemList throws and,
                // after the message, yields String.Empty.
                if ((this.ItemList[0] as ListOfMultimediaSourcesItem).ListOfMultimediaSources.ListOfSourcesArray == null
                    || (this.ItemList[0] as ListOfMultimediaSourcesItem).ListOfMultimediaSources.ListOfSourcesArray.Count == 0)
                {
                    // Verifico la presenza di una sorgente ir
                    if ((this.ItemList[0] as ListOfMultimediaSourcesItem).ListOfMultimediaSources.IRSource == null)
                    {
                        return RM.GetString("nommSrcConfigured");
                    }
                }
                return RM.GetString("mmSrcConfigured");
            }
            catch (Exception e)
            {
                LogException("[ListOfMultimediaSourcesUtility][GetDescription]", e);

                if (e is BTException)
                {
                    MessageBox.Show(e.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                else
                {
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }

                return String.Empty;
            }
        }

        /// <summary>
        /// Returns the number of items.
        /// </summary>
        /// <returns>Number of items.</returns>
        public override int GetNumber()
        {
            // This method has no catch, so a null ItemList throws to the caller.
            return ItemList.Count;
        }

        /// <summary>
        /// Shows the form.
        /// </summary>
        public override void Show()
        {
            try
            {
                // Makes sure ItemList exists so that the dialog can open even before any values
                // were set.
                if (ItemList == null)
                {
                    ItemList = new ArrayList();
                }

                // Each call creates a new form, item manager and property grid, and subscribes the
                // confirm handler on the new grid.
                PlugForm = new ListOfMultimediaSourcesForm();
                ItemManager = new PluginsItemManager();
                PropertyGrid = new PrpListOfMultimediaSources();
                ((PrpListOfMultimediaSources)PropertyGrid).ConfirmClicked += new calravia.Plugins.ListOfMultimediaSources.PrpListOfMultimediaSourcesConfirmClickedEventHandler(ListOfMultimediaSourcesUtility_ConfirmClicked);
                // BuildGraphicalInterface must run before the title is set, because it assigns the
                // Label that becomes the form text.
                BuildGraphicalInterface();
                DrawGraphicalInterface();

                PlugForm.Height = 569;
                PlugForm.Text = Label;
                // The icon is read by name from the embedded resource set of the executing
                // assembly.
                PlugForm.Icon = (System.Drawing.Icon)new System.Resources.ResourceManager("ListOfMultimediaSources.MainResources", Assembly.GetExecutingAssembly()).GetObject("loudspeaker");
                // The dialog is modal, so Show returns only after the form closes, for example
                // through the confirm handler.
                PlugForm.ShowDialog();
            }
            catch (Exception e)
            {
                LogException("[ListOfMultimediaSourcesUtility][Show]", e);

                if (e is BTException)
                {
                    MessageBox.Show(e.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                else
                {
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
        }

        /// <summary>
        /// Builds the form in the Grid.
        /// </summary>
        protected override void BuildGraphicalInterface()
        {
            int howManyPop = 0;
            ArrayList itemList = new ArrayList();

            //Init property grid
            foreach (ListOfMultimediaSourcesItem item in ItemList)
            {
                // The grid is given new item objects rather than the ones held in ItemList.
                itemList.Add(new ListOfMultimediaSourcesItem(item.ListOfMultimediaSources));
            }

            if (howManyPop > 0)
            {
                MessageBox.Show(RM.GetString("valueError", howManyPop.ToString()), RM.GetString("warning"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }

            // Show reads this Label after the build to title the form.
            this.Label = RM.GetString("listOfMultimediaSources");
            // Fills the grid with the title and the item list, starting at index 0.
            PropertyGrid.Populate(Label, itemList, 0);
        }

        /// <summary>
        /// Draws the form.
        /// </summary>
        protected override void DrawGraphicalInterface()
        {
            ((PluginsForm)PlugForm).DrawFormElement((IPluginsFormElement)PropertyGrid, 0, 0, 1);
            ((PluginsForm)PlugForm).DrawFormElement((IPluginsFormElement)ItemManager, 0, 1, 1);
        }
    }
}
