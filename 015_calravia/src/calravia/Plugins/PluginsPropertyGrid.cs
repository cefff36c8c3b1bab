using System;
using System.Collections;
using System.ComponentModel;
using VisualHint.SmartPropertyGrid;
using SmartProperty = SmartPropertyGrid.SmartProperty;

namespace calravia.Plugins
{
    /// <summary>
    /// The property grid of a plug-in's editor. By itself it lists the plug-in's items, one row
    /// each with the text its SmartProperty gives (GetPluginsProperty); the button of a row asks
    /// the item to be changed (PluginsItem.OnChangeItem on the item GetSelectedPluginsItem gives).
    /// The plug-ins with a grid of their own derive from TiPropertyGrid.
    /// </summary>
    public class PluginsPropertyGrid : BTPropertyGrid, IPluginsFormElement
    {
        #region Members
        private int _id;
        private string _label = string.Empty;
        private PropertyEnumerator _rootEnum;
        private int _elementNumber;
        private bool _isMultiple;
        private ArrayList _pluginsItemList;
        private readonly Hashtable _smartProperties = new Hashtable();
        #endregion Members

        #region Constructor
        public PluginsPropertyGrid()
            : base()
        {
        }
        #endregion Constructor

        #region Properties
        /// <summary>Id given to the next property appended.</summary>
        protected int Id
        {
            get { return _id; }
            set { _id = value; }
        }

        /// <summary>Label of the root category.</summary>
        protected string Label
        {
            get { return _label; }
            set { _label = value; }
        }

        /// <summary>The root category.</summary>
        protected PropertyEnumerator RootEnum
        {
            get { return _rootEnum; }
            set { _rootEnum = value; }
        }

        /// <summary>Number of items shown.</summary>
        protected int ElementNumber
        {
            get { return _elementNumber; }
            set { _elementNumber = value; }
        }

        /// <summary>True when more than one item may be chosen.</summary>
        protected bool IsMultiple
        {
            get { return _isMultiple; }
            set { _isMultiple = value; }
        }

        /// <summary>The items shown (the list given to Populate, not a copy).</summary>
        protected ArrayList PluginsItemList
        {
            get { return _pluginsItemList; }
        }

        /// <summary>The SmartProperty of the selected item row, or null.</summary>
        protected object SelectedItem
        {
            get
            {
                PropertyEnumerator selected = SelectedPropertyEnumerator;
                if (selected == null || selected.Property == null)
                    return null;
                return _smartProperties[selected.Property.Id];
            }
        }
        #endregion Properties

        #region Populate
        /// <summary>Rebuilds the grid from the items already given, selecting focusIndex.</summary>
        public virtual void RePopulate(int focusIndex)
        {
            Populate(null, null, focusIndex, _isMultiple);
        }

        public virtual void Populate(string label, ArrayList tmpPluginsItemList, int focusIndex)
        {
            Populate(label, tmpPluginsItemList, focusIndex, false);
        }

        /// <summary>
        /// Shows the items of tmpPluginsItemList (null keeps the items given before) under a root
        /// category labelled label (null keeps the label), and selects the property focusIndex.
        /// </summary>
        public virtual void Populate(string label, ArrayList tmpPluginsItemList, int focusIndex, bool isMultiple)
        {
            if (label != null)
                _label = label;
            if (tmpPluginsItemList != null)
                _pluginsItemList = tmpPluginsItemList;
            if (_pluginsItemList == null)
                _pluginsItemList = new ArrayList();
            _isMultiple = isMultiple;

            BeginUpdate();
            Clear();
            _smartProperties.Clear();
            _id = 0;
            _rootEnum = AppendRootCategory(_id++, _label);
            _rootEnum.Property.Tag = TagOk;
            _elementNumber = _pluginsItemList.Count;
            for (int i = 0; i < _elementNumber; i++)
            {
                SmartProperty smartProperty = GetPluginsProperty((PluginsItem)_pluginsItemList[i]);
                PropertyEnumerator row = AppendManagedProperty(_rootEnum, _id, (i + 1).ToString(), typeof(string),
                                                               smartProperty.Text, string.Empty, ReadOnlyAttribute.Yes);
                row.Property.Feel = GetRegisteredFeel(FeelButton);
                row.Property.Tag = TagOk;
                _smartProperties[_id] = smartProperty;
                _id++;
            }
            EndUpdate();

            PropertyEnumerator focus = FindProperty(focusIndex);
            if (focus.Property != null)
                SelectProperty(focus);
        }

        public virtual void Populate(string label, ArrayList tmpPluginsItemList, int focusIndex, bool isMultiple, bool isPointToPoint)
        {
            Populate(label, tmpPluginsItemList, focusIndex, isMultiple);
        }
        #endregion Populate

        #region Items
        /// <summary>The item the selected row stands for (the tag of its SmartProperty).</summary>
        protected virtual PluginsItem GetSelectedPluginsItem()
        {
            SmartProperty selected = SelectedItem as SmartProperty;
            return selected != null ? selected.tag as PluginsItem : null;
        }

        /// <summary>The SmartProperty (text and tag) that shows item in its row.</summary>
        protected virtual SmartProperty GetPluginsProperty(PluginsItem item)
        {
            SmartProperty smartProperty = new SmartProperty(item.ToString());
            smartProperty.tag = item;
            return smartProperty;
        }

        protected override void OnPropertyButtonClicked(PropertyButtonClickedEventArgs e)
        {
            base.OnPropertyButtonClicked(e);
            if (e.PropertyEnum.Property == null || !_smartProperties.ContainsKey(e.PropertyEnum.Property.Id))
                return;
            PluginsItem item = GetSelectedPluginsItem();
            if (item != null)
                item.OnChangeItem();
        }
        #endregion Items

        #region Validation
        /// <summary>
        /// A refused value disables the confirm button of the editor until every value of the grid
        /// is accepted again.
        /// </summary>
        protected override void OnValueValidation(ValueValidationEventArgs e)
        {
            base.OnValueValidation(e);
            PluginsForm form = FindForm() as PluginsForm;
            if (form != null)
                form.uiButtonConfirm.Enabled = AreAllValuesAccepted();
        }
        #endregion Validation
    }
}
