/*
 * Property grid that edits the dialog's working list of address items. Row ids encode position:
 * entry i uses i*10+1 for its header, +2 for the read-only address, +3 for the A choice and +4 for
 * PF, so id 23 is entry 2's A row. Handlers recover the row kind from the id's last digit and the
 * entry from the rest, update that entry's parser, then rebuild the grid or refresh the address
 * row. The add and delete buttons change the list and rebuild, and the form's confirm hands the
 * list to ConfirmClicked.
 */
using System;
using System.Text;

using VisualHint.SmartPropertyGrid;

using calravia.common.Exceptions;
using System.Windows.Forms;
using System.Collections;
using System.Resources;
using System.Reflection;
using System.Drawing;
using System.ComponentModel;
using PropertyChangedEventArgs = VisualHint.SmartPropertyGrid.PropertyChangedEventArgs;

namespace calravia.Plugins.DiffAddress
{
    /// <summary>
    /// Receives the working list itself, not a copy.
    /// </summary>
    public delegate void PrpConfirmClickedEventHandler(ArrayList tmpItemList);

    public class PrpDiffAddress : TiPropertyGrid
    {
        //Events
        public event PrpConfirmClickedEventHandler ConfirmClicked;

        //Membri privati
        private ArrayList _tmpItemList;

        /// <summary>
        /// Subscriptions are made here, so the form must exist when the grid is created; the item
        /// manager is optional, and its buttons are wired only when it is present.
        /// </summary>
        internal PrpDiffAddress()
            : base()
        {
            PluginsForm PlugForm = (PluginsForm)PluginsUtility.GetForm;
            PlugForm.ConfirmClicked += new ConfirmClickedEventHandler(GetForm_ConfirmClicked);

            if (PluginsUtility.GetItemManager != null)
            {
                PluginsUtility.GetItemManager.AddClicked += new AddClickedEventHandler(GetItemManger_AddClicked);
                PluginsUtility.GetItemManager.DeleteClicked += new DeleteClickedEventHandler(GetItemManger_DeleteClicked);
            }

            ImgResourceManager = new ResourceManager("DiffAddress.MainResources", Assembly.GetExecutingAssembly());

            // Two image lists: the first becomes the grid's ImageList below, used by the root
            // row's ImageIndex 0, and the second is given to each A cell.
            ImageListValues = new ImageList[2];
            for (int i = 0; i < ImageListValues.Length; i++)
                ImageListValues[i] = new ImageList();

            FillValuesIcons((Icon)ImgResourceManager.GetObject("loudspeaker"), 0, 1);
            FillValuesIcons((Icon)ImgResourceManager.GetObject("element"), 1, 10);
            FillValuesIcons((Icon)ImgResourceManager.GetObject("breakpoint_selection"), 1, 1);
            FillValuesIcons((Icon)ImgResourceManager.GetObject("breakpoint"), 1, 1);

            this.ImageList = ImageListValues[0];

        }

        void GetItemManger_DeleteClicked()
        {
            DeleteItem();
        }

        void GetItemManger_AddClicked()
        {
            AddItem();
        }

        /// <summary>
        /// Passes the list object the grid edited; the utility copies its parsers before disposing
        /// the grid.
        /// </summary>
        private void GetForm_ConfirmClicked()
        {
            ConfirmClicked(_tmpItemList);
        }

        /// <summary>
        /// Ids restart at 0 and the grid is emptied; a null label and list make Populate keep the
        /// stored ones.
        /// </summary>
        public override void RePopulate(int focusIndex)
        {
            this.Id = 0;

            this.Clear();
            Populate(null, null, focusIndex);
        }

