/*
 * Shows one ScheduleScenarioItem in a property grid and writes the user's edits back into it.
 * Populate builds a root category, a flag checkbox property with id 1, and one subcategory per
 * condition that is switched on. Each subcategory has an address field, a switch field and a
 * description field with hard-coded ids, and the event overrides switch on those same ids. Ticking
 * conditions stores the new flags and rebuilds the grid through RePopulate. The item list is kept
 * from the first Populate call that passes a non-null list. When the host form's confirm button is
 * clicked, ConfirmClicked is raised with that same list.
 */
using System;
using System.Text;
using VisualHint.SmartPropertyGrid;
using System.Drawing;
using calravia.Plugins.AutomationAddress;
using System.Collections;

namespace calravia.Plugins.ScheduleScenario
{
    /// <summary>
    /// Signature of ConfirmClicked; subscribers get the list the grid edited, whose first element
    /// is the ScheduleScenarioItem.
    /// </summary>
    public delegate void PrpScheduleScenarioConfirmClickedEventHandler(ArrayList tmpItemList);

    public class PrpScheduleScenario : TiPropertyGrid
    {
        #region EvenHandler

        /// <summary>
        /// Raised from GetForm_ConfirmClicked, i.e. whenever the host PluginsForm raises its own
        /// ConfirmClicked.
        /// </summary>
        public event PrpScheduleScenarioConfirmClickedEventHandler ConfirmClicked;

        #endregion


        #region Variabili

        /// <summary>
        /// The list last passed to Populate; every handler reads and writes only element 0, cast to
        /// ScheduleScenarioItem.
        /// </summary>
        private ArrayList _tmpItemList;

        #endregion Variabili

        #region Costruttori e distruttori

        /// <summary>
        /// Hooks the host form's confirm event and prepares the single image list used by the grid;
        /// the grid is filled later by Populate.
        /// </summary>
        internal PrpScheduleScenario()
        {
            //IMPORTANTE! SE NON SI ASSEGNA L'EVENTO NON LO GENERA MAI!
            ((PluginsForm)PluginsUtility.GetForm).ConfirmClicked += new ConfirmClickedEventHandler(GetForm_ConfirmClicked);

            // Icons are looked up by name in the "ScheduleScenario.MainResources" resources of
            // this assembly.
            ImgResourceManager = new System.Resources.ResourceManager("ScheduleScenario.MainResources",
                                                                       System.Reflection.Assembly.GetExecutingAssembly());


            // A one-element array: a single image list serves every property.
            ImageListValues = new System.Windows.Forms.ImageList[1];

            for (int i = 0; i < ImageListValues.Length; i++)
            {
                ImageListValues[i] = new System.Windows.Forms.ImageList();
            }
            // Loads the "view" icon; Populate shows image index 0 on the root category.
            FillValuesIcons
                (
                        (Icon)ImgResourceManager.GetObject("view"),//0
                        0, 1
                );

            ImageList = ImageListValues[0];
        }

        #endregion Costruttori e distruttori

        #region EvenHandler

        /// <summary>
        /// Passes the host confirmation on to this grid's subscribers together with the current
        /// item list.
        /// </summary>
        private void GetForm_ConfirmClicked()
        {
            ConfirmClicked(_tmpItemList);
        }
        #endregion EvenHandler

        #region Public method

        /// <summary>
        /// Rebuilds the grid from the stored label and item list, because Populate keeps both when
        /// it gets nulls.
        /// </summary>
        public override void RePopulate(int focusIndex)
        {
            // Resets the id counter so that the root again gets 0 and the presence property gets
            // 1; without this the ids would keep counting up and case 1 in the handlers would no
            // longer match.
            Id = 0;
            Clear();
            Populate(null, null, focusIndex);
        }

