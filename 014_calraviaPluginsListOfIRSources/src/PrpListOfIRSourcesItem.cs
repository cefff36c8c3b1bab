using System;
using System.Windows.Forms;
using VisualHint.SmartPropertyGrid;
using PropertyChangedEventArgs = VisualHint.SmartPropertyGrid.PropertyChangedEventArgs;

namespace calravia.Plugins.ListOfIRSources
{
    /// <summary>
    /// The editor of one IR source, opened by the "..." button of its row: the description (id
    /// 1) and its pause, play, on and off commands (ids 2 to 5), each chosen among the commands of
    /// the range by their descriptions. Edits go straight to the item given.
    /// </summary>
    internal class PrpListOfIRSourcesItem : BTPropertyGrid, IPluginsFormElement
    {
        #region Members
        private readonly ListOfIRSourcesItem _item;
        #endregion Members

        #region Constructor
        internal PrpListOfIRSourcesItem(ListOfIRSourcesItem item)
        {
            _item = item;

            BeginUpdate();
            PropertyEnumerator root = AppendRootCategory(0, ListOfIRSourcesUtility.RM.GetString("irSource"));
            root.Property.Tag = TagOk;

            PropertyEnumerator descr = AppendManagedProperty(root, 1, ListOfIRSourcesUtility.RM.GetString("description"), typeof(string),
                                                             item.GetDescription(), ListOfIRSourcesUtility.RM.GetString("descriptionDesc"));
            descr.Property.Tag = TagOk;
            descr.Property.Feel = GetRegisteredFeel(FeelMaskedEdit);
            descr.Property.Value.Look = new PropertyMaskedEditLook("CCCCCCCCCCCCCCCCCCCC", ' ');
            descr.Property.Value.Validator = new PropertyValidatorGenericText(descr, ListOfIRSourcesUtility.RM);

            AppendCommand(root, 2, "irp1", item.GetIrpauseValue());
            AppendCommand(root, 3, "irpl", item.GetIrplayValue());
            AppendCommand(root, 4, "iron", item.GetIronValue());
            AppendCommand(root, 5, "iroff", item.GetIroffValue());
            EndUpdate();
            SelectProperty(FindProperty(1));
        }
        #endregion Constructor

        #region Methods
        /// <summary>
        /// A command row shows the description of its command in the range (the first one when
        /// the command is not in the range).
        /// </summary>
        private void AppendCommand(PropertyEnumerator root, int id, string labelKey, int command)
        {
            int index = Math.Max(0, ListOfIRSourcesUtility.RangeId.IndexOf(command));
            PropertyEnumerator row = AppendManagedProperty(root, id, ListOfIRSourcesUtility.RM.GetString(labelKey), typeof(string),
                                                           ListOfIRSourcesUtility.RangeDesc[index], ListOfIRSourcesUtility.RM.GetString("irCommandDesc"));
            row.Property.Tag = TagOk;
            row.Property.Feel = GetRegisteredFeel(FeelList);
        }

        protected override void OnDisplayedValuesNeeded(DisplayedValuesNeededEventArgs e)
        {
            base.OnDisplayedValuesNeeded(e);
            if (e.PropertyEnum.Property.Id >= 2)
                e.DisplayedValues = ListOfIRSourcesUtility.RangeDesc.ToArray();
        }

        /// <summary>
        /// Stores the description, or the id of the command chosen.
        /// </summary>
        protected override void OnPropertyChanged(PropertyChangedEventArgs e)
        {
            base.OnPropertyChanged(e);
            if (e.PropertyEnum.Property.Id == 1)
            {
                _item.SetDescription(e.PropertyEnum.Property.Value.DisplayStringWithoutLook.Trim());
                return;
            }
            if (e.SelectedIndex < 0)
                return;
            int command = ListOfIRSourcesUtility.RangeId[e.SelectedIndex];
            switch (e.PropertyEnum.Property.Id)
            {
                case 2: _item.SetIrpauseValue(command); break;
                case 3: _item.SetIrplayValue(command); break;
                case 4: _item.SetIronValue(command); break;
                case 5: _item.SetIroffValue(command); break;
            }
        }

        /// <summary>A refused description disables the confirm button until it is mended.</summary>
        protected override void OnValueValidation(ValueValidationEventArgs e)
        {
            base.OnValueValidation(e);
            PluginsForm form = FindForm() as PluginsForm;
            if (form != null)
                form.uiButtonConfirm.Enabled = AreAllValuesAccepted();
        }
        #endregion Methods
    }
}
