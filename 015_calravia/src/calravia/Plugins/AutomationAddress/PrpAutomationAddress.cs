/*
 * Shows a working list of automation address items in a property grid, one subcategory per
 * address, and hands that list to subscribers when the plugin form's confirm button fires. Each
 * edit goes straight into the parser of the item found from the row id. A kind change, an added
 * address or a removed one rebuilds the whole grid through RePopulate, which clears it and lays
 * the ids out again from the current list; a number change only refreshes the read-only address
 * row.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Reflection;
using System.Resources;
using System.Windows.Forms;
using VisualHint.SmartPropertyGrid;
using calravia.common.Exceptions;
using PropertyChangedEventArgs = VisualHint.SmartPropertyGrid.PropertyChangedEventArgs;

namespace calravia.Plugins.AutomationAddress
{
    /// <summary>
    /// Raised with the grid's working copy of the items when the form's confirm button is pressed.
    /// </summary>
    public delegate void PrpAutomationAddressConfirmClickedEventHandler(ArrayList tmpItemList);

    /// <summary>
    /// Property grid of the automation addresses. Address n (from 0) has its category at id
    /// 10n+1, the address as stored at 10n+2 (read-only), its kind at 10n+3, its room or group
    /// number at 10n+4 and its light point at 10n+5: the last digit of an id tells the row.
    /// </summary>
    public class PrpAutomationAddress : TiPropertyGrid
    {
        #region Members
        /// <summary>
        /// Raised with the working list itself rather than a copy; the handler decides what to
        /// keep.
        /// </summary>
        public event PrpAutomationAddressConfirmClickedEventHandler ConfirmClicked;

        /// <summary>
        /// Set by the first Populate given a list; later rebuilds reuse it, and every id lookup
        /// indexes into it.
        /// </summary>
        private ArrayList _tmpItemList;
        /// <summary>
        /// Built once from the constructor flags; both the kind row's choices and the index chosen
        /// in it follow this list's order.
        /// </summary>
        private readonly List<AutomationAddressKind> _allowedKinds;
        private readonly AddressType _addressType;
        private readonly bool _isPointToPoint;
        private readonly string _defaultValue;
        #endregion Members

        #region Constructor
        /// <summary>
        /// Subscribes to the plugin form and item manager, so a plugin form must already exist when
        /// this grid is built.
        /// </summary>
        internal PrpAutomationAddress(AddressType addressType, bool isPointToPoint, string defaultValue)
        {
            _addressType = addressType;
            _isPointToPoint = isPointToPoint;
            _defaultValue = defaultValue;
            _allowedKinds = AutomationAddressParser.AllowedKinds(addressType, isPointToPoint);

            (PluginsUtility.GetForm as PluginsForm).ConfirmClicked += new ConfirmClickedEventHandler(GetForm_ConfirmClicked);
            // Without an item manager the list cannot grow or shrink from the grid.
            if (PluginsUtility.GetItemManager != null)
            {
                PluginsUtility.GetItemManager.AddClicked += new AddClickedEventHandler(AddItem);
                PluginsUtility.GetItemManager.DeleteClicked += new DeleteClickedEventHandler(DeleteItem);
            }

            ImgResourceManager = new ResourceManager("AutomationAddress.MainResources", Assembly.GetExecutingAssembly());
            // One image list holding the icon at index 0, which Populate gives to the root
            // category.
            ImageListValues = new ImageList[] { new ImageList() };
            FillValuesIcons((Icon)ImgResourceManager.GetObject("lightbulb"), 0, 1);
            base.ImageList = ImageListValues[0];
        }
        #endregion Constructor

        #region PLUGIN FORM EVENT
        private void GetForm_ConfirmClicked()
        {
            if (ConfirmClicked != null)
                ConfirmClicked(_tmpItemList);
        }
        #endregion PLUGIN FORM EVENT

        #region TIPROPERTYGRID FUNCTIONALITIES OVERWRITING
        public override void RePopulate(int focusIndex)
        {
            // Id goes back to 0 so the root category takes id 0 again, which the event handlers
            // treat as the root and skip.
            Id = 0;
            Clear();
            Populate(null, null, focusIndex);
        }

        public override void Populate(string label, ArrayList tmpPluginsItemList, int focusIndex, bool isMultiple, bool isPointToPoint)
        {
            // Both flags are ignored; the grid keeps the ones from its constructor and finds the
            // item manager through PluginsUtility.
            Populate(label, tmpPluginsItemList, focusIndex);
        }

        public override void Populate(string label, ArrayList tmpPluginsItemList, int focusIndex, bool isMultiple)
        {
            Populate(label, tmpPluginsItemList, focusIndex);
        }

        /// <summary>
        /// Shows the items of tmpPluginsItemList (null keeps the working list, as RePopulate does)
        /// and selects the property focusIndex.
        /// </summary>
        public override void Populate(string label, ArrayList tmpPluginsItemList, int focusIndex)
        {
            try
            {
                if (label != null)
                    Label = label;
                if (tmpPluginsItemList != null)
                    _tmpItemList = tmpPluginsItemList;
                // ElementNumber holds the list size as of this rebuild; AddItem and DeleteItem
                // read it before the next rebuild, while it still holds the old count.
                ElementNumber = _tmpItemList.Count;
                if (PluginsUtility.GetItemManager != null)
                    PluginsUtility.GetItemManager.uiButtonRemove.Enabled = ElementNumber > 1;

                BeginUpdate();
                RootEnum = AppendRootCategory(Id++, Label);
                RootEnum.Property.ImageIndex = 0;
                RootEnum.Property.Comment = AutomationAddressUtility.RM.GetString("automationAddressDesc");
                RootEnum.Property.Tag = TagOk;

                for (int item = 0; item < ElementNumber; item++)
                {
                    // Each item starts a fresh block of ten, so rows keep fixed ids whatever rows
                    // earlier items have: item 2 uses 21 for its category and 22-25 for its rows.
                    Id = item * 10 + 1;
                    AutomationAddressParser parser = (_tmpItemList[item] as AutomationAddressItem).ValueParser;

                    PropertyEnumerator subRoot = AppendSubCategory(RootEnum, Id++, AutomationAddressUtility.RM.GetString("addressInd", (item + 1).ToString()));
                    subRoot.Property.Tag = TagOk;

                    PropertyEnumerator row = AppendManagedProperty(subRoot, Id++, AutomationAddressUtility.RM.GetString("address"), typeof(string),
                                                                   parser.Value, AutomationAddressUtility.RM.GetString("addressDesc"), ReadOnlyAttribute.Yes);
                    row.Property.Tag = "BD";
                    row.Property.Feel = GetRegisteredFeel(FeelEdit);

                    row = AppendManagedProperty(subRoot, Id++, AutomationAddressUtility.RM.GetString("kind"), typeof(string),
                                                KindName(parser.Kind), AutomationAddressUtility.RM.GetString("kindDesc"));
                    row.Property.Tag = TagOk;
                    row.Property.Feel = GetRegisteredFeel(FeelList);

                    // A general address has no number row, so its block ends at 10n+3.
                    if (parser.Kind != AutomationAddressKind.General)
                    {
                        // Point-to-point addresses share the room label, since their first digit
                        // is a room.
                        string label4 = parser.Kind == AutomationAddressKind.Group ? "group" : "room";
                        row = AppendManagedProperty(subRoot, Id++, AutomationAddressUtility.RM.GetString(label4), typeof(string),
                                                    parser.A.ToString(), AutomationAddressUtility.RM.GetString(label4 + "Desc"));
                        row.Property.Tag = TagOk;
                        row.Property.Feel = GetRegisteredFeel(FeelList);
                    }
                    if (parser.Kind == AutomationAddressKind.PointToPoint)
                    {
                        row = AppendManagedProperty(subRoot, Id++, AutomationAddressUtility.RM.GetString("pl"), typeof(string),
                                                    parser.PL.ToString(), AutomationAddressUtility.RM.GetString("plDesc"));
                        row.Property.Tag = TagOk;
                        row.Property.Feel = GetRegisteredFeel(FeelList);
                    }
                }
                EndUpdate();

                // The requested id may no longer exist, for example the number row of an address
                // just changed to general; focus then falls back to the root at id 0.
                PropertyEnumerator focus = FindProperty(focusIndex);
                if (focus.Property == null)
                    focus = FindProperty(0);
                SelectProperty(focus);
                EnsureVisible(focus);
            }
            catch (Exception ex)
            {
                AutomationAddressUtility.LogException("[PrpAutomationAddress][Populate]", ex);
                // A BTException passes on unchanged; any other failure is logged and rethrown as a
                // BTException with the generic plugin error text.
                if (ex is BTException)
                    throw;
                throw new BTException(AutomationAddressUtility.RM.GetString("cantGeneratePlugin"), ex);
            }
        }
        #endregion TIPROPERTYGRID FUNCTIONALITIES OVERWRITING

        #region EVENTS
        /// <summary>
        /// The choices of a row, by the last digit of its id: 3 the kinds accepted, 4 the rooms
        /// (0-9 for a point-to-point address, 1-9 for a room) or groups (1-9), 5 the light points
        /// (1-9).
        /// </summary>
        protected override void OnDisplayedValuesNeeded(DisplayedValuesNeededEventArgs e)
        {
            base.OnDisplayedValuesNeeded(e);
            int id = e.PropertyEnum.Property.Id;
            // The root at id 0 has no item; rows ending in 1 or 2 fall through the switch below
            // with no choices set.
            if (id <= 0)
                return;
            // Example: id 24 gives item (24-1)/10 = 2 and row 24 % 10 = 4, the number row of the
            // third address.
            AutomationAddressParser parser = (_tmpItemList[(id - 1) / 10] as AutomationAddressItem).ValueParser;
            switch (id % 10)
            {
                case 3:
                    string[] kinds = new string[_allowedKinds.Count];
                    for (int i = 0; i < kinds.Length; i++)
                        kinds[i] = KindName(_allowedKinds[i]);
                    // Names come from KindName in _allowedKinds order, which OnPropertyChanged
                    // relies on to map the chosen index back to a kind.
                    e.DisplayedValues = kinds;
                    break;
                case 4:
                    // A point-to-point address may use room 0, while a room or group starts at 1,
                    // matching what the parser accepts.
                    e.DisplayedValues = Numbers(parser.Kind == AutomationAddressKind.PointToPoint ? 0 : 1, 9);
                    break;
                case 5:
                    e.DisplayedValues = Numbers(1, 9);
                    break;
            }
        }

        /// <summary>
        /// Writes a grid edit back to the parser of its item: a new kind rebuilds the grid (its
        /// rows change), a number refreshes the stored address row.
        /// </summary>
        protected override void OnPropertyChanged(PropertyChangedEventArgs e)
        {
            try
            {
                base.OnPropertyChanged(e);
                int id = e.PropertyEnum.Property.Id;
                if (id <= 0)
                    return;
                int itemIndex = (id - 1) / 10;
                AutomationAddressParser parser = (_tmpItemList[itemIndex] as AutomationAddressItem).ValueParser;
                string value = e.PropertyEnum.Property.Value.DisplayStringWithoutLook.Trim();
                switch (id % 10)
                {
                    case 3:
                        parser.SetKind(_allowedKinds[e.SelectedIndex]);
                        // The rows under the address depend on its kind, so the grid is rebuilt
                        // with focus kept on this kind row by its id; the return skips the address
                        // row update, which the rebuild already shows.
                        RePopulate(id);
                        return;
                    case 4:
                        parser.SetA(int.Parse(value));
                        break;
                    case 5:
                        parser.SetPL(int.Parse(value));
                        break;
                    default:
                        return;
                }
                // The address row of the same item, at 10n+2, shows the regenerated text: choosing
                // light point 9 at id 15 on "37" gives "39" in row 12.
                FindProperty(itemIndex * 10 + 2).Property.Value.SetValue(parser.Value);
            }
            catch (Exception ex)
            {
                AutomationAddressUtility.LogException("[PrpAutomationAddress][OnPropertyChanged]", ex);
                if (ex is BTException)
                    throw;
                throw new BTException(AutomationAddressUtility.RM.GetString("cantGeneratePlugin"), ex);
            }
        }
        #endregion EVENTS

        #region ACTIONS
        /// <summary>Appends a default address and selects its kind row.</summary>
        private void AddItem()
        {
            // New items start from the utility's default value, parsed with the same flags as the
            // others.
            _tmpItemList.Add(new AutomationAddressItem(new AutomationAddressParser(_defaultValue, _addressType, _isPointToPoint)));
            // ElementNumber is still the old count, which is the new item's index: with two
            // addresses, the third gets focus at id 23, its kind row.
            RePopulate(ElementNumber * 10 + 3);
            Focus();
        }

        /// <summary>Removes the address owning the selected row (none for the root).</summary>
        private void DeleteItem()
        {
            PropertyEnumerator selected = SelectedPropertyEnumerator;
            // The root, an empty selection and the last remaining address are left alone, so at
            // least one address always stays.
            if (selected == null || selected.Property == null || selected.Property.Id <= 0 || ElementNumber <= 1)
                return;
            // Any row in a block maps to its item: id 34 removes item 3.
            int itemIndex = (selected.Property.Id - 1) / 10;
            _tmpItemList.RemoveAt(itemIndex);
            // ElementNumber still holds the old count, so ElementNumber - 2 is the new last index:
            // deleting item 2 of three focuses id 13, the kind row of the address now last.
            RePopulate(Math.Min(itemIndex, ElementNumber - 2) * 10 + 3);
            Focus();
        }
        #endregion ACTIONS

        #region PRIVATE METHODS
        private static string KindName(AutomationAddressKind kind)
        {
            switch (kind)
            {
                case AutomationAddressKind.General:
                    return AutomationAddressUtility.RM.GetString("general");
                case AutomationAddressKind.Room:
                    return AutomationAddressUtility.RM.GetString("room");
                case AutomationAddressKind.Group:
                    return AutomationAddressUtility.RM.GetString("group");
                default:
                    return AutomationAddressUtility.RM.GetString("pointToPoint");
            }
        }

        private static string[] Numbers(int from, int to)
        {
            // Both ends are included: Numbers(0, 9) gives ten strings, "0" to "9".
            string[] numbers = new string[to - from + 1];
            for (int i = 0; i < numbers.Length; i++)
                numbers[i] = (from + i).ToString();
            return numbers;
        }
        #endregion PRIVATE METHODS
    }
}