        /// <summary>
        /// A null label or null list keeps the previous one, so the first call must pass a list.
        /// Otherwise _tmpItemList[0] throws, and the catch turns the error into a BTException.
        /// </summary>
        public override void Populate(string label, ArrayList tmpPluginsItemList, int focusIndex)
        {
            try
            {
                if (label != null)//Se nelle opzioni di creazione di PrpScenario c'e' una label allora ...
                {
                    Label = label;
                }
                if (tmpPluginsItemList != null)
                {
                    _tmpItemList = tmpPluginsItemList;
                }
                // Only the first element is shown; any other items in the list are ignored by this
                // grid.
                ScheduleScenarioItem scheduleScenarioItem = _tmpItemList[0] as ScheduleScenarioItem;
                
                // Batches the additions so the grid redraws once at EndUpdate.
                BeginUpdate();
                
                /*VOCE PRINCIPALE DELLA GRIGLIA - start*/
                RootEnum = AppendRootCategory(Id++, Label);
                RootEnum.Property.ImageIndex = 0; //Immagine della voce principale
                RootEnum.Property.Comment = ScheduleScenarioUtility.RM.GetString("ScheduleScenarioDesc");//Descrizione voce principale scelta
                RootEnum.Property.Tag = "OK";
                /*VOCE PRINCIPALE DELLA GRIGLIA - end*/

                PropertyEnumerator p1, p2, p3, p4;
                // Id 1: an editor for the DefinedConditions flags drawn as checkboxes. The labels
                // for the boxes come from case 1 of OnDisplayedValuesNeeded, and edits are handled
                // in case 1 of OnPropertyChanged.
                p1 = AppendManagedProperty(RootEnum, Id++, ScheduleScenarioUtility.RM.GetString("presence"), typeof(DefinedConditions), scheduleScenarioItem.GetDefinedConditions(), ScheduleScenarioUtility.RM.GetString("presenceDesc"));p1.Property.Tag = "OK";
                p1.Property.Feel = GetRegisteredFeel("checkbox");
                p1.Property.Look = new PropertyCheckboxLook();


                // The Start subcategory exists only while the Start bit is set. Its ids are 2
                // (category), 3 (address), 5 (switch) and 6 (description); these must match the
                // cases in OnDisplayedValuesNeeded, OnPropertyChanged and OnPropertyButtonClicked.
                if ((scheduleScenarioItem.ScheduleScenarioEntity.DefinedCondition & DefinedConditions.Start) == DefinedConditions.Start)
                {
                    p2 = AppendSubCategory(RootEnum, 2, ScheduleScenarioUtility.RM.GetString("start"));p2.Property.Tag = "OK";
                    // A button field: its value is edited only through the address dialog in
                    // OnPropertyButtonClicked (case 3).
                    p1 = AppendManagedProperty(p2, 3, ScheduleScenarioUtility.RM.GetString("a"), typeof(string), scheduleScenarioItem.GetStartValue(), ScheduleScenarioUtility.RM.GetString("aDesc")); p1.Property.Tag = "OK";
                    p1.Property.Feel = GetRegisteredFeel("button");
                    // The switch field; OnDisplayedValuesNeeded offers "01" to "16" for id 5.
                    p1 = AppendManagedProperty(p2, 5, ScheduleScenarioUtility.RM.GetString("switch"), typeof(string), scheduleScenarioItem.GetStartSwitch(), ScheduleScenarioUtility.RM.GetString("switchDesc")); p1.Property.Tag = "OK";
                    p1 = AppendManagedProperty(p2, 6, ScheduleScenarioUtility.RM.GetString("description"), typeof(string), scheduleScenarioItem.GetStartDescr(), ScheduleScenarioUtility.RM.GetString("descriptionDesc")); p1.Property.Tag = "OK";
                    p1.Property.Feel = GetRegisteredFeel("maskededit");
                    // A twenty-position mask, the same 20-character limit that
                    // ScheduleScenarioItem.IsValid enforces on descriptions.
                    p1.Property.Value.Look = new PropertyMaskedEditLook("CCCCCCCCCCCCCCCCCCCC", ' ');
                    p1.Property.Value.Validator = new PropertyValidatorGenericText(p1, ScheduleScenarioUtility.RM);
                }

                // Same layout as Start with ids shifted by 5: category 7, address 8, switch 10,
                // description 11.
                if ((scheduleScenarioItem.ScheduleScenarioEntity.DefinedCondition & DefinedConditions.Stop) == DefinedConditions.Stop)
                {
                    p3 = AppendSubCategory(RootEnum, 7, ScheduleScenarioUtility.RM.GetString("stop")); p3.Property.Tag = "OK";
                    p1 = AppendManagedProperty(p3, 8, ScheduleScenarioUtility.RM.GetString("a"), typeof(string), scheduleScenarioItem.GetStopValue(), ScheduleScenarioUtility.RM.GetString("aDesc")); p1.Property.Tag = "OK";
                    p1.Property.Feel = GetRegisteredFeel("button");
                    p1 = AppendManagedProperty(p3, 10, ScheduleScenarioUtility.RM.GetString("switch"), typeof(string), scheduleScenarioItem.GetStopSwitch(), ScheduleScenarioUtility.RM.GetString("switchDesc")); p1.Property.Tag = "OK";
                    p1 = AppendManagedProperty(p3, 11, ScheduleScenarioUtility.RM.GetString("description"), typeof(string), scheduleScenarioItem.GetStopDescr(), ScheduleScenarioUtility.RM.GetString("descriptionDesc")); p1.Property.Tag = "OK";
                    p1.Property.Feel = GetRegisteredFeel("maskededit");
                    p1.Property.Value.Look = new PropertyMaskedEditLook("CCCCCCCCCCCCCCCCCCCC", ' ');
                    p1.Property.Value.Validator = new PropertyValidatorGenericText(p1, ScheduleScenarioUtility.RM);
                }

                // One flag adds two subcategories: activation (12, 13, 15, 16) and deactivation
                // (17, 18, 20, 21), again the Start layout shifted by 10 and 15.
                if ((scheduleScenarioItem.ScheduleScenarioEntity.DefinedCondition & DefinedConditions.ActivateAndDeactivate) == DefinedConditions.ActivateAndDeactivate)
                {
                    p4 = AppendSubCategory(RootEnum, 12, ScheduleScenarioUtility.RM.GetString("activation")); p4.Property.Tag = "OK";
                    p1 = AppendManagedProperty(p4, 13, ScheduleScenarioUtility.RM.GetString("a"), typeof(string), scheduleScenarioItem.GetActivationValue(), ScheduleScenarioUtility.RM.GetString("aDesc")); p1.Property.Tag = "OK";
                    p1.Property.Feel = GetRegisteredFeel("button");
                    p1 = AppendManagedProperty(p4, 15, ScheduleScenarioUtility.RM.GetString("switch"), typeof(string), scheduleScenarioItem.GetActivationSwitch(), ScheduleScenarioUtility.RM.GetString("switchDesc")); p1.Property.Tag = "OK";
                    p1 = AppendManagedProperty(p4, 16, ScheduleScenarioUtility.RM.GetString("description"), typeof(string), scheduleScenarioItem.GetActivationDescr(), ScheduleScenarioUtility.RM.GetString("descriptionDesc")); p1.Property.Tag = "OK";
                    p1.Property.Feel = GetRegisteredFeel("maskededit");
                    p1.Property.Value.Look = new PropertyMaskedEditLook("CCCCCCCCCCCCCCCCCCCC", ' ');
                    p1.Property.Value.Validator = new PropertyValidatorGenericText(p1, ScheduleScenarioUtility.RM);

                    // p4 is reused for the second subcategory; the activation fields were already
                    // appended under the first one.
                    p4 = AppendSubCategory(RootEnum, 17, ScheduleScenarioUtility.RM.GetString("defusing")); p4.Property.Tag = "OK";
                    p1 = AppendManagedProperty(p4, 18, ScheduleScenarioUtility.RM.GetString("a"), typeof(string), scheduleScenarioItem.GetDeactivationValue(), ScheduleScenarioUtility.RM.GetString("aDesc")); p1.Property.Tag = "OK";
                    p1.Property.Feel = GetRegisteredFeel("button");
                    p1 = AppendManagedProperty(p4, 20, ScheduleScenarioUtility.RM.GetString("switch"), typeof(string), scheduleScenarioItem.GetDeactivationSwitch(), ScheduleScenarioUtility.RM.GetString("switchDesc")); p1.Property.Tag = "OK";
                    p1 = AppendManagedProperty(p4, 21, ScheduleScenarioUtility.RM.GetString("description"), typeof(string), scheduleScenarioItem.GetDeactivationDescr(), ScheduleScenarioUtility.RM.GetString("descriptionDesc")); p1.Property.Tag = "OK";
                    p1.Property.Feel = GetRegisteredFeel("maskededit");
                    p1.Property.Value.Look = new PropertyMaskedEditLook("CCCCCCCCCCCCCCCCCCCC", ' ');
                    p1.Property.Value.Validator = new PropertyValidatorGenericText(p1, ScheduleScenarioUtility.RM);
                }
                
                EndUpdate();

            }


            catch (Exception e)
            {
                // Logs the error, then rethrows: a BTException goes out unchanged, any other
                // exception is wrapped in one with the localized "cantGeneratePlugin" message.
                ScheduleScenarioUtility.LogException("[PrpAutomationAddress][Populate]", e);
                if (e is calravia.common.Exceptions.BTException)
                {
                    throw;
                }
                else
                {
                    throw new calravia.common.Exceptions.BTException(ScheduleScenarioUtility.RM.GetString("cantGeneratePlugin"), e);
                }
            }
            finally
            {
                // Runs on success and on failure: comments are reset to black and the host form's
                // confirm button is enabled again.
                CommentsForeColor = Color.Black;
                ((PluginsForm)(PluginsUtility.GetForm)).uiButtonConfirm.Enabled = true;
            }
        }

