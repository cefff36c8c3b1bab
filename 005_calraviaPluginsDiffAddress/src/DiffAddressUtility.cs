/*
 * Entry point of the address plugin. The constructor sets up the static resource manager and
 * logger that every other class here reads, so it must run before any parser, form or grid is
 * built. SetValues turns raw strings into items. Show opens a modal dialog whose grid edits copies
 * of those items, and only the confirm handler writes the edited copies back into ItemList.
 * IsValid, GetValues and GetDescription report on the items, and most failures are logged and
 * shown in a message box instead of being thrown.
 */
using System;
using System.Collections;
using System.Windows.Forms;

using calravia.common.Exceptions;
using calravia.common.ResManager;
using calravia.common.Logging;
using System.Reflection;
using System.Resources;
using System.IO;
using System.Drawing;

namespace calravia.Plugins.DiffAddress
{
    public class DiffAddressUtility : PluginsUtility
    {
        #region Members
        /// <summary>
        /// Replaces entries found invalid when the dialog opens, and is the string of each entry
        /// the grid adds.
        /// </summary>
        public const string _defaultValue = "00";
        
        /// <summary>
        /// Static, so each new instance replaces the manager seen by all parsers, validators and
        /// grids.
        /// </summary>
        private static BTResourceManager _rm;
        /// <summary>
        /// Log and LogException go through this field, so they need a constructed instance first.
        /// </summary>
        private static Logger _myLogger;
        #endregion Members

