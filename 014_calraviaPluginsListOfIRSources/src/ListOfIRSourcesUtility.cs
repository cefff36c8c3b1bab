using System;
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;
using System.Xml;
using System.IO;
using System.Reflection;
using System.Resources;

using calravia.common.Exceptions;
using calravia.common.Logging;
using calravia.common.ResManager;

namespace calravia.Plugins.ListOfIRSources
{
    /// <summary>
    /// Classe di interfaccia del Plugin ListOfIRSources
    /// </summary>
    /// <remarks>
    /// Si occupa di fornire i methodi per la creazione di un oggetto ListOfIRSources
    /// e costruire le interfacce grafiche per la sua visualizzazione sul form.
    /// </remarks>
    public class ListOfIRSourcesUtility: PluginsUtility
    {
        
        #region Private declarations

        #region Fields
        /// <summary>
        /// Not read by the code shown here; kept as an internal static so other classes of the
        /// plugin can reach it.
        /// </summary>
        internal static int DefaultMinRange = 1;

        /// <summary>
        /// Static, so every instance shares the last resource manager set up; creating a new
        /// utility with another language switches the language for all of them.
        /// </summary>
        private static BTResourceManager _rm = null; // Resource manager del plugin
        private static Logger _myLogger = null; // Logger

        /// <summary>
        /// Set by SetRange and shared statically by all instances; Show refuses to open while
        /// either list is null or empty.
        /// </summary>
        internal static List<int> RangeId;
        internal static List<string> RangeDesc;

        private Boolean _isMultiple;
        #endregion //Fields
        #endregion //Private declarations

        #region Public constructors
        /// <summary>
        /// Costruttore con selezione multipla abilitata
        /// </summary>
        /// <param name="initialLang">lingua</param>
        /// <param name="textID">true label falso testo</param>
        /// <param name="logLevel">livello di log</param>
        public ListOfIRSourcesUtility(string initialLang, bool textID, int logLevel)
        {
            // With this constructor multiple selection is on by default.
            ListOfIRSourcesUtilityImpl(initialLang, textID, logLevel, true);
        }

        public ListOfIRSourcesUtility(string initialLang, bool textID, int logLevel, bool isMultiple)
        {
            ListOfIRSourcesUtilityImpl(initialLang, textID, logLevel, isMultiple);
        }