        /// <summary>
        /// The isMultiple flag plays no part here; this forwards to the three-argument Populate.
        /// </summary>
        public override void Populate(string label, ArrayList tmpPluginsItemList, int focusIndex, bool isMultiple)
        { Populate(label, tmpPluginsItemList, focusIndex); }

        /// <summary>
        /// Both extra flags are dropped in the same way.
        /// </summary>
        public override void Populate(string label, ArrayList tmpPluginsItemList, int focusIndex, bool isMultiple, bool isPointToPoint)
        { Populate(label, tmpPluginsItemList, focusIndex); }

        #endregion Public method

        #region Protected method

        /// <summary>
        /// Provides the strings the grid shows for the presence checkboxes and the switch fields.
        /// For any other id it returns early, leaving whatever the base call set.
        /// </summary>
        protected override void OnDisplayedValuesNeeded(DisplayedValuesNeededEventArgs e)
        {
            try
            {
                base.OnDisplayedValuesNeeded(e);
                string[] strDisplayedValues = null;

                int propertyId = e.PropertyEnum.Property.Id;
                switch (propertyId)
                {
                    case 1://Campi presenti
                        // One label per flag, in the order the enum declares them: Start, Stop,
                        // ActivateAndDeactivate.
                        strDisplayedValues = new string[3];
                        strDisplayedValues[0] = ScheduleScenarioUtility.RM.GetString("start");
                        strDisplayedValues[1] = ScheduleScenarioUtility.RM.GetString("stop");
                        strDisplayedValues[2] = ScheduleScenarioUtility.RM.GetString("activDefus");
                        break;
                    case 5:
                    case 10:
                    case 15:
                    case 20:
                        // Every switch field (ids 5, 10, 15, 20) gets the same sixteen choices.
                        strDisplayedValues = new string[16];
                        for (int i = 1; i <= 16; i++)
                        {
                            // Two-digit labels: i = 1 gives "01", i = 16 gives "16". This matches
                            // the padding in OnPropertyChanged and the 1 to 16 range in IsValid.
                            strDisplayedValues[i - 1] = i.ToString().PadLeft(2, '0'); ;
                        }
                        break;//case 5: Uguale per case 10, 15, 20
                    default:
                        return;
                }
                e.DisplayedValues = strDisplayedValues;
            }
            catch (Exception ex)
            {
                // Same logging and BTException wrapping as in Populate.
                ScheduleScenarioUtility.LogException("[PrpScheduleScenario][OnDisplayedValuesNeeded]", ex);
                if (ex is calravia.common.Exceptions.BTException)
                {
                    throw;
                }
                else
                {
                    throw new calravia.common.Exceptions.BTException(ScheduleScenarioUtility.RM.GetString("cantGeneratePlugin"), ex);
                }
            }
        }