        public override void Populate(string label, ArrayList tmpPluginsItemList, int focusIndex, bool isMultiple, bool isPointToPoint)
        { 
        }
        /// <summary>
        /// A null list keeps the one stored earlier, so the first call must pass a list.
        /// </summary>
        public override void Populate(string label, ArrayList tmpPluginsItemList, int focusIndex)
        {
            try
            {
                if (label != null)
                    this.Label = label;

                if (tmpPluginsItemList != null)
                {
                    _tmpItemList = tmpPluginsItemList;
                }

                ElementNumber = _tmpItemList.Count;


                // Remove is disabled only when there is exactly one entry; zero or several entries
                // leave it enabled.
                if (ElementNumber == 1)
                    PluginsUtility.GetItemManager.uiButtonRemove.Enabled = false;
                else
                    PluginsUtility.GetItemManager.uiButtonRemove.Enabled = true;

                this.RootEnum = this.AppendRootCategory(Id++, this.Label);
                RootEnum.Property.ImageIndex = 0;
                RootEnum.Property.Comment = DiffAddressUtility.RM.GetString("listOfDiffAddressDesc");

                for (int item = 0; item < ElementNumber; item++)
                {
                    // Restarting Id per entry keeps each entry's ids at i*10+1 to i*10+4 whatever
                    // rows earlier entries had.
                    this.Id = item * 10 + 1;   //Id per la gestione delle maschere
                    // Entries are read from the working list, so edits change the copies, not the
                    // utility's ItemList.
                    DiffAddressParser valueParser = (_tmpItemList[item] as DiffAddressItem).ValueParser;

                    PropertyEnumerator subRootEnum = this.AppendSubCategory(RootEnum, Id++, DiffAddressUtility.RM.GetString("diffAddressInd", (item + 1).ToString()));
                    subRootEnum.Property.Tag = "OK";

                    // The address row is read-only; OnPropertyChanged refreshes it or rebuilds the
                    // grid after edits.
                    PropertyEnumerator subEnum = this.AppendManagedProperty(subRootEnum, Id++, DiffAddressUtility.RM.GetString("address"), typeof(string), valueParser.Value, DiffAddressUtility.RM.GetString("addressDesc"), ReadOnlyAttribute.Yes);
                    subEnum.Property.Tag = "BD";
                    subEnum.Property.Feel = GetRegisteredFeel("edit");

                    // Undefined leaves the A cell empty.
                    string a = string.Empty;
                    switch (valueParser.ADiffType)
                    {
                        case ADiffType.Numeric:
                            a = valueParser.A.ToString();
                            break;
                        case ADiffType.GEN:
                            a = DiffAddressUtility.RM.GetString("gen");
                            break;
                        case ADiffType.AMB:
                            a = DiffAddressUtility.RM.GetString("amb");
                            break;
                    }

                    PropertyEnumerator propGrid = this.AppendManagedProperty(subRootEnum, Id++, DiffAddressUtility.RM.GetString("a"), typeof(string), a, DiffAddressUtility.RM.GetString("aDesc"));
                    propGrid.Property.Tag = "OK";
                    propGrid.Property.Value.ImageSize = new Size(16, 16);
                    propGrid.Property.Value.ImageList = ImageListValues[1];

                    // GEN entries get no PF row; the else branch still advances Id past it.
                    if (valueParser.ADiffType != ADiffType.GEN)
                    {
                        PropertyEnumerator propGrid1 = this.AppendManagedProperty(subRootEnum, Id++, DiffAddressUtility.RM.GetString("pf"), typeof(int), valueParser.PF, DiffAddressUtility.RM.GetString("pfDesc"));
                        propGrid1.Property.Tag = "OK";
                        propGrid1.Property.Feel = GetRegisteredFeel("maskededit");
                        propGrid1.Property.Value.Look = new PropertyMaskedEditLook("9");
                        // PF is one digit entered through a mask and checked against 1 to 9 by the
                        // validator.
                        propGrid1.Property.Value.Validator = new PropertyValidatorDiffAddress(propGrid1, 1, 9);
                    }
                    else
                        Id++;
                }

                // Selects focusIndex, then scrolls to id focusIndex+(7-last digit) if that exists,
                // e.g. 13 leads to 17, otherwise to focusIndex itself.
                SelectProperty(FindProperty(focusIndex).GetVisibleDeepEnumerator());
                int index = Int32.Parse(focusIndex.ToString().Substring(focusIndex.ToString().Length - 1, 1));
                if (FindProperty(focusIndex + (7 - index)).Property != null)
                    EnsureVisible(FindProperty(focusIndex + (7 - index)).GetVisibleDeepEnumerator());
                else
                    EnsureVisible(FindProperty(focusIndex).GetVisibleDeepEnumerator());
            }
            catch (Exception ex)
            {
                DiffAddressUtility.LogException("[PrpDiffAddress][Populate]", ex);
                if (ex is BTException)
                    throw;
                else
                    throw new BTException(DiffAddressUtility.RM.GetString("cantGeneratePlugin"), ex);
            }
        }

        /// <summary>
        /// isMultiple is ignored.
        /// </summary>
        public override void Populate(string label, ArrayList tmpPluginsItemList, int focusIndex, bool isMultiple)
        {
            Populate(label, tmpPluginsItemList, focusIndex);
        }

        /// <summary>
        /// Offers twelve choices, "0" to "9" then gen and amb, so index 10 means GEN and 11 means
        /// AMB in OnPropertyChanged.
        /// </summary>
        protected override void OnDisplayedValuesNeeded(DisplayedValuesNeededEventArgs e)
        {
            try
            {
                base.OnDisplayedValuesNeeded(e);

                string[] ret = new string[12];

                for (int i = 0; i <= 9; i++)
                    ret[i] = i.ToString();

                ret[10] = DiffAddressUtility.RM.GetString("gen");
                ret[11] = DiffAddressUtility.RM.GetString("amb");

                e.DisplayedValues = ret;
            }
            catch (Exception ex)
            {
                DiffAddressUtility.LogException("[PrpDiffAddress][OnDisplayedValuesNeeded]", ex);
                if (ex is BTException)
                    throw;
                else
                    throw new BTException(DiffAddressUtility.RM.GetString("cantGeneratePlugin"), ex);
            }
        }