        /// <summary>
        /// Shared body of both constructors. Any failure is logged and shown to the user instead of
        /// thrown, so the object can come out half set up.
        /// </summary>
        private void ListOfIRSourcesUtilityImpl(String initialLang, bool textID, int logLevel, bool isMultiple)
        {
            try
            {
                //Inizializzo questo membro tramite quello della superclasse
                PluginName = "ListOfIRSources";

                _isMultiple = isMultiple;
                //Inizializzazioni di tutto il necessario per il multilanguage
                if (String.IsNullOrEmpty((initialLang)))
                    initialLang = "it";

                // Must run before anything reads RM, since the error dialogs and the forms all
                // take their strings from it.
                _rm = LanguageManager.InitLanguage(initialLang, System.Reflection.Assembly.GetExecutingAssembly(), null);
                _rm.TextID = textID;									//RM.TextID = true visualizza le label delle stringhe
                                                                        //RM.TextID = false visualizza le stringhe

                //Creazione del nuovo logger
                bool logLevelOn = logLevel > 0;				//il plugin viene inizializzato con numero>0 quando voglio il log

                // Any logLevel above zero maps to level 1; zero or below maps to level 0, so finer
                // levels passed in are flattened.
                if (logLevelOn)
                    CreateLogFile(1);
                else
                    CreateLogFile(0);
            }
            catch (Exception exc)
            {
                // If the failure came before CreateLogFile, _myLogger is still null from the field
                // initializer (unless an earlier instance set it), so this call can itself throw.
                LogException("[ListOfIRSourcesutility][ListOfIRSourcesUtility]", exc);

                if (exc is BTException)
                    MessageBox.Show(exc.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }
        #endregion

        #region Internal utilities (actually are just shortcut)
        /// <summary>
        /// Short access to the shared resource manager for the form and property grid classes; null
        /// until a utility has been built.
        /// </summary>
        internal static BTResourceManager RM
        {
            get { return _rm; }
        }
        #endregion

        #region Static logger methods

        //metodi wrapper di Logger + Metodi di log
        private void CreateLogFile(int level)
        {
            // The log file goes into the folder of the running executable, named after the plugin.
            _myLogger = new Logger(Path.GetDirectoryName(Application.ExecutablePath), PluginName, level);
        }

        /// <summary>
        /// Scrive su file di log il messaggio e le informazioni sull'exception
        /// </summary>
        /// <param name="sourceDesc"> mittente </param>
        /// <param name="ex"> Excpetion </param>
        public static void LogException(string sourceDesc, Exception ex)
        {
            _myLogger.LogException(sourceDesc, ex);
        }

        /// <summary>
        /// Scrive su file di log il messaggio
        /// </summary>
        /// <param name="data"> messaggio </param>
        public static void Log(string data)
        {
            _myLogger.Log(data);
        }
        /// <summary>
        /// Scrive su file di log il messaggio all'interno della sua struttura
        /// </summary>
        /// <param name="data">messaggio</param>
        /// <param name="arg">struttura del messaggio</param>
        public static void Log(string data, object arg)
        {
            _myLogger.Log(data, arg);
        }

        /// <summary>
        /// Scrive su file di log il messaggio all'interno della sua struttura
        /// </summary>
        /// <param name="data">messaggio</param>
        /// <param name="arg1">struttura del messaggio</param>
        /// <param name="arg2">struttura del messaggio</param>
        public static void Log(string data, object arg1, object arg2)
        {
            _myLogger.Log(data, new object[] { arg1, arg2 });

        }
        /// <summary>
        /// Scrive su file di log il messaggio all'interno della sua struttura
        /// </summary>
        /// <param name="data">messaggio</param>
        /// <param name="args">struttura del messaggio</param>
        public static void Log(string data, params object[] args)
        {
            _myLogger.Log(data, args);
        }

        #endregion

        #region Overridden Methods

        /// <summary>
        /// Handler for the property grid's confirm: the edited list replaces ItemList with fresh
        /// copies, so later edits in the grid do not reach the stored items.
        /// </summary>
        private void ListOfIRSourcesUtility_ConfirmClicked(ArrayList tmpItemList)
        {
            try
            {
                GivenResponse = Response.Confirmed;
                // Clear, then refill, keeps the same ArrayList instance, so other holders of
                // ItemList see the new contents.
                ItemList.Clear();
                foreach (ListOfIRSourcesItem item in tmpItemList)
                    ItemList.Add(new ListOfIRSourcesItem(item.ListOfIRSourcesEntity));
                    
                // The form and grid are disposed here, so Show has to build them again the next
                // time.
                PlugForm.Dispose();
                PropertyGrid.Dispose();
            }
            catch (Exception e)
            {
                LogException("[ListOfIRSourcesutility][ListOfIRSourcesUtility_ConfirmClicked]", e);

                if (e is BTException)
                    MessageBox.Show(e.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Imposta il range di id e descrizioni valide per il range degli ListOfIRSourcess
        /// </summary>
        /// <param name="rangeId">lista di id validi</param>
        /// <param name="rangeDesc">lista di descrizioni associate</param>
        public void SetRange(List<int> rangeId, List<string> rangeDesc)
        {
            // The lists are stored by reference, not copied; changes the caller makes afterwards
            // are seen by the plugin.
            RangeId = rangeId;
            RangeDesc = rangeDesc;
        }

        /// <summary>
        /// Imposta i valori dell'oggetto ListOfIRSources a partire da una lista di ListOfIRSourcess.
        /// </summary>
        /// <param name="ListOfIRSourcesEntityList">Lista di entità ListOfIRSources.</param>
        public override void SetValues(ArrayList ListOfIRSourcesEntityList)
        {
            try
            {
                // An empty list is rejected with an error shown to the user, and the current
                // ItemList is left untouched.
                if (ListOfIRSourcesEntityList.Count == 0)
                    throw new BTException(RM.GetString("noElementError"));

                // A new list replaces ItemList; each entity is copied into its item, so the
                // caller's objects are never changed.
                ItemList = new ArrayList();
                foreach (ListOfIRSourcesEntity item in ListOfIRSourcesEntityList)
                    ItemList.Add(new ListOfIRSourcesItem(item));

                // Multiple selection is only ever switched on here, never off: loading one item
                // keeps the value the constructor set.
                if (ItemList.Count > 1)
                    _isMultiple = true;
            }
            catch (Exception exc)
            {
                LogException("[ListOfIRSourcesutility][SetValues]", exc);

                if (exc is BTException)
                    MessageBox.Show(exc.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Imposta l'oggetto ListOfIRSources a partire da una stringa contenente un xml.
        /// </summary>
        /// <param name="xmlData">Stringa contenente l'xml</param>
        public override void SetXmlData(System.String xmlData)
        {
            ArrayList entities = new ArrayList();
            // Null or empty XML leaves the current items as they are.
            if (String.IsNullOrEmpty(xmlData))
                return;

            XmlDocument doc = new XmlDocument();
            // The fragment is wrapped in one root because the stored data is a run of sibling item
            // elements, e.g. "<item>..</item><item>..</item>", which is not a valid document
            // alone.
            doc.LoadXml(string.Format("<root>{0}</root>", xmlData));
            XmlNodeList nl = doc.SelectNodes("/root/item");
            ListOfIRSourcesEntity entity;
            foreach (XmlNode node in nl)
            {
                entity = new ListOfIRSourcesEntity();
                // A missing child element makes SelectSingleNode return null and throws here; a
                // non-numeric code throws in int.Parse. This method has no catch, so the exception
                // goes to the caller.
                entity.Descr = node.SelectSingleNode("descr").InnerText;
                entity.Irpause = int.Parse(node.SelectSingleNode("irpause").InnerText);
                entity.Irplay = int.Parse(node.SelectSingleNode("irplay").InnerText);
                entity.Iron = int.Parse(node.SelectSingleNode("iron").InnerText);
                entity.Iroff = int.Parse(node.SelectSingleNode("iroff").InnerText);
                entities.Add(entity);
            }
            // If no item elements are found, the empty list reaches SetValues, which shows the
            // noElementError message.
            SetValues(entities);
        }

        /// <summary>
        /// Ritorna lo stato corrente dell'oggetto ListOfIRSources sottoforma di stringa contenente xml.
        /// </summary>
        public override string GetXmlData()
        {
            // Works on copies from GetValues; the result is the concatenation of each entity's
            // XML, the same shape SetXmlData reads back.
            ArrayList entityList = GetValues();
            string ret = string.Empty;
            foreach (ListOfIRSourcesEntity entity in entityList)
                ret += entity.ToXml();
            return ret;
        }

        /// <summary>
        /// Ritorna una lista di ListOfIRSourcesValidationResult a partire dalle liste di ListOfIRSourcess passate come 
        /// argomento, determinando se questi siano validi, e, in caso contrario, 
        /// specificando i relativi campi non validi.
        /// </summary>
        /// <param name="ListOfIRSourcesEntityList">Lista di entità ListOfIRSources.</param>
        public override ArrayList IsValid(ArrayList ListOfIRSourcesEntityList)
        {
            // Returns one validation result per entity, in input order; on error the results
            // gathered so far are returned.
            ArrayList validation = new ArrayList();
            try
            {
                foreach (ListOfIRSourcesEntity item in ListOfIRSourcesEntityList)
                    validation.Add(new ListOfIRSourcesItem(item).IsValid());
                
                return validation;
            }
            catch (Exception exc)
            {
                LogException("[ListOfIRSourcesutility][IsValid]", exc);

                if (exc is BTException)
                    MessageBox.Show(exc.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                return validation;
            }
        }

        /// <summary>
        /// Ritorna una lista di ListOfIRSourcesValidationResult che determina se gli ListOfIRSourcess correntemente inseriti siano validi, 
        /// e, in caso contrario, specificando i relativi campi non validi.
        /// </summary>
        public override ArrayList IsValid()
        {
            ArrayList validation = new ArrayList();
            try
            {
                foreach (ListOfIRSourcesItem item in ItemList)
                    validation.Add(item.IsValid());

                return validation;
            }
            catch (Exception exc)
            {
                LogException("[ListOfIRSourcesutility][IsValid]", exc);

                if (exc is BTException)
                    MessageBox.Show(exc.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                return validation;
            }
        }

        /// <summary>
        /// Ritorna la lista di ListOfIRSources correntemente inseriti.
        /// </summary>
        public override ArrayList GetValues()
        {
            ArrayList ListOfIRSourcesEntityList = new ArrayList();
            try
            {
                ListOfIRSourcesEntity tmpListOfIRSourcesEntity;
                foreach (ListOfIRSourcesItem item in ItemList)
                {
                    // Copies each entity, so callers can change the returned list without touching
                    // ItemList.
                    tmpListOfIRSourcesEntity = new ListOfIRSourcesEntity(item.ListOfIRSourcesEntity);
                    ListOfIRSourcesEntityList.Add(tmpListOfIRSourcesEntity);
                }
                return ListOfIRSourcesEntityList;
            }
            catch (Exception exc)
            {
                LogException("[ListOfIRSourcesutility][GetValues]", exc);

                if (exc is BTException)
                    MessageBox.Show(exc.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                return ListOfIRSourcesEntityList;
            }
        }

        /// <summary>
        /// Ritorna una stringa verbose che descrive la lista di ListOfIRSourcess correntemente inseriti.
        /// </summary>
        public override string GetDescription()
        {
            try
            {
                // Called before any data may have been set, so a missing list is treated as empty.
                if (ItemList == null)
                    ItemList = new ArrayList();
                
                // Zero items gives "noItem", several give the count, and only a single item is
                // described with its description and its four codes.
                if (ItemList.Count == 0)
                    return RM.GetString("noItem");
                else if (ItemList.Count > 1)
                    return RM.GetString("numItem", ItemList.Count);
                else 
                    return RM.GetString("descItem", (ItemList[0] as ListOfIRSourcesItem).GetDescription(), 
                                                                       (ItemList[0] as ListOfIRSourcesItem).GetIrpauseValue().ToString(), 
                                                                       (ItemList[0] as ListOfIRSourcesItem).GetIrplayValue().ToString(),
                                                                       (ItemList[0] as ListOfIRSourcesItem).GetIronValue().ToString(),
                                                                       (ItemList[0] as ListOfIRSourcesItem).GetIroffValue().ToString());
            }
            catch (Exception exc)
            {
                LogException("[ListOfIRSourcesutility][GetDescription]", exc);

                if (exc is BTException)
                    MessageBox.Show(exc.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                return string.Empty;
            }
        }

        /// <summary>
        /// Ritorna il numero di ListOfIRSourcess inseriti.
        /// </summary>
        public override int GetNumber()
        {
            // Throws if called before ItemList has been created.
            return ItemList.Count;
        }

        /// <summary>
        /// Apre l'interfaccia utente.
        /// </summary>
        public override void Show()
        {
            try
            {
                // Show needs a range set by SetRange first; a null list and an empty list both
                // give the same error.
                if (RangeId == null || RangeDesc == null)
                    throw new BTException(RM.GetString("noRangeError"));

                if (RangeId.Count == 0 || RangeDesc.Count == 0)
                    throw new BTException(RM.GetString("noRangeError"));

                //Inizializzazioni a null
                if (ItemList == null)
                    ItemList = new ArrayList();

                // Form, manager and grid are rebuilt on every Show because the confirm handler
                // disposes them.
                PlugForm = new ListOfIRSourcesForm();
                ItemManager = new PluginsItemManager();

                ////Setto il nuovo tipo di propertygrid
                PropertyGrid = new PrpListOfIRSources();
                (PropertyGrid as PrpListOfIRSources).ConfirmClicked += new PrpListOfIRSourcesConfirmClickedEventHandler(ListOfIRSourcesUtility_ConfirmClicked);

                // Build comes before Draw: Build fills the grid that Draw then places on the form.
                BuildGraphicalInterface();
                DrawGraphicalInterface();

                // Height, title and icon are set after the interface is built, since Label is
                // assigned in BuildGraphicalInterface.
                PlugForm.Height = 619;
                PlugForm.Text = Label;
                PlugForm.Icon = new ResourceManager("ListOfIRSources.MainResources", Assembly.GetExecutingAssembly()).GetObject("remotecontrol3") as Icon;
                PlugForm.ShowDialog();

            }
            catch (Exception exc)
            {
                LogException("[ListOfIRSourcesutility][Show]", exc);

                if (exc is BTException)
                    MessageBox.Show(exc.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        #endregion

        #region Status-driven properties

        /// <summary>
        /// Metodo specifico per ogni plugin che si occupa di costruire l'interfaccia grafica a partire dalla lista di ListOfIRSourcess
        /// e dalla lista di default_ListOfIRSourcess (in caso c'erano errori)
        /// Produce la costruzione dell'oggetto che rappresenta il grafico sotto forma di PluginsItem ed eventuali check se
        /// ci sono stati errori nel leggere gli input o generazione dei default.
        /// </summary>
        protected override void BuildGraphicalInterface()
        {
            // Counter degli errori
            Int32 errCounter = 0;

            // Costruisco la lista di PluginsItems sulla quale verranno effettuate le modifiche
            ArrayList PluginsItemList = new ArrayList();
            // Checks and fixes are made on copies, so default descriptions never reach ItemList
            // unless the user confirms.
            foreach (ListOfIRSourcesItem PluginsItem in ItemList)
                PluginsItemList.Add(new ListOfIRSourcesItem(PluginsItem.ListOfIRSourcesEntity));

            // Check to see if the label match any errors
            Int32 counter = 0;
            foreach (ListOfIRSourcesItem PluginsItem in PluginsItemList)
            {
                // One-based position, so the first bad item gets default description 1.
                counter++;
                // Check that description does not contain errors
                ListOfIRSourcesValidationResult validation = PluginsItem.IsValid();
                if (!validation.IsValid)
                {
                    if (!validation.IsDescrValid)
                    {
                        // Only the description is fixed; any invalid item still counts toward the
                        // warning.
                        Log("[ListOfIRSourcesUtility][BuildGraphicalInterface] error: incorrect description");
                        PluginsItem.SetDescription(RM.GetString("defaultDescr", counter));
                    }
                    errCounter++;
                }
            }

            // One message for all invalid items, showing how many there were.
            if (errCounter > 0)
                MessageBox.Show(RM.GetString("valueError", errCounter.ToString()),
                    RM.GetString("warning"), MessageBoxButtons.OK, MessageBoxIcon.Error);

            Label = RM.GetString("listOfIRSources");
            (PropertyGrid as PrpListOfIRSources).Populate(Label, PluginsItemList, 0, _isMultiple);
        }

        /// <summary>
        /// Metodo specifico per ogni plugin che si occupa di disegnare l'interfaccia grafica
        /// </summary>
        protected override void DrawGraphicalInterface()
        {
            (PlugForm as PluginsForm).DrawFormElement(PropertyGrid, 0, 0, 1);
            (PlugForm as PluginsForm).DrawFormElement(ItemManager, 0, 1, 1);
        }
        #endregion
    }
}