        /// <summary>
        /// Copies an edited grid value into the item, chosen by property id. The address fields are
        /// not written here; OnPropertyButtonClicked handles them.
        /// </summary>
        protected override void OnPropertyChanged(PropertyChangedEventArgs e)
        {
            try
            {
                base.OnPropertyChanged(e);
                bool rePopulate = false;
                // Descriptions and switch values are taken as display text and trimmed, so spaces
                // left over from the masked edit are not stored.
                string value = e.PropertyEnum.Property.Value.DisplayStringWithoutLook.Trim();
                int propertyId = e.PropertyEnum.Property.Id;

                DefinedConditions definedConditions;
                switch (propertyId)
                {
                    case 1:
                        // An empty selection (value 0) is not stored, so the item keeps its
                        // previous flags. The grid is still rebuilt, which puts the boxes back to
                        // the stored selection: unticking the last box simply re-ticks it.
                        if ((DefinedConditions)e.PropertyEnum.Property.Value.GetValue() != 0)
                        {
                            // SetDefinedConditions also resets the fields of every condition that
                            // is now off to their defaults.
                            definedConditions = (DefinedConditions)e.PropertyEnum.Property.Value.GetValue();
                            (_tmpItemList[0] as ScheduleScenarioItem).SetDefinedConditions(definedConditions);
                        }
                        // A rebuild is needed so that subcategories appear or disappear to match
                        // the new flags.
                        rePopulate = true;
                        break;
                    // A value shown as "7" is stored as "07", the same form
                    // OnDisplayedValuesNeeded lists.
                    case 5:
                        (_tmpItemList[0] as ScheduleScenarioItem).SetStartSwitch(value.PadLeft(2,'0'));
                        break;
                    case 10:
                        (_tmpItemList[0] as ScheduleScenarioItem).SetStopSwitch(value.PadLeft(2, '0'));
                        break;
                    case 15:
                        (_tmpItemList[0] as ScheduleScenarioItem).SetActivationSwitch(value.PadLeft(2, '0'));
                        break;
                    case 20:
                        (_tmpItemList[0] as ScheduleScenarioItem).SetDeactivationSwitch(value.PadLeft(2, '0'));
                        break;
                    case 6:
                        (_tmpItemList[0] as ScheduleScenarioItem).SetStartDescr(value);
                        break;
                    case 11:
                        (_tmpItemList[0] as ScheduleScenarioItem).SetStopDescr(value);
                        break;
                    case 16:
                        (_tmpItemList[0] as ScheduleScenarioItem).SetActivationDescr(value);
                        break;
                    case 21:
                        (_tmpItemList[0] as ScheduleScenarioItem).SetDeactivationDescr(value);
                        break;
                    // Category ids and address ids need nothing here; address values are stored
                    // when the address dialog closes.
                    case 7://Uguale per Stop, activation, deactivation
                    case 8:
                    case 9:
                    case 17:
                    case 18:
                    case 19:
                        break;
                    default:
                        break;
                }
                if (rePopulate)
                {
                    // Only reached for id 1; the grid is rebuilt with the presence property's id
                    // passed as focus index.
                    RePopulate(propertyId);
                }
            }
            catch (Exception ex)
            {
                // Same logging and BTException wrapping as in Populate.
                ScheduleScenarioUtility.LogException("[PrpAutomationAddress][OnPropertyChanged]", ex);
                if (ex is calravia.common.Exceptions.BTException)
                {
                    throw;
                }
                else
                {
                    throw new calravia.common.Exceptions.BTException(ScheduleScenarioUtility.RM.GetString("cantGeneratePlugin"), ex);
                }
            }
        }