        protected override void OnPropertyChanged(PropertyChangedEventArgs e)
        {
            try
            {
                base.OnPropertyChanged(e);

                bool repopulate = false;

                string value = e.PropertyEnum.Property.Value.DisplayStringWithoutLook.Trim();

                int index = e.PropertyEnum.Property.Id;
                // The id's last digit names the row: 3 is A and 4 is PF; other rows change nothing
                // in the list.
                int propId = Int32.Parse(index.ToString().Substring(index.ToString().Length - 1, 1));
                int itemIndex = 0;

                switch (propId)
                {
                    case 3:
                        // E.g. id 13 gives (13-3)/10 = entry 1.
                        itemIndex = (index - 3) / 10;
                        // A type change can add or remove the PF row, so the grid is rebuilt.
                        repopulate = true;

                        // For a Numeric entry "35", choosing 7 gives "75"; index 10 makes it "0",
                        // and index 11 makes it the PF digit alone.
                        if (e.SelectedIndex < 10)
                        {
                            (_tmpItemList[itemIndex] as DiffAddressItem).ValueParser.SetA(e.SelectedIndex);
                            (_tmpItemList[itemIndex] as DiffAddressItem).ValueParser.SetAType(ADiffType.Numeric);
                        }
                        else if (e.SelectedIndex == 10)
                            (_tmpItemList[itemIndex] as DiffAddressItem).ValueParser.SetAType(ADiffType.GEN);
                        else if (e.SelectedIndex == 11)
                            (_tmpItemList[itemIndex] as DiffAddressItem).ValueParser.SetAType(ADiffType.AMB);

                        break;
                    case 4:
                        // E.g. id 24 gives entry 2; an empty or non-numeric PF text makes
                        // Int32.Parse throw, which surfaces as a BTException.
                        itemIndex = (index - 4) / 10;
                        (_tmpItemList[itemIndex] as DiffAddressItem).ValueParser.SetPF(Int32.Parse(value));

                        break;
                }

                // A PF edit keeps the layout, so only the entry's address row, id itemIndex*10+2,
                // is refreshed in place.
                if (repopulate)
                    RePopulate(index);
                else
                    this.FindProperty(itemIndex * 10 + 2).Property.Value.SetValue((_tmpItemList[itemIndex] as DiffAddressItem).ValueParser.Value);

            }
            catch (Exception ex)
            {
                DiffAddressUtility.LogException("[PrpDiffAddress][OnPropertyChanged]", ex);
                if (ex is BTException)
                    throw;
                else
                    throw new BTException(DiffAddressUtility.RM.GetString("cantGeneratePlugin"), ex);
            }
        }

        private void AddItem()
        {
            try
            {
                _tmpItemList.Add(new DiffAddressItem(new DiffAddressParser(DiffAddressUtility._defaultValue)));

                // ElementNumber still holds the old count, so this is the new last entry's A row,
                // e.g. 23 when two entries existed; pos+1 is its PF row.
                int pos = 10 * ElementNumber + 3;
                RePopulate(pos);
                this.EnsureVisible(FindProperty(pos + 1));

                this.Focus();
            }
            catch (Exception ex)
            {
                DiffAddressUtility.LogException("[PrpDiffAddress][AddItem]", ex);
                if (ex is BTException)
                    throw;
                else
                    throw new BTException(DiffAddressUtility.RM.GetString("cantGeneratePlugin"), ex);
            }
        }

        private void DeleteItem()
        {
            try
            {
                int index = this.SelectedPropertyEnumerator.Property.Id;
                string propId = index.ToString().Substring(index.ToString().Length - 1, 1);

                // Each row of an entry, its header (id ending in 1) included, removes that entry.
                if (ElementNumber > 0 && index > 0)
                {
                    // Subtracting the row digit leaves the entry's tens, e.g. id 24 gives entry 2.
                    int itemIndex = (index - int.Parse(propId)) / 10;

                    _tmpItemList.RemoveAt(itemIndex);

                    // ElementNumber is still the count before removal, so this is the A row of the
                    // new last entry, e.g. 13 after deleting one of three.
                    index = 10 * (ElementNumber - 2) + 3;
                    RePopulate(index);
                    this.EnsureVisible(FindProperty(index + 2));
                    this.Focus();
                }
            }
            catch (Exception ex)
            {
                DiffAddressUtility.LogException("[PrpDiffAddress][DeleteItem]", ex);
                if (ex is BTException)
                    throw;
                else
                    throw new BTException(DiffAddressUtility.RM.GetString("cantGeneratePlugin"), ex);
            }
        }
    }
}
