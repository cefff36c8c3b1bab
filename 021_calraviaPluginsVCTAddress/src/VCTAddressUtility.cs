/*
 * Entry point of the address plugin. The constructor sets up the static resource manager and
 * logger that the other classes reach through RM and LogException, so it must run before any of
 * them. SetValues wraps each incoming string in a parsed item. Show opens a modal dialog whose
 * PrpVCTAddress grid edits copies of those items. Confirming copies the edited items back into
 * ItemList, which GetValues, IsValid and GetDescription then read. Most public methods log errors
 * and show a message box instead of throwing.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Collections;
using System.Resources;
using calravia.common.ResManager;
using calravia.common.Logging;
using calravia.common.Exceptions;

namespace calravia.Plugins.VCTAddress
{
    public class VCTAddressUtility : PluginsUtility
    {
        #region FIELD
        /// <summary>
        /// Static, so one resource manager is shared by all instances, and each constructor call
        /// replaces it.
        /// </summary>
        private static BTResourceManager _rm;
        /// <summary>
        /// Static logger shared by all instances. LogException and the Log overloads throw
        /// NullReferenceException until CreateLogFile has run.
        /// </summary>
        private static Logger _myLogger;
        public const string _defaultValue = "1";
        #endregion FIELD
        
        #region CONSTRUCTOR
        public VCTAddressUtility(string initialLang, bool textID, int logLevel)
        {
            try
            {
                this.PluginName = "VCTAddress";
                //Settaggio iniziale del resourceManager, Nel caso di mancanza di informazioni sulla lingua, imposta come lingua di default l'italiano.
                if (string.IsNullOrEmpty(initialLang))
                    initialLang = "it";
                // Loaded from this assembly's resources. TextID is then copied from the caller's
                // flag.
                _rm = LanguageManager.InitLanguage(initialLang, System.Reflection.Assembly.GetExecutingAssembly(), null);
                _rm.TextID = textID;

                // Any positive logLevel creates the logger at level 1. Zero or a negative value
                // creates it at level 0.
                bool isLogActive = logLevel > 0 ? true : false;
                //Setting the managerLog.
                if (isLogActive == true)
                {
                    CreateLogFile(1);
                }
                else
                {
                    CreateLogFile(0);
                }
            }
            catch (Exception ex)
            {
                // Setup errors are logged and shown to the user rather than rethrown.
                VCTAddressUtility.LogException("[VCTAddressUtility][VCTAddressUtility]", ex);
                if (ex is BTException)
                    MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }
        #endregion CONSTRUCTOR
        
        #region LOG METHODS
        //Public methods and properties
        internal static BTResourceManager RM
        {
            get { return VCTAddressUtility._rm; }
        }
        void CreateLogFile(int level)
        {
            // The log is placed in the running executable's folder and named after PluginName, so
            // PluginName must be set first, as the constructor does.
            _myLogger = new Logger(System.IO.Path.GetDirectoryName(Application.ExecutablePath), PluginName, level);
        }
        static public void LogException(string sourceDesc, Exception ex)
        {
            _myLogger.LogException(sourceDesc, ex);
        }
        static public void Log(string data)
        {
            _myLogger.Log(data);
        }
        static public void Log(string data, object arg)
        {
            _myLogger.Log(data, arg);
        }
        static public void Log(string data, object arg1, object arg2)
        {
            _myLogger.Log(data, arg1, arg2);
        }
        static public void Log(string data, params object[] args)
        {
            _myLogger.Log(data, args);
        }
        #endregion LOG METHODS

        #region PLUGIN FORM EVENT
        /// <summary>
        /// Handles the grid's confirm event. It marks the response as confirmed and replaces
        /// ItemList's contents with copies of the edited items. Then it disposes the form and the
        /// grid. Because these are copies, ItemList no longer shares parser objects with the grid's
        /// list.
        /// </summary>
        private void VCTAddressUtility_ConfirmClicked(ArrayList tmpItemList)
        {
            try
            {
                GivenResponse = Response.ConfirmClicked;
                ItemList.Clear();
                foreach (VCTAddressItem tmpAddressItem in tmpItemList)
                {
                    ItemList.Add(new VCTAddressItem(new VCTAddressParser(tmpAddressItem.ValueParser)));
                }
                PluginsUtility.PlugForm.Dispose();
                this.PropertyGrid.Dispose();
            }
            catch (Exception ex)
            {
                VCTAddressUtility.LogException("[VCTAddressUtility][VCTAddressUtility_ConfirmClicked]", ex);
                if (ex is BTException)
                    MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }
        #endregion PLUGIN FORM EVENT
        
        #region ABSTRACT METHODS

        /// <summary>
        /// Replaces ItemList with one parsed item per string. Invalid strings are kept as invalid
        /// items, not dropped. A non-string element makes the foreach cast throw, and ItemList is
        /// then left holding the items added before it.
        /// </summary>
        public override void SetValues(ArrayList valuesArray)
        {
            try
            {
                ItemList = new ArrayList();
                foreach (string value in valuesArray)
                {
                    ItemList.Add(new VCTAddressItem(new VCTAddressParser(value)));
                }
            }
            catch (Exception ex)
            {
                VCTAddressUtility.LogException("[VCTAddressUtility][SetValues]", ex);
                if (ex is BTException)
                    MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Checks raw strings without touching ItemList and returns one bool per input in the same
        /// order, e.g. {"5", "5#2", "99"} gives {true, true, false}. After an error the list built
        /// so far is returned.
        /// </summary>
        public override ArrayList IsValid(ArrayList valueArray)
        {
            ArrayList valueIsValid = new ArrayList();
            try
            {
                foreach (string value in valueArray)
                {
                    valueIsValid.Add(new VCTAddressParser(value).IsValid);
                }
                
            }
            catch (Exception ex)
            {
                VCTAddressUtility.LogException("[VCTAddressUtility][IsValid]", ex);
                if (ex is BTException)
                    MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            return valueIsValid;
        }

        /// <summary>
        /// Reports the validity of each stored item in order. A null or empty ItemList raises the
        /// noItem error, which is shown to the user, and an empty list is returned.
        /// </summary>
        public override ArrayList IsValid()
        {
            if (this.ItemList == null)
                ItemList = new ArrayList();

            ArrayList valueIsValid = new ArrayList();
            try
            {
                if (ItemList.Count == 0)
                    throw new BTException(RM.GetString("noItem"));

                foreach (VCTAddressItem _tmpItem in ItemList)
                {
                     valueIsValid.Add(_tmpItem.ValueParser.IsValid);
                }
            }
            catch (Exception ex)
            {
                VCTAddressUtility.LogException("[VCTAddressUtility][IsValid]", ex);
                if (ex is BTException)
                    MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            return valueIsValid;
        }

        /// <summary>
        /// Returns the encoded text of each item in order, or null when there are no items. After
        /// an error it returns the values gathered so far.
        /// </summary>
        public override ArrayList GetValues()
        {
            ArrayList valueArray = new ArrayList();
            try
            {
                if (ItemList == null)
                    ItemList = new ArrayList();

                if (ItemList.Count == 0)
                    return null;

                foreach (VCTAddressItem _tmpItem in ItemList)
                {
                    valueArray.Add(_tmpItem.ValueParser.Value);
                }

                return valueArray;
            }
            catch (Exception ex)
            {
                VCTAddressUtility.LogException("[VCTAddressUtility][GetValues]", ex);
                if (ex is BTException)
                    MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                return valueArray;
            }
        }

        /// <summary>
        /// Only the first item is described. Any later items do not appear in the text.
        /// </summary>
        public override string GetDescription()
        {
            try
            {
                if (ItemList == null)
                    ItemList = new ArrayList();

                if (ItemList.Count == 0)
                    return RM.GetString("noItem");

                return (ItemList[0] as VCTAddressItem).ValueParser.GetDescription();
            }
            catch (Exception ex)
            {
                VCTAddressUtility.LogException("[VCTAddressUtility][GetDescription]", ex);
                if (ex is BTException)
                    MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                return string.Empty;
            }
        }

        /// <summary>
        /// Unlike the other readers, this does not create ItemList. SetValues or one of the methods
        /// that create an empty list must have run first.
        /// </summary>
        public override int GetNumber()
        {
            return ItemList.Count;
        }

        /// <summary>
        /// The response starts as CancelClicked and becomes ConfirmClicked only in the confirm
        /// handler, so closing the dialog any other way leaves it cancelled. After creating the
        /// form and grid, this fills the grid from ItemList, places it on the form, and blocks in
        /// ShowDialog until the dialog closes.
        /// </summary>
        public override void Show()
        {
            try
            {
                GivenResponse = Response.CancelClicked;
                if (this.ItemList == null)
                    ItemList = new ArrayList();

                //Crea la GUI
                PluginsUtility.PlugForm = new VCTAddressForm();
                PropertyGrid = new PrpVCTAddress();

                //Setto gli eventi
                (this.PropertyGrid as PrpVCTAddress).ConfirmClicked += new PrpVCTAddressConfirmClickedEventHandler(VCTAddressUtility_ConfirmClicked);
                BuildGraphicalInterface();
                DrawGraphicalInterface();
                PluginsUtility.PlugForm.Height = 336;
                PluginsUtility.PlugForm.Text = Label;
                // The icon comes from the same embedded resource set that the grid uses for its
                // images.
                ResourceManager rm = new ResourceManager("VCTAddress.MainResources", System.Reflection.Assembly.GetExecutingAssembly());
                PluginsUtility.PlugForm.Icon = (Icon)rm.GetObject("handheld");

                PluginsUtility.PlugForm.ShowDialog();
            }
            catch (Exception ex)
            {
                VCTAddressUtility.LogException("[VCTAddressUtility][Show]", ex);
                if (ex is BTException)
                    MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Works on copies, so grid edits do not change ItemList until they are confirmed. Invalid
        /// copies are replaced by the default address "1" and counted. For example, two invalid
        /// items out of five give a single warning reporting 2 and the default 1. The grid is then
        /// populated with focus index 0.
        /// </summary>
        protected override void BuildGraphicalInterface()
        {
            int errorCounter = 0;
            ArrayList tmpItemList = new ArrayList();
            foreach (VCTAddressItem tmpItem in ItemList)
            {
                tmpItemList.Add(new VCTAddressItem(new VCTAddressParser(tmpItem.ValueParser)));
            }
            foreach (VCTAddressItem tmpItem in tmpItemList)
            {
                if (tmpItem.ValueParser.IsValid == false)
                {
                    tmpItem.ValueParser = new VCTAddressParser("1");
                    errorCounter++;
                }
            }
            if (errorCounter > 0)
            {
                MessageBox.Show(RM.GetString("valueError", new string[]{errorCounter.ToString(), "1"}), RM.GetString("warning"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            // Overwrites any earlier label with the localized plugin title. Show then uses it as
            // the form caption.
            Label = RM.GetString("vctAddress");
            (this.PropertyGrid as PrpVCTAddress).Populate(Label, tmpItemList, 0);
        }

        /// <summary>
        /// Places the grid on the plugin form, so the form and the grid must both exist first, as
        /// Show arranges.
        /// </summary>
        protected override void DrawGraphicalInterface()
        {
            //Aggiunge la grid al form
            (PluginsUtility.PlugForm as PluginsForm).DrawFormElement((IPluginsFormElement)PropertyGrid, 0, 0, 2);
        }
        #endregion ABSTRACT METHODS

        #region NOT IMPLEMENTED METHODS

        /// <summary>
        /// XML import and export are unsupported, and both methods always throw.
        /// </summary>
        public override void SetXmlData(string xmlData)
        {
            throw new Exception("The method or operation is not implemented.");
        }

        public override string GetXmlData()
        {
            throw new Exception("The method or operation is not implemented.");
        }
        #endregion NOT IMPLEMENTED METHODS
    }
}
