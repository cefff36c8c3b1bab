using System;

namespace calravia.Plugins
{
    /// <summary>
    /// Raised by an item when it has been changed (PluginsItem.OnChangeItem).
    /// </summary>
    public delegate void ChangeItemHandler(PluginsItem item);

    /// <summary>
    /// One value of a plug-in's list. Plug-ins whose value is one text keep it in a value parser;
    /// the list plug-ins keep an entity of their own instead.
    /// </summary>
    [Serializable]
    public class PluginsItem
    {
        #region Members
        private IPluginsValueParser _pluginsValueParser;

        [field: NonSerialized]
        public event ChangeItemHandler ChangeItem;
        #endregion Members

        #region Constructors
        public PluginsItem()
        {
        }

        public PluginsItem(IPluginsValueParser valueParser)
        {
            _pluginsValueParser = valueParser;
        }
        #endregion Constructors

        #region Properties
        protected IPluginsValueParser PluginsValueParser
        {
            get { return _pluginsValueParser; }
            set { _pluginsValueParser = value; }
        }
        #endregion Properties

        #region Methods
        /// <summary>
        /// Tells the subscribers of ChangeItem that this item is to be changed; the property grid
        /// calls it when the user asks to edit the item's row.
        /// </summary>
        public void OnChangeItem()
        {
            if (ChangeItem != null)
                ChangeItem(this);
        }
        #endregion Methods
    }
}
