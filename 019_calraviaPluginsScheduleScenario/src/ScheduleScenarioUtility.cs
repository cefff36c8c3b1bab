/*
 * Drives the ScheduleScenario plugin: it keeps a list of ScheduleScenarioItem objects, converts it
 * to and from an XML fragment, validates it and shows an editing dialog. SetXmlData parses the
 * fragment into one entity and passes it to SetValues; GetXmlData reads it back through GetValues.
 * Show builds a form and a PrpScheduleScenario grid, fills the grid with working items repaired to
 * defaults where invalid, and on confirm copies them back into ItemList. The resource manager,
 * logger, language and default descriptions are static, so each constructor call resets them for
 * every instance.
 */
namespace calravia.Plugins.ScheduleScenario
{
    #region Using references
    using System;
    using System.IO;
    using System.Collections;
    using System.Collections.Generic;
    using System.Xml;
    using System.Drawing;
    using System.Windows.Forms;
    using System.Resources;
    using System.Reflection;
    using calravia.common.Exceptions;
    using calravia.common.Logging;
    using calravia.common.ResManager;
    using calravia.Plugins;
    #endregion

    /// <summary>
    /// <para>Class      : ScheduleScenarioUtility</para>
    /// <para>Attiny     : Entity stuff</para>
    /// <para>Level      : 2</para>
    /// <para>Category   : Plugins</para>
    /// <para>Languages  : C#</para>
    /// <para>Created on : 05/01/2005</para>
    /// </summary>
    public class ScheduleScenarioUtility : PluginsUtility
    {
        #region Public const members
        public const int MaxScenarios = 16;
        #endregion

        #region Private static members
        /// <summary>
        /// Static, so it is shared by all instances and replaced by each constructor; RM exposes
        /// it.
        /// </summary>
        private static BTResourceManager _rm;
        /// <summary>
        /// Fallbacks used to build a default entity when there is nothing to edit and to replace
        /// any section that fails validation. The Descr fields stay null until a constructor loads
        /// them from resources.
        /// </summary>
        internal static string DefaultStartWhere = "01";
        internal static string DefaultStartWhat = "01";
        internal static string DefaultStartDescr;
        internal static string DefaultStopWhere = "01";
        internal static string DefaultStopWhat = "01";
        internal static string DefaultStopDescr;
        internal static string DefaultActivWhere = "01";
        internal static string DefaultActivWhat = "01";
        internal static string DefaultActivDescr;
        internal static string DefaultDefusWhere = "01";
        internal static string DefaultDefusWhat = "01";
        internal static string DefaultDefusDescr;
        /// <summary>
        /// All three condition flags together, so a default entity defines start, stop and
        /// activate/deactivate at once.
        /// </summary>
        internal static DefinedConditions DefaultPresence = DefinedConditions.Start |
            DefinedConditions.Stop |
            DefinedConditions.ActivateAndDeactivate;
        /// <summary>
        /// Created only by CreateLogFile, so the static Log and LogException methods need an
        /// instance to have been constructed first.
        /// </summary>
        private static Logger _myLogger = null;
        internal static string Lang;
        #endregion

