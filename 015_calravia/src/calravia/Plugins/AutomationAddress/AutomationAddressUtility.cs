using System;
using System.Collections;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Resources;
using System.Windows.Forms;
using calravia.common.Exceptions;
using calravia.common.Logging;
using calravia.common.ResManager;

namespace calravia.Plugins.AutomationAddress
{
    /// <summary>
    /// Plugin entry point for an automation address (the WHERE of a light point, room, group or
    /// general command): loads values into ItemList, shows the editor, and copies confirmed edits
    /// back. Which addresses are accepted depends on the AddressType and isPointToPoint given.
    /// </summary>
    public class AutomationAddressUtility : PluginsUtility
    {
        #region FIELD
        private static BTResourceManager _rm;
        private static Logger _myLogger;

        private readonly AddressType _addressType;
        private readonly bool _isPointToPoint;
        private readonly bool _isMultiple;
        #endregion FIELD

        #region CONSTRUCTOR
        /// <param name="initialLang">Language of the texts ("it" when empty).</param>
        /// <param name="textID">True shows the keys of the texts instead of the texts.</param>
        /// <param name="logLevel">Any positive level turns logging on.</param>
        /// <param name="addressType">worldwide also accepts general, room and group addresses.</param>
        /// <param name="isPointToPoint">Point-to-point addresses (room and light point) are accepted.</param>
        /// <param name="isMultiple">The editor lets the user add and remove addresses.</param>
        public AutomationAddressUtility(string initialLang, bool textID, int logLevel, AddressType addressType, bool isPointToPoint, bool isMultiple)
        {
            _addressType = addressType;
            _isPointToPoint = isPointToPoint;
            _isMultiple = isMultiple;
            try
            {
                this.PluginName = "AutomationAddress";
                if (string.IsNullOrEmpty(initialLang))
                    initialLang = "it";
                _rm = LanguageManager.InitLanguage(initialLang, Assembly.GetExecutingAssembly(), null);
                _rm.TextID = textID;

                if (logLevel > 0)
                    CreateLogFile(1);
                else
                    CreateLogFile(0);
            }
            catch (Exception ex)
            {
                AutomationAddressUtility.LogException("[AutomationAddressUtility][AutomationAddressUtility]", ex);
                if (ex is BTException)
                    MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
                else
                    MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }
        #endregion CONSTRUCTOR

        #region PROPERTIES
        internal static BTResourceManager RM
        {
            get { return _rm; }
        }

        /// <summary>
        /// Value given to new addresses and to invalid ones when the editor opens: "01" (room 0,
        /// light point 1) when point-to-point addresses are accepted, else "0" (general).
        /// </summary>
        internal string DefaultValue
        {
            get { return _isPointToPoint ? "01" : "0"; }
        }
        #endregion PROPERTIES

        #region LOG METHODS
        private void CreateLogFile(int level)
        {
            _myLogger = new Logger(Path.GetDirectoryName(Application.ExecutablePath), PluginName, level);
        }

        public static void LogException(string sourceDesc, Exception ex)
        {
            _myLogger.LogException(sourceDesc, ex);
        }

        public static void Log(string data)
        {
            _myLogger.Log(data);
        }
        #endregion LOG METHODS

        #region PLUGIN FORM EVENT
        /// <summary>
        /// Copies the grid's working list into ItemList with fresh parsers, then closes the form
        /// (closed, not disposed: under Mono a modal form disposed by its own button leaves the
        /// editor it was opened from disabled) and disposes the grid.
        /// </summary>
        private void AutomationAddressUtility_ConfirmClicked(ArrayList tmpItemList)
        {
            try
            {
                GivenResponse = Response.ConfirmClicked;
                ItemList.Clear();
                foreach (AutomationAddressItem tmpItem in tmpItemList)
                    ItemList.Add(new AutomationAddressItem(new AutomationAddressParser(tmpItem.ValueParser)));
                PluginsUtility.PlugForm.Close();
                this.PropertyGrid.Dispose();
            }
            catch (Exception ex)
            {
                ShowError("[AutomationAddressUtility][AutomationAddressUtility_ConfirmClicked]", ex);
            }
        }
        #endregion PLUGIN FORM EVENT

        #region ABSTRACT METHODS
        /// <summary>
        /// Replaces ItemList with one parser per string.
        /// </summary>
        public override void SetValues(ArrayList valuesArray)
        {
            try
            {
                ItemList = new ArrayList();
                foreach (string value in valuesArray)
                    ItemList.Add(new AutomationAddressItem(NewParser(value)));
            }
            catch (Exception ex)
            {
                ShowError("[AutomationAddressUtility][SetValues]", ex);
            }
        }

        /// <summary>
        /// One validity flag per string given, without touching ItemList.
        /// </summary>
        public override ArrayList IsValid(ArrayList valueArray)
        {
            ArrayList valueIsValid = new ArrayList();
            try
            {
                foreach (string value in valueArray)
                    valueIsValid.Add(NewParser(value).IsValid);
            }
            catch (Exception ex)
            {
                ShowError("[AutomationAddressUtility][IsValid]", ex);
            }
            return valueIsValid;
        }

        public override ArrayList IsValid()
        {
            ArrayList valueIsValid = new ArrayList();
            if (ItemList == null)
                ItemList = new ArrayList();
            foreach (AutomationAddressItem item in ItemList)
                valueIsValid.Add(item.ValueParser.IsValid);
            return valueIsValid;
        }

        public override ArrayList GetValues()
        {
            ArrayList valueArray = new ArrayList();
            if (ItemList == null)
                ItemList = new ArrayList();
            foreach (AutomationAddressItem item in ItemList)
                valueArray.Add(item.ValueParser.Value);
            return valueArray;
        }

        /// <summary>
        /// The first address as the user reads it, "noItem" without addresses.
        /// </summary>
        public override string GetDescription()
        {
            try
            {
                if (ItemList == null || ItemList.Count == 0)
                    return RM.GetString("noItem");
                return (ItemList[0] as AutomationAddressItem).ValueParser.GetDescription();
            }
            catch (Exception ex)
            {
                ShowError("[AutomationAddressUtility][GetDescription]", ex);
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
                GivenResponse = Response.CancelClicked;
                if (this.ItemList == null)
                    ItemList = new ArrayList();

                PluginsUtility.PlugForm = new AutomationAddressForm();
                // The grid subscribes to the item manager in its constructor: none when one
                // address only is edited.
                PluginsUtility.ItemManager = _isMultiple ? new PluginsItemManager() : null;
                PropertyGrid = new PrpAutomationAddress(_addressType, _isPointToPoint, DefaultValue);
                (this.PropertyGrid as PrpAutomationAddress).ConfirmClicked += new PrpAutomationAddressConfirmClickedEventHandler(AutomationAddressUtility_ConfirmClicked);
                BuildGraphicalInterface();
                DrawGraphicalInterface();
                PluginsUtility.PlugForm.Height = _isMultiple ? 500 : 336;
                PluginsUtility.PlugForm.Text = Label;
                ResourceManager rm = new ResourceManager("AutomationAddress.MainResources", Assembly.GetExecutingAssembly());
                PluginsUtility.PlugForm.Icon = (Icon)rm.GetObject("lightbulb");

                PluginsUtility.PlugForm.ShowDialog();
            }
            catch (Exception ex)
            {
                ShowError("[AutomationAddressUtility][Show]", ex);
            }
        }

        /// <summary>
        /// Works on copies so cancelling leaves ItemList as it was; an invalid address becomes the
        /// default and the user is told how many were replaced (an empty one is only a missing
        /// address and replaced silently). Without addresses the editor starts with the default.
        /// </summary>
        protected override void BuildGraphicalInterface()
        {
            int errorCounter = 0;
            ArrayList tmpItemList = new ArrayList();
            foreach (AutomationAddressItem tmpItem in ItemList)
            {
                AutomationAddressParser parser = new AutomationAddressParser(tmpItem.ValueParser);
                if (!parser.IsValid)
                {
                    if (!string.IsNullOrEmpty(parser.Value))
                        errorCounter++;
                    parser = NewParser(DefaultValue);
                }
                tmpItemList.Add(new AutomationAddressItem(parser));
            }
            if (tmpItemList.Count == 0)
                tmpItemList.Add(new AutomationAddressItem(NewParser(DefaultValue)));
            if (errorCounter > 0)
                MessageBox.Show(RM.GetString("valueError", new string[] { errorCounter.ToString(), DefaultValue }), RM.GetString("warning"), MessageBoxButtons.OK, MessageBoxIcon.Error);

            Label = RM.GetString("automationAddress");
            (this.PropertyGrid as PrpAutomationAddress).Populate(Label, tmpItemList, 0, _isMultiple, _isPointToPoint);
        }

        protected override void DrawGraphicalInterface()
        {
            PluginsForm form = PluginsUtility.PlugForm as PluginsForm;
            if (_isMultiple)
            {
                form.DrawFormElement(PropertyGrid, 0, 0, 1);
                form.DrawFormElement(PluginsUtility.ItemManager, 0, 1, 1);
            }
            else
                form.DrawFormElement(PropertyGrid, 0, 0, 2);
        }
        #endregion ABSTRACT METHODS

        #region PRIVATE METHODS
        private AutomationAddressParser NewParser(string value)
        {
            return new AutomationAddressParser(value, _addressType, _isPointToPoint);
        }

        private static void ShowError(string sourceDesc, Exception ex)
        {
            LogException(sourceDesc, ex);
            if (ex is BTException)
                MessageBox.Show(ex.Message, RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
            else
                MessageBox.Show(RM.GetString("internalError"), RM.GetString("error"), MessageBoxButtons.OK, MessageBoxIcon.Error);
        }
        #endregion PRIVATE METHODS

        #region NOT IMPLEMENTED METHODS
        public override void SetXmlData(string xmlData)
        {
            throw new NotSupportedException();
        }

        public override string GetXmlData()
        {
            throw new NotSupportedException();
        }
        #endregion NOT IMPLEMENTED METHODS
    }
}