        /// <summary>
        /// Opens the address dialog for a button field, seeded with its current value. If the user
        /// returns a different address, the grid value and the matching field of the item are both
        /// updated.
        /// </summary>
        protected override void OnPropertyButtonClicked(PropertyButtonClickedEventArgs e)
        {
            try
            {
                base.OnPropertyButtonClicked(e);

                int propertyId = e.PropertyEnum.Property.Id;
                string value = (e.PropertyEnum.Property.Value.GetValue() as String);
                // If PreviousValue is null, ToString throws and the catch reports it as a
                // BTException.
                string previousValue = e.PropertyEnum.Property.Value.PreviousValue.ToString();

                ArrayList tmpA = new ArrayList();
                AutomationAddressUtility ua = new AutomationAddressUtility
                                                        (ScheduleScenarioUtility.Lang, 
                                                            false, 1, AddressType.Unicast, true, false);

                // The dialog exchanges values as an ArrayList; this grid always sends and reads
                // back a single element.
                tmpA.Add(value);
                ua.SetValues(tmpA);
                ua.Show();

                // With Response.None nothing is changed in the grid or the item.
                if (ua.GetResponse() == Response.None)
                {
                    return;
                }

                tmpA = ua.GetValues();
                value = tmpA[0] as String;

                // The new address is compared with the property's previous value, not with the
                // value that was just sent to the dialog.
                if (value != previousValue)
                {
                    e.PropertyEnum.Property.Value.SetValue(value);
                    e.PropertyChanged = true;

                    // Only the four address fields (3, 8, 13, 18) carry a button; any other id
                    // updates the grid value only.
                    switch (propertyId)
                    {
                        case 3:
                            (_tmpItemList[0] as ScheduleScenarioItem).SetStartValue(value);
                            break;
                        case 8:
                            (_tmpItemList[0] as ScheduleScenarioItem).SetStopValue(value);
                            break;
                        case 13:
                            (_tmpItemList[0] as ScheduleScenarioItem).SetActivationValue(value);
                            break;
                        case 18:
                            (_tmpItemList[0] as ScheduleScenarioItem).SetDeactivationValue(value);
                            break;
                    }
                }
               
            }
            catch (Exception ex)
            {
                // Same logging and BTException wrapping as in Populate.
                ScheduleScenarioUtility.LogException("[ScheduleScenario][OnPropertyClicked]", ex);
                if (ex is calravia.common.Exceptions.BTException)
                {
                    throw;
                }
                else
                {
                    throw new calravia.common.Exceptions.BTException(ScheduleScenarioUtility.RM.GetString("cantGeneratePlugin"), ex);
                }
            }
        }

        #endregion Protected Method
    }
}