        #region Constructore
        /// <summary>
        /// Constructor
        /// </summary>
        public ScheduleScenarioUtility(
            string initialLang,
            bool textID,
            int logLevel)
        {
            try
            {
                PluginName = "ScheduleScenario";
                // A null or empty language falls back to "it" before the resource manager is
                // loaded, and Lang records the code actually used.
                if (string.IsNullOrEmpty(initialLang))
                {
                    initialLang = "it";
                }
                Lang = initialLang;
                // The resource manager must be in place before the default descriptions below are
                // read from it and before any error text can be localized.
                _rm = LanguageManager.InitLanguage(initialLang, Assembly.GetExecutingAssembly(), null);
                _rm.TextID = textID;
                // Any positive logLevel enables logging at level 1; zero or negative gives level
                // 0, so higher values are not passed through. Example: logLevel 3 creates the
                // logger with level 1.
                bool isLogEnabled = logLevel > 0;
                if (isLogEnabled == true)
                {
                    //Create log file
                    CreateLogFile(1);
                }
                else
                {
                    //Create log file
                    CreateLogFile(0);
                }
                DefaultStartDescr = _rm.GetString("start"); ;
                DefaultStopDescr = _rm.GetString("stop"); ;
                DefaultActivDescr = _rm.GetString("activation"); ;
                DefaultDefusDescr = _rm.GetString("defusing"); ;
            }
            catch (Exception ex)
            {
                // Every public entry point uses this pattern: log with a [class][method] tag, then
                // show the exception's own message for a BTException or a generic localized
                // internal error for anything else.
                LogException("[ScheduleScenarioUtility][ScheduleScenarioUtility]", ex);
                if (ex is BTException)
                {
                    MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                else
                {
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
        }
        #endregion

        #region Properties
        /// <summary>
        /// Static accessor used by the form and by every method here for localized strings; it
        /// returns null until a constructor has run.
        /// </summary>
        internal static BTResourceManager RM
        {
            get
            {
                return _rm;
            }
        }
        #endregion

        #region Private methods
        private void CreateLogFile(int level)
        {
            // The log file lives in the executable's directory and is identified by PluginName;
            // the level is 0 or 1 as chosen by the constructor.
            _myLogger = new Logger(Path.GetDirectoryName(Application.ExecutablePath), PluginName, level);
        }

        public static void LogException(string sourceDesc, Exception ex)
        {
            _myLogger.LogException(sourceDesc, ex);
        }

        public static void Log(
            string data)
        {
            _myLogger.Log(data);
        }

        public static void Log(
            string data,
            object arg)
        {
            _myLogger.Log(data, arg);
        }

        public static void Log(
            string data,
            object arg1,
            object arg2)
        {
            _myLogger.Log(data, new object[] { arg1, arg2 });
        }

        public static void Log(
            string data,
            object[] args)
        {
            _myLogger.Log(data, args);
        }

        /// <summary>
        /// Handler for the grid's ConfirmClicked event, attached in Show; tmpItemList is the edited
        /// working list. It marks the response as Confirm, replaces the contents of ItemList with
        /// new items built from each edited entity, and disposes the form and grid. Without a
        /// confirm, ItemList keeps its previous contents and GivenResponse stays Cancel.
        /// </summary>
        private void ScheduleScenarioUtility_ConfirmClicked(
            ArrayList tmpItemList)
        {
            try
            {
                GivenResponse = Response.Confirm;
                ItemList.Clear();
                foreach (ScheduleScenarioItem item in tmpItemList)
                {
                    ItemList.Add(new ScheduleScenarioItem(item.ScheduleScenarioEntity));
                }
                PlugForm.Dispose();
                PropertyGrid.Dispose();
            }
            catch (Exception ex)
            {
                LogException("[ScheduleScenarioUtility][ScheduleScenarioUtility_ConfirmClicked]", ex);
                if (ex is BTException)
                {
                    MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                else
                {
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
        }
        #endregion

        #region Public methods
        /// <summary>
        /// Only the first element of the argument is used; an element that is not an entity becomes
        /// null through the as cast. ItemList is replaced with a new list before the add, so with
        /// an empty argument the index throws, the error is reported, and ItemList is left empty.
        /// SetXmlData with an empty string reaches this case.
        /// </summary>
        public override void SetValues(ArrayList ScheduleScenarioEntityList)
        {
            try
            {
                ItemList = new ArrayList();
                ItemList.Add(new ScheduleScenarioItem(ScheduleScenarioEntityList[0] as ScheduleScenarioEntity));
            }
            catch (Exception ex)
            {
                LogException("[ScheduleScenarioUtility][SetValues]", ex);
                if (ex is BTException)
                {
                    MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                else
                {
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
        }

        /// <summary>
        /// Validates the first entity of the argument without touching ItemList and returns a
        /// one-element list holding its ScheduleScenarioValidationResult; on failure the returned
        /// list is empty.
        /// </summary>
        public override ArrayList IsValid(ArrayList ScheduleScenarioEntityList)
        {
            ArrayList retList = new ArrayList();
            try
            {
                retList.Add(
                    new ScheduleScenarioItem(
                    ScheduleScenarioEntityList[0] as ScheduleScenarioEntity).IsValid()
                    );
                return retList;
            }
            catch (Exception ex)
            {
                LogException("[ScheduleScenarioUtility][IsValid]", ex);
                if (ex is BTException)
                {
                    MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                else
                {
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                return retList;
            }
        }

        /// <summary>
        /// Returns one validation result per item of ItemList, in the same order; if an exception
        /// occurs partway, the results gathered so far are returned.
        /// </summary>
        public override ArrayList IsValid()
        {
            ArrayList retList = new ArrayList();
            try
            {
                foreach (ScheduleScenarioItem item in ItemList)
                {
                    retList.Add(item.IsValid());
                }
                return retList;
            }
            catch (Exception ex)
            {
                LogException("[ScheduleScenarioUtility][IsValid]", ex);
                if (ex is BTException)
                {
                    MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                else
                {
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                return retList;
            }
        }

        /// <summary>
        /// Builds a new entity per item with the copy constructor, so changing string fields on the
        /// returned entities does not alter ItemList. On an error the entities gathered so far are
        /// returned.
        /// </summary>
        public override ArrayList GetValues()
        {
            ArrayList retList = new ArrayList();
            try
            {
                foreach (ScheduleScenarioItem item in ItemList)
                {
                    ScheduleScenarioEntity notif = 
                        new ScheduleScenarioEntity(item.ScheduleScenarioEntity);
                    retList.Add(notif);
                }
                return retList;
            }
            catch (Exception ex)
            {
                LogException("[ScheduleScenarioUtility][GetValues]", ex);
                if (ex is BTException)
                {
                    MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                else
                {
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                return retList;
            }
        }

        /// <summary>
        /// Summarizes only the first item's condition flags: each set flag adds its localized label
        /// in brackets, in the fixed order start, stop, activation/deactivation, joined by "+".
        /// Example: with Start and Stop set, descrList holds two labels and the result is [start
        /// label]+[stop label]. A null ItemList becomes empty, and an empty list yields the
        /// "noItem" string.
        /// </summary>
        public override string GetDescription()
        {
            try
            {
                if (ItemList == null)
                {
                    ItemList = new ArrayList();
                }
                if (ItemList.Count == 0)
                {
                    return RM.GetString("noItem");
                }

                string startPart = string.Empty;
                string stopPart = string.Empty;
                string activDefusPart = string.Empty;
                List<string> descrList = new List<string>();
                if (((ItemList[0] as ScheduleScenarioItem).GetDefinedConditions() &
                    DefinedConditions.Start) == DefinedConditions.Start)
                {
                    startPart = RM.GetString("start");
                    descrList.Add(startPart);
                }
                if (((ItemList[0] as ScheduleScenarioItem).GetDefinedConditions() &
                    DefinedConditions.Stop) == DefinedConditions.Stop)
                {
                    stopPart = RM.GetString("stop");
                    descrList.Add(stopPart);
                }
                if (((ItemList[0] as ScheduleScenarioItem).GetDefinedConditions() &
                    DefinedConditions.ActivateAndDeactivate) == DefinedConditions.ActivateAndDeactivate)
                {
                    activDefusPart = RM.GetString("activDefus");
                    descrList.Add(activDefusPart);
                }

                string textToShow = string.Empty;
                // count starts at -1 so the first increment makes it 0; a "+" follows every label
                // except the last. With two labels, count 0 adds "+" and count 1 does not.
                int count = -1;
                foreach (string descr in descrList)
                {
                    count++;
                    textToShow += String.Format("[{0}]", descr);
                    if (count >= 0 && count < descrList.Count - 1)
                    {
                        textToShow += "+";
                    }
                }
                return textToShow;
            }
            catch (Exception ex)
            {
                LogException("[ScheduleScenarioUtility][GetDescription]", ex);
                if (ex is BTException)
                {
                    MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                else
                {
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                return string.Empty;
            }
        }

        public override int GetNumber()
        {
            return ItemList.Count;
        }

        /// <summary>
        /// Opens the modal editor. GivenResponse is set to Cancel first, so closing without
        /// confirming reports Cancel; only the ConfirmClicked handler changes it. The form and grid
        /// must exist before BuildGraphicalInterface and DrawGraphicalInterface fill and place the
        /// grid, and the handler is attached before ShowDialog so a confirm during the dialog is
        /// caught.
        /// </summary>
        public override void Show()
        {
            try
            {
                GivenResponse = Response.Cancel;
                if (ItemList == null)
                {
                    ItemList = new ArrayList();
                }
                PlugForm = new ScheduleScenarioForm();
                PropertyGrid = new PrpScheduleScenario();
                (PropertyGrid as PrpScheduleScenario).ConfirmClicked +=
                    new PrpScheduleScenarioConfirmClickedEventHandler(
                    ScheduleScenarioUtility_ConfirmClicked);
                BuildGraphicalInterface();
                DrawGraphicalInterface();
                PlugForm.Height = 606;
                PlugForm.Text = Label;
                PlugForm.Icon = (Icon)new ResourceManager(
                    "ScheduleScenario.MainResources",
                    Assembly.GetExecutingAssembly()).GetObject("view");

                // ShowDialog blocks until the dialog closes, so ItemList reflects the user's
                // choice when Show returns.
                PlugForm.ShowDialog();
            }
            catch (Exception ex)
            {
                LogException("[ScheduleScenarioUtility][Show]", ex);
                if (ex is BTException)
                {
                    MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                else
                {
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
        }

        /// <summary>
        /// Prepares the working list handed to the grid: each ItemList entity is wrapped in a new
        /// item, and a fully default entity is added when there are none. Only the first item is
        /// then validated, and each section reported invalid is reset to its defaults with one log
        /// line. Example: a valid presence but an invalid stop section gets StopWhere and StopWhat
        /// "01" and the default stop description, while start stays as it was.
        /// </summary>
        protected override void BuildGraphicalInterface()
        {
            int wrong = 0;

            ArrayList tmpItemList = new ArrayList();
            foreach (ScheduleScenarioItem item in ItemList)
            {
                tmpItemList.Add(new ScheduleScenarioItem(item.ScheduleScenarioEntity));
            }
            // An empty ItemList, as after SetXmlData with an empty string, gets one entity built
            // entirely from the default values, so index 0 always exists below.
            if (tmpItemList.Count == 0)
            {
                tmpItemList.Add(
                    new ScheduleScenarioItem(
                    new ScheduleScenarioEntity(
                    DefaultStartWhere,
                    DefaultStartWhat,
                    DefaultStartDescr,
                    DefaultStopWhere,
                    DefaultStopWhat,
                    DefaultStopDescr,
                    DefaultActivWhere,
                    DefaultActivWhat,
                    DefaultActivDescr,
                    DefaultDefusWhere,
                    DefaultDefusWhat,
                    DefaultDefusDescr,
                    DefaultPresence)));
                wrong++;
            }

            ScheduleScenarioValidationResult validation =
                (tmpItemList[0] as ScheduleScenarioItem).IsValid();
            // Each flag is checked on its own, so several sections can be reset in one pass;
            // presence is reset through SetDefinedConditions rather than through the entity
            // property.
            if (validation.IsValid == false)
            {
                if (validation.IsPresenceValid == false)
                {
                    Log("[ScheduleScenarioUtility][BuildGraphicalInterface] error: incorrect presence");
                    (tmpItemList[0] as ScheduleScenarioItem).
                        SetDefinedConditions(DefaultPresence);
                }
                if (validation.IsStartValid == false)
                {
                    Log("[ScheduleScenarioUtility][BuildGraphicalInterface] error: incorrect start values");
                    (tmpItemList[0] as ScheduleScenarioItem).
                        ScheduleScenarioEntity.StartWhere = DefaultStartWhere;
                    (tmpItemList[0] as ScheduleScenarioItem).
                        ScheduleScenarioEntity.StartWhat = DefaultStartWhat;
                    (tmpItemList[0] as ScheduleScenarioItem).
                        ScheduleScenarioEntity.StartDescr = DefaultStartDescr;
                }
                if (validation.IsStopValid == false)
                {
                    Log("[ScheduleScenarioUtility][BuildGraphicalInterface] error: incorrect stop values");
                    (tmpItemList[0] as ScheduleScenarioItem).
                        ScheduleScenarioEntity.StopWhere = DefaultStopWhere;
                    (tmpItemList[0] as ScheduleScenarioItem).
                        ScheduleScenarioEntity.StopWhat = DefaultStopWhat;
                    (tmpItemList[0] as ScheduleScenarioItem).
                        ScheduleScenarioEntity.StopDescr = DefaultStopDescr;
                }
                if (validation.IsActivValid == false)
                {
                    Log("[ScheduleScenarioUtility][BuildGraphicalInterface] error: incorrect activ values");
                    (tmpItemList[0] as ScheduleScenarioItem).
                        ScheduleScenarioEntity.ActivateWhere = DefaultActivWhere;
                    (tmpItemList[0] as ScheduleScenarioItem).
                        ScheduleScenarioEntity.ActivateWhat = DefaultActivWhat;
                    (tmpItemList[0] as ScheduleScenarioItem).
                        ScheduleScenarioEntity.ActivateDescr = DefaultActivDescr;
                }
                if (validation.IsDefusValid == false)
                {
                    Log("[ScheduleScenarioUtility][BuildGraphicalInterface] error: incorrect defus values");
                    (tmpItemList[0] as ScheduleScenarioItem).
                        ScheduleScenarioEntity.DeactivateWhere = DefaultDefusWhere;
                    (tmpItemList[0] as ScheduleScenarioItem).
                        ScheduleScenarioEntity.DeactivateWhat = DefaultDefusWhat;
                    (tmpItemList[0] as ScheduleScenarioItem).
                        ScheduleScenarioEntity.DeactivateDescr = DefaultDefusDescr;
                }
                wrong++;
            }

            // Show uses Label as the window title after this method returns, so it must be set
            // here.
            Label = RM.GetString("ScheduleScenario");
            PropertyGrid.Populate(Label, tmpItemList, 0);
        }

        /// <summary>
        /// Places the property grid on the dialog through PluginsForm.DrawFormElement; Show must
        /// have created both first.
        /// </summary>
        protected override void DrawGraphicalInterface()
        {
            (PlugForm as PluginsForm).DrawFormElement(PropertyGrid, 0, 0, 2);
        }

        /// <summary>
        /// Parses a fragment of sibling elements into one entity and stores it through SetValues;
        /// the fragment is wrapped in a root element because XmlDocument needs a single root.
        /// Finding wherestart, wherestop or whereattiva sets the Start, Stop or
        /// ActivateAndDeactivate flag and reads that group's other elements. Example:
        /// &lt;wherestop&gt;02&lt;/wherestop&gt;&lt;whatstop&gt;05&lt;/whatstop&gt;&lt;descrstop&gt;x&lt;/descrstop&gt;
        /// gives an entity with only Stop set and the other fields null.
        /// </summary>
        public override void SetXmlData(string xmlData)
        {
            ArrayList list = new ArrayList();
            if (xmlData != string.Empty)
            {
                XmlDocument doc = new XmlDocument();
                // With no resolver, external references in the markup are not fetched while
                // loading.
                doc.XmlResolver = null;
                doc.LoadXml(string.Format("<root>{0}</root>", xmlData));

                ScheduleScenarioEntity item = new ScheduleScenarioEntity();
                // The // queries match the first such element anywhere under root. Once a group's
                // where element is found, its what and descr elements must also exist, since
                // InnerText is read without a null check.
                if (doc.SelectSingleNode("//wherestart") != null)
                {
                    item.DefinedCondition = item.DefinedCondition | DefinedConditions.Start;
                    item.StartWhere = doc.SelectSingleNode("//wherestart").InnerText;
                    item.StartWhat = doc.SelectSingleNode("//whatstart").InnerText;
                    item.StartDescr = doc.SelectSingleNode("//descrstart").InnerText;
                }
                if (doc.SelectSingleNode("//wherestop") != null)
                {
                    item.DefinedCondition = item.DefinedCondition | DefinedConditions.Stop;
                    item.StopWhere = doc.SelectSingleNode("//wherestop").InnerText;
                    item.StopWhat = doc.SelectSingleNode("//whatstop").InnerText;
                    item.StopDescr = doc.SelectSingleNode("//descrstop").InnerText;
                }
                // The single whereattiva element controls both the activation and deactivation
                // groups, and all six of their elements are then required.
                if (doc.SelectSingleNode("//whereattiva") != null)
                {
                    item.DefinedCondition = item.DefinedCondition | DefinedConditions.ActivateAndDeactivate;
                    item.ActivateWhere = doc.SelectSingleNode("//whereattiva").InnerText;
                    item.ActivateWhat = doc.SelectSingleNode("//whatattiva").InnerText;
                    item.ActivateDescr = doc.SelectSingleNode("//descrattiva").InnerText;
                    item.DeactivateWhere = doc.SelectSingleNode("//wheredisattiva").InnerText;
                    item.DeactivateWhat = doc.SelectSingleNode("//whatdisattiva").InnerText;
                    item.DeactivateDescr = doc.SelectSingleNode("//descrdisattiva").InnerText;
                }

                list.Add(item);
            }
            SetValues(list);
        }

        /// <summary>
        /// Inverse of SetXmlData: writes each group whose flag is set, in start, stop, activation,
        /// deactivation order, with the same element names so the output can be read back. Only
        /// descriptions pass through SecurityElement.Escape, which turns characters such as &lt;
        /// and &amp; into entities that InnerText decodes on reading. ItemList must hold at least
        /// one item, since GetValues()[0] is read outside any try block.
        /// </summary>
        public override string GetXmlData()
        {
            string xmlData = string.Empty;
            ScheduleScenarioEntity item = (GetValues()[0] as ScheduleScenarioEntity);

            if ((item.DefinedCondition & DefinedConditions.Start) == DefinedConditions.Start)
            {
                xmlData += string.Format("<wherestart>{0}</wherestart>", item.StartWhere) +
                    string.Format("<whatstart>{0}</whatstart>", item.StartWhat) +
                    string.Format("<descrstart>{0}</descrstart>", System.Security.SecurityElement.Escape(item.StartDescr));
            }
            if ((item.DefinedCondition & DefinedConditions.Stop) == DefinedConditions.Stop)
            {
                xmlData += string.Format("<wherestop>{0}</wherestop>", item.StopWhere) +
                    string.Format("<whatstop>{0}</whatstop>", item.StopWhat) +
                    string.Format("<descrstop>{0}</descrstop>", System.Security.SecurityElement.Escape(item.StopDescr));
            }
            if ((item.DefinedCondition & DefinedConditions.ActivateAndDeactivate) == DefinedConditions.ActivateAndDeactivate)
            {
                xmlData += string.Format("<whereattiva>{0}</whereattiva>", item.ActivateWhere) +
                    string.Format("<whatattiva>{0}</whatattiva>", item.ActivateWhat) +
                    string.Format("<descrattiva>{0}</descrattiva>", System.Security.SecurityElement.Escape(item.ActivateDescr));
                xmlData += string.Format("<wheredisattiva>{0}</wheredisattiva>", item.DeactivateWhere) +
                    string.Format("<whatdisattiva>{0}</whatdisattiva>", item.DeactivateWhat) +
                    string.Format("<descrdisattiva>{0}</descrdisattiva>", System.Security.SecurityElement.Escape(item.DeactivateDescr));
            }

            return xmlData;
        }
        #endregion
    }
}
