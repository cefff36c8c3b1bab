/*
 * Shows a list of IPv4 addresses or masks in a property grid, one sub-category per entry, each
 * with a read-only whole address and four editable numbers. Populate builds the rows from the
 * IPAddressItem entries of the working list and binds a validator to each number through that
 * entry's parser. OnPropertyChanged writes an accepted number into the parser and refreshes the
 * whole-address row from it. RePopulate clears the grid and rebuilds it from the same list, and
 * errors are logged and rethrown as BTException.
 */
using System;
using System.Collections;
using System.ComponentModel;
using VisualHint.SmartPropertyGrid;
using calravia.common.Exceptions;

namespace calravia.Plugins.IPAddress
{
    /// <summary>
    /// Property grid of the addresses, hosted by IPAddressForm. Property Ids follow a scheme of
    /// ten per entry: entry n (from 0) has its category at 10n+1, the whole address (read only) at
    /// 10n+2 and its four numbers at 10n+3 to 10n+6, so the last digit of an Id tells the cell.
    /// </summary>
    public class PrpIPAddress : TiPropertyGrid
    {
        /// <summary>
        /// Chooses the description of the root category and the rules the validators check the
        /// numbers against.
        /// </summary>
        private readonly IPType _ipType;
        private ArrayList _tmpItemList;

        internal PrpIPAddress(IPType ipType)
            : base()
        {
            _ipType = ipType;
        }

        /// <summary>
        /// The working list given to Populate.
        /// </summary>
        internal ArrayList ItemList
        {
            get { return _tmpItemList; }
        }

        /// <summary>
        /// Rebuilds the whole grid from the kept working list and moves the selection to the
        /// property whose Id is focusIndex.
        /// </summary>
        public override void RePopulate(int focusIndex)
        {
            // Resetting Id gives the root category Id 0, so Populate can number the entries'
            // categories from 1 with no clash.
            this.Id = 0;
            this.Clear();
            Populate(null, null, focusIndex);
        }

        public override void Populate(string label, ArrayList tmpPluginsItemList, int focusIndex)
        {
            try
            {
                if (label != null)
                    this.Label = label;

                // A null list keeps the current working list, which RePopulate depends on.
                if (tmpPluginsItemList != null)
                    _tmpItemList = tmpPluginsItemList;

                // Every entry of the working list must be an IPAddressItem; any other entry gives
                // a null parser below, and the failure is wrapped as BTException.
                ElementNumber = _tmpItemList.Count;

                this.BeginUpdate();
                this.RootEnum = this.AppendRootCategory(Id++, this.Label);
                // The mask text is used when the grid edits masks; every other address type gets
                // the address text.
                RootEnum.Property.Comment = IPAddressUtility.RM.GetString(_ipType == IPType.mask ? "ipMask" : "ipAddressDesc");

                for (int item = 0; item < ElementNumber; item++)
                {
                    // Fixes the Id block of entry n regardless of the Ids used before it: for
                    // entry 2, the category is 21, the address 22 and the numbers 23 to 26.
                    this.Id = item * 10 + 1;
                    IPAddressParser valueParser = (_tmpItemList[item] as IPAddressItem).ValueParser;

                    PropertyEnumerator subRootEnum = this.AppendSubCategory(RootEnum, Id++, IPAddressUtility.RM.GetString("ipAddressInd", (item + 1).ToString()));
                    subRootEnum.Property.Tag = "OK";

                    PropertyEnumerator subEnum = this.AppendManagedProperty(subRootEnum, Id++, IPAddressUtility.RM.GetString("address"), typeof(string), valueParser.Value, IPAddressUtility.RM.GetString("addressDesc"), ReadOnlyAttribute.Yes);
                    subEnum.Property.Tag = "BD";
                    subEnum.Property.Feel = GetRegisteredFeel("edit");

                    // The four numbers in order, so the row at 10n+3+index matches the parser's
                    // Value0 to Value3.
                    int[] values = { valueParser.Value0, valueParser.Value1, valueParser.Value2, valueParser.Value3 };
                    for (int index = 0; index < values.Length; index++)
                    {
                        PropertyEnumerator propGrid = this.AppendManagedProperty(subRootEnum, Id++, IPAddressUtility.RM.GetString("byte", (index + 1).ToString()), typeof(int), values[index], IPAddressUtility.RM.GetString("byteDesc", (index + 1).ToString()));
                        propGrid.Property.Tag = "OK";
                        propGrid.Property.Feel = GetRegisteredFeel("maskededit");
                        propGrid.Property.Value.Look = new PropertyMaskedEditLook("999", ' ');
                        // Each validator holds its entry's parser and the index of its number, so
                        // it checks the address that the edit would produce.
                        propGrid.Property.Value.Validator = new PropertyValidatorIPValue(valueParser, index, _ipType);
                    }
                }
                this.EndUpdate();

                // Selects a row only when focusIndex names an existing property; otherwise nothing
                // is selected.
                if (FindProperty(focusIndex).Property != null)
                    SelectProperty(FindProperty(focusIndex).GetVisibleDeepEnumerator());
            }
            catch (Exception ex)
            {
                IPAddressUtility.LogException("[PrpIPAddress][Populate]", ex);
                // A BTException is rethrown unchanged; any other error becomes a BTException with
                // the localized message and the original as its cause.
                if (ex is BTException)
                    throw;
                else
                    throw new BTException(IPAddressUtility.RM.GetString("cantGeneratePlugin"), ex);
            }
        }

