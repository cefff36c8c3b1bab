using System;
using System.Collections;
using System.Windows.Forms;

namespace calravia.Plugins
{
    /// <summary>
    /// Base of every plug-in: what the device-configuration editor and the other callers use to
    /// hand a value to a plug-in (SetValues), open its editor (Show), learn how the editor was
    /// closed (GetResponse) and read the value back (GetValues).
    /// </summary>
    /// <remarks>
    /// The editor form and the item manager of the editor being shown are static, as the plug-ins'
    /// property grids reach them through GetForm and GetItemManager; so is the response, which
    /// PluginsForm records when its buttons are pressed.
    /// </remarks>
    public abstract class PluginsUtility
    {
        #region Members
        private static Form _plugForm;
        private static PluginsItemManager _itemManager;
        private static Response _givenResponse = Response.None;

        private string _pluginName = string.Empty;
        private string _label = string.Empty;
        private ArrayList _itemList;
        private PluginsPropertyGrid _propertyGrid;
        #endregion Members

        #region Properties
        /// <summary>Name of the plug-in, also the name of its log file.</summary>
        protected string PluginName
        {
            get { return _pluginName; }
            set { _pluginName = value; }
        }

        /// <summary>Title of the editor, set while the interface is built.</summary>
        protected string Label
        {
            get { return _label; }
            set { _label = value; }
        }

        /// <summary>The plug-in's items (PluginsItem), changed only on confirm.</summary>
        protected ArrayList ItemList
        {
            get { return _itemList; }
            set { _itemList = value; }
        }

        /// <summary>The property grid of the editor being shown.</summary>
        protected PluginsPropertyGrid PropertyGrid
        {
            get { return _propertyGrid; }
            set { _propertyGrid = value; }
        }

        /// <summary>The editor form being shown.</summary>
        protected static Form PlugForm
        {
            get { return _plugForm; }
            set { _plugForm = value; }
        }

        /// <summary>The item manager (add / remove buttons) of the editor being shown, if any.</summary>
        protected static PluginsItemManager ItemManager
        {
            get { return _itemManager; }
            set { _itemManager = value; }
        }

        public static Form GetForm
        {
            get { return _plugForm; }
        }

        public static PluginsItemManager GetItemManager
        {
            get { return _itemManager; }
        }

        /// <summary>How the last editor was closed.</summary>
        protected static Response GivenResponse
        {
            get { return _givenResponse; }
            set { _givenResponse = value; }
        }

        internal static void SetResponse(Response response)
        {
            _givenResponse = response;
        }

        /// <summary>
        /// Makes previousForm the current editor form again when closedForm, now closed, is the
        /// current one.
        /// </summary>
        internal static void RestoreForm(Form closedForm, Form previousForm)
        {
            if (_plugForm == closedForm)
                _plugForm = previousForm;
        }
        #endregion Properties

        #region Methods
        /// <summary>
        /// How the editor opened by the last Show was closed: RESP_OK (confirmed), Cancel (the
        /// cancel button) or None (closed otherwise, or no editor made). The response is read
        /// once: it is None again until another editor is closed.
        /// </summary>
        public Response GetResponse()
        {
            Response response = _givenResponse;
            _givenResponse = Response.None;
            return response;
        }

        /// <summary>
        /// True when value is a whole number, digits only, from lowerValue to upperValue.
        /// </summary>
        public static bool CheckNumericValue(string value, ulong lowerValue, ulong upperValue)
        {
            return CheckNumericValue(value, lowerValue, upperValue, false);
        }

        /// <summary>
        /// True when value is a whole number, digits only, from lowerValue to upperValue; an empty
        /// value passes only when allowEmpty is true.
        /// </summary>
        public static bool CheckNumericValue(string value, ulong lowerValue, ulong upperValue, bool allowEmpty)
        {
            if (string.IsNullOrEmpty(value))
                return allowEmpty;

            foreach (char c in value)
                if (c < '0' || c > '9')
                    return false;

            ulong number;
            if (!ulong.TryParse(value, out number))
                return false;

            return number >= lowerValue && number <= upperValue;
        }
        #endregion Methods

        #region Abstract methods
        /// <summary>Sets the plug-in's values (the texts, or the entities of the list plug-ins).</summary>
        public abstract void SetValues(ArrayList valuesArray);

        /// <summary>The plug-in's values, in the form SetValues takes.</summary>
        public abstract ArrayList GetValues();

        /// <summary>One validity result for each value given, without changing the plug-in.</summary>
        public abstract ArrayList IsValid(ArrayList valueArray);

        /// <summary>One validity result for each value set.</summary>
        public abstract ArrayList IsValid();

        /// <summary>The values set, as the user reads them.</summary>
        public abstract string GetDescription();

        /// <summary>Number of values set.</summary>
        public abstract int GetNumber();

        /// <summary>Opens the editor (modal).</summary>
        public abstract void Show();

        /// <summary>Sets the values from their XML form.</summary>
        public abstract void SetXmlData(string xmlData);

        /// <summary>The values in XML form.</summary>
        public abstract string GetXmlData();

        /// <summary>Builds the editor's contents from the values set.</summary>
        protected abstract void BuildGraphicalInterface();

        /// <summary>Lays the editor's elements into its form.</summary>
        protected abstract void DrawGraphicalInterface();
        #endregion Abstract methods
    }
}