        #region Builder
        /// <summary>
        /// An empty language falls back to "it"; any logLevel above 0 gives log level 1 and
        /// anything else gives 0, so 5 and 1 both log at 1.
        /// </summary>
        public DiffAddressUtility(string initialLang, bool textID, int logLevel)
        {
            try
            {
                this.PluginName = "DiffAddress";
                if (String.IsNullOrEmpty(initialLang))
                    initialLang = "it";
                _rm = LanguageManager.InitLanguage(initialLang, Assembly.GetExecutingAssembly(), null);
                _rm.TextID = textID;

                bool log = logLevel > 0 ? true : false;
                if (log)
                    CreateLogFile(1);
                else
                    CreateLogFile(0);
            }
            catch (Exception ex)
            {
                // Errors are reported, not thrown, so the caller gets an instance even when setup
                // failed partway.
                LogException("[DiffAddressutility][DiffAddressUtility]", ex);
                if (ex is BTException)
                    System.Windows.Forms.MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else
                    System.Windows.Forms.MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }
        #endregion Builder

        #region Proprieta'
        internal static BTResourceManager RM
        {
            get
            {
                return _rm;
            }
        }
        #endregion Proprieta'

        #region Metodi di utilita' per il sistema di logging
        private void CreateLogFile(int level)
        {
            _myLogger = new Logger(Path.GetDirectoryName(Application.ExecutablePath), this.PluginName, level);
        }

        public static void LogException(string sourceDesc, Exception ex)
        {
            _myLogger.LogException(sourceDesc, ex);
        }

        public static void Log(string data)
        {
            _myLogger.Log(data);
        }

        public static void Log(string data, object arg)
        {
            _myLogger.Log(data, arg);
        }

        public static void Log(string data, object arg1, object arg2)
        {
            _myLogger.Log(data, new object[] { arg1, arg2 });
        }

        public static void Log(string data, object[] args)
        {
            _myLogger.Log(data, args);
        }
        #endregion

        #region Metodi privati
        /// <summary>
        /// Receives the grid's working list on confirm and copies each parser again, so ItemList
        /// shares no objects with the list the disposed grid held. ItemList is cleared first, so a
        /// failure partway leaves only the items copied so far.
        /// </summary>
        private void DiffAddressUtility_ConfirmClicked(ArrayList tmpItemList)
        {
            try
            {
                this.ItemList.Clear();

                foreach (DiffAddressItem item in tmpItemList)
                    this.ItemList.Add(new DiffAddressItem(new DiffAddressParser(item.ValueParser)));

                // The form and grid are disposed here, so a later Show must build new ones, which
                // it does.
                PlugForm.Dispose();
                PropertyGrid.Dispose();
            }
            catch (Exception ex)
            {
                LogException("[DiffAddressutility][DiffAddressUtility_ConfirmClicked]", ex);
                if (ex is BTException)
                    System.Windows.Forms.MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else
                    System.Windows.Forms.MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }
        #endregion Metodi privati

        #region Metodi ereditati
        /// <summary>
        /// Checks raw strings without storing them, one bool per input in input order; if an
        /// element fails, such as a non-string breaking the foreach cast, the results gathered so
        /// far are returned.
        /// </summary>
        public override ArrayList IsValid(ArrayList valueArray)
        {
            ArrayList validity = new ArrayList();

            try
            {
                foreach (string value in valueArray)
                    validity.Add((new DiffAddressParser(value)).IsValid);
                return validity;
            }
            catch (Exception ex)
            {
                LogException("[DiffAddressutility][IsValid]", ex);
                if (ex is BTException)
                    System.Windows.Forms.MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else
                    System.Windows.Forms.MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                return validity;
            }
        }

        /// <summary>
        /// Reports the stored flags, so entries loaded invalid by SetValues read false until the
        /// dialog replaces them and the user confirms.
        /// </summary>
        public override ArrayList IsValid()
        {
            ArrayList validity = new ArrayList();
            try
            {
                foreach (DiffAddressItem item in this.ItemList)
                    validity.Add(item.ValueParser.IsValid);

                return validity;
            }
            catch (Exception ex)
            {
                LogException("[DiffAddressutility][IsValid]", ex);
                if (ex is BTException)
                    System.Windows.Forms.MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else
                    System.Windows.Forms.MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                return validity;
            }
        }

        /// <summary>
        /// Current string of each item in list order, the reverse of SetValues.
        /// </summary>
        public override ArrayList GetValues()
        {
            ArrayList values = new ArrayList();
            try
            {
                foreach (DiffAddressItem item in this.ItemList)
                    values.Add(item.ValueParser.Value);

                return values;
            }
            catch (Exception ex)
            {
                LogException("[DiffAddressutility][GetValues]", ex);
                if (ex is BTException)
                    System.Windows.Forms.MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else
                    System.Windows.Forms.MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                return values;
            }
        }

        /// <summary>
        /// No items gives "noItem", more than one gives "numItem" with the count, and exactly one
        /// gives that parser's own description, e.g. three items report the count 3.
        /// </summary>
        public override string GetDescription()
        {
            try
            {
                if (this.ItemList == null)
                    this.ItemList = new ArrayList();

                if (this.ItemList.Count == 0)
                    return RM.GetString("noItem");
                else if (this.ItemList.Count > 1)
                    return RM.GetString("numItem", this.ItemList.Count);
                else
                    return ((this.ItemList[0]) as DiffAddressItem).ValueParser.GetDescription();
            }
            catch (Exception ex)
            {
                LogException("[DiffAddressutility][GetDescription]", ex);
                if (ex is BTException)
                    System.Windows.Forms.MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else
                    System.Windows.Forms.MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                return string.Empty;
            }
        }

        public override int GetNumber()
        {
            return ItemList.Count;
        }

        public override void Show()
        {
            try
            {
                if (this.ItemList == null)
                    this.ItemList = new ArrayList();

                // PrpDiffAddress's constructor subscribes to the form and item manager it reads
                // through PluginsUtility, so both are assigned before the grid is created.
                PluginsUtility.PlugForm = new DiffAddressForm();

                PluginsUtility.ItemManager = new PluginsItemManager();

                // Edits reach ItemList only through the confirm handler, since the grid works on
                // copies.
                PropertyGrid = new PrpDiffAddress();
                ((PropertyGrid as PrpDiffAddress)).ConfirmClicked += new PrpConfirmClickedEventHandler(DiffAddressUtility_ConfirmClicked);

                // Building fills the grid from copies; drawing then places the grid and the item
                // manager on the form.
                BuildGraphicalInterface();
                DrawGraphicalInterface();

                PlugForm.Height = 619;
                PlugForm.Text = Label;

                // The grid uses the same resource name and icon key for its root row.
                ResourceManager ImgResourceManager = new ResourceManager("DiffAddress.MainResources", Assembly.GetExecutingAssembly());
                PlugForm.Icon = (Icon)ImgResourceManager.GetObject("loudspeaker");

                // Blocks until the dialog closes.
                PlugForm.ShowDialog();
            }
            catch (Exception ex)
            {
                LogException("[DiffAddressutility][Show]", ex);
                if (ex is BTException)
                    System.Windows.Forms.MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else
                    System.Windows.Forms.MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Works on copies, so edits stay out of ItemList until confirm. Each copy that fails to
        /// parse is swapped for a parser of _defaultValue and counted, e.g. two bad entries out of
        /// five give one warning naming 2 and the default.
        /// </summary>
        protected override void BuildGraphicalInterface()
        {
            int errorInd = 0;

            //indirizzi diffusione
            ArrayList tmpItemList = new ArrayList();

            foreach (DiffAddressItem item in this.ItemList)
                tmpItemList.Add(new DiffAddressItem(new DiffAddressParser(item.ValueParser)));

            foreach (DiffAddressItem item in tmpItemList)
                if (!item.ValueParser.IsValid)
                {
                    item.ValueParser = new DiffAddressParser(_defaultValue);
                    errorInd++;
                }

            if (errorInd > 0)//ricevuto indirizzo di diffusione non valido 
                MessageBox.Show(RM.GetString("valueError", errorInd.ToString(), _defaultValue), RM.GetString("warning"), MessageBoxButtons.OK, MessageBoxIcon.Error);

            // Set before Populate, which shows it on the root row; Show also uses it as the form
            // title after this runs.
            this.Label = RM.GetString("listOfDiffAddress");

            PropertyGrid.Populate(this.Label, tmpItemList, 0);
        }

        protected override void DrawGraphicalInterface()
        {
            (PluginsUtility.PlugForm as PluginsForm).DrawFormElement(PropertyGrid, 0, 0, 1);
            (PluginsUtility.PlugForm as PluginsForm).DrawFormElement(PluginsUtility.ItemManager, 0, 1, 1);
        }

        public override void SetXmlData(string xmlData)
        {
            throw new Exception("The method or operation is not implemented.");
        }

        public override string GetXmlData()
        {
            throw new Exception("The method or operation is not implemented.");
        }

        /// <summary>
        /// Replaces the list outright; strings that fail to parse are still stored, as items whose
        /// IsValid is false.
        /// </summary>
        public override void SetValues(ArrayList valuesArray)
        {
            try
            {
                this.ItemList = new ArrayList();
                foreach (string value in valuesArray)
                    this.ItemList.Add(new DiffAddressItem(new DiffAddressParser(value)));
            }
            catch (Exception ex)
            {
                LogException("[DiffAddressutility][SetValues]", ex);
                if (ex is BTException)
                    System.Windows.Forms.MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else
                    System.Windows.Forms.MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }
        #endregion Metodi ereditati
    }
}