        protected override void OnPropertyChanged(VisualHint.SmartPropertyGrid.PropertyChangedEventArgs e)
        {
            try
            {
                base.OnPropertyChanged(e);

                int id = e.PropertyEnum.Property.Id;
                // The last digit of the Id picks the cell: 3 to 6 are the four numbers.
                int propId = id % 10;
                if (propId < 3 || propId > 6)
                    return;

                // Traced example: Id 25 gives propId 5 and itemIndex (25 - 5) / 10 = 2, so the
                // third number of entry 2 changes.
                int itemIndex = (id - propId) / 10;
                IPAddressParser valueParser = (_tmpItemList[itemIndex] as IPAddressItem).ValueParser;
                // Index 0 to 3 in the parser comes from the cell's last digit minus 3; text that
                // is not a number throws here and ends up as BTException.
                valueParser.SetValue(propId - 3, Int32.Parse(e.PropertyEnum.Property.Value.DisplayStringWithoutLook.Trim()));
                // Refreshes the read-only row 10n+2 with the address the parser now holds.
                this.FindProperty(itemIndex * 10 + 2).Property.Value.SetValue(valueParser.Value);
            }
            catch (Exception ex)
            {
                IPAddressUtility.LogException("[PrpIPAddress][OnPropertyChanged]", ex);
                if (ex is BTException)
                    throw;
                else
                    throw new BTException(IPAddressUtility.RM.GetString("cantGeneratePlugin"), ex);
            }
        }

        /// <summary>
        /// Accepts a number of the address only where the address with it passes the parser's
        /// rules for the address type.
        /// </summary>
        private class PropertyValidatorIPValue : PropertyValidatorBase
        {
            private readonly IPAddressParser _valueParser;
            private readonly int _index;
            private readonly IPType _ipType;

            internal PropertyValidatorIPValue(IPAddressParser valueParser, int index, IPType ipType)
            {
                _valueParser = valueParser;
                _index = index;
                _ipType = ipType;
            }

            public override bool Check(object value, bool modify)
            {
                // A null value is let through without a check.
                if (value == null)
                    return true;

                string strValue = value.ToString().Trim();
                if (strValue == string.Empty)
                {
                    PropertyValidatorBase.Message = IPAddressUtility.RM.GetString("emptyValueError");
                    return false;
                }

                string[] values = { _valueParser.Value0.ToString(), _valueParser.Value1.ToString(), _valueParser.Value2.ToString(), _valueParser.Value3.ToString() };
                values[_index] = strValue;
                if (!IPAddressParser.CheckValues(values, _ipType))
                {
                    PropertyValidatorBase.Message = IPAddressUtility.RM.GetString("unValid");
                    return false;
                }
                return true;
            }
        }
    }
}
