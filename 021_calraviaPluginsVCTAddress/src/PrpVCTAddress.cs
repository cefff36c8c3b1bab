using System;
using VisualHint.SmartPropertyGrid;
using System.ComponentModel;
using System.Drawing;
using System.Collections;
using System.Resources;
using System.Windows.Forms;
using calravia.common.Exceptions;

namespace calravia.Plugins.VCTAddress
{
    /// <summary>
    /// Raised with the grid's working copy of the items when the form's confirm button is pressed.
    /// </summary>
    public delegate void PrpVCTAddressConfirmClickedEventHandler(ArrayList tmpItemList);

    /// <summary>
    /// Descrizione di riepilogo per PrpVCTAddress.
    /// </summary>
    public class PrpVCTAddress : TiPropertyGrid
    {
        private PrpVCTAddressConfirmClickedEventHandler prpVCTAddressConfirmClickedEventHandler = null;
        private ArrayList _tmpItemList;
        public event PrpVCTAddressConfirmClickedEventHandler ConfirmClicked
        {
            add
            {
                prpVCTAddressConfirmClickedEventHandler += value;
            }
            remove
            {
                prpVCTAddressConfirmClickedEventHandler -= value;
            }
        }
        
        /// <summary>
        /// Subscribes to the plugin form and item manager, so a plugin form must already exist when
        /// this grid is built.
        /// </summary>
        internal PrpVCTAddress()
        {
            // Event On Plugin Form.
            (PluginsUtility.GetForm as PluginsForm).ConfirmClicked += new ConfirmClickedEventHandler(GetForm_ConfirmClicked);
            if (PluginsUtility.GetItemManager != null)
            {
                PluginsUtility.GetItemManager.AddClicked += new AddClickedEventHandler(GetItemManger_AddClicked);
                PluginsUtility.GetItemManager.DeleteClicked += new DeleteClickedEventHandler(GetItemManger_DeleteClicked);
            }

            // To define the linked Image.
            ImgResourceManager = new ResourceManager("VCTAddress.MainResources", System.Reflection.Assembly.GetExecutingAssembly());

            //Fill the ImageListValues.
            ImageListValues = new ImageList[2];
            for (int i = 0; i < ImageListValues.Length; i++) 
            {
                ImageListValues[i] = new ImageList();
            }
            // Icon index 0 of the first list is the root category image assigned to RootEnum
            // below.
            FillValuesIcons((Icon)ImgResourceManager.GetObject("handheld"), 0, 1);
            // The level row uses the second image list; both icons go into it in this order.
            FillValuesIcons((Icon)ImgResourceManager.GetObject("cube_green"), 1, 1);
            FillValuesIcons((Icon)ImgResourceManager.GetObject("cube_blue_add"), 1, 1);

            //Associate the ImageList[0](Handheld) to TiPropertyGrid Tree.
            base.ImageList = ImageListValues[0];
        }

        #region ITEM MANAGER EVENTS
        private void GetItemManger_DeleteClicked()
        {
            DeleteItem();
        }

        private void GetItemManger_AddClicked()
        {
            AddItem();
        }
        #endregion ITEM MANAGER EVENTS
        
        #region PLUGIN FORM EVENT
        private void GetForm_ConfirmClicked()
        {
            // Throws if nobody subscribed to ConfirmClicked, since the handler field is invoked
            // without a null check.
            prpVCTAddressConfirmClickedEventHandler(_tmpItemList);
        }
        #endregion PLUGIN FORM EVENT

        #region TIPROPERTYGRID FUNCTIONALITIES OVERWRITING
        /// <summary>
        /// Resets Id so the root takes id 0 and row ids restart from the item numbering used in
        /// Populate.
        /// </summary>
        public override void RePopulate(int focusIndex)
        {
            // Populate with a null list keeps the current _tmpItemList, so this rebuilds from the
            // edited working copy.
            Id = 0;
            Clear();
            Populate(null, null, focusIndex);
        }

        /// <summary>
        /// This method does't work for VCTImpostazioneIndirizzo Plugins
        /// </summary>
        /// <param name="label"></param>
        /// <param name="tmpPluginsItemList"></param>
        /// <param name="focusIndex"></param>
        /// <param name="isMultiple"></param>
        /// <param name="isPointToPoint"></param>
        public override void Populate(string label, ArrayList tmpPluginsItemList, int focusIndex, bool isMultiple, bool isPointToPoint)
        {

        }

        /// <summary>
        /// Generates the Tree View for the selected parameters.
        /// </summary>
        /// <param name="label"></param>
        /// <param name="tmpPluginsItemList"></param>
        /// <param name="focusIndex"></param>
        public override void Populate(string label, ArrayList tmpPluginsItemList, int focusIndex)
        {
            try
            {
                if (label != null)
                    Label = label;
                // A null list keeps the previous working copy; the new list is referenced, not
                // copied, so edits in the grid change the caller's items.
                if (tmpPluginsItemList != null)
                {
                    _tmpItemList = tmpPluginsItemList;
                }
                this.BeginUpdate();
                //Init Tree View the first element is the general RootEnum
                this.RootEnum = base.AppendRootCategory(Id++, Label);
                RootEnum.Property.ImageIndex = 0;
                RootEnum.Property.Comment = VCTAddressUtility.RM.GetString("vctAddressDesc");

                // Item i takes ids i*10+1 (encoded value), i*10+2 (address), i*10+3 (level); the
                // other handlers decode the item and row from these ids. Example: item 4 uses 41,
                // 42 and 43.
                for (int i = 0; i < _tmpItemList.Count; i++)
                {
                    // The last digit of an id names the row kind, so this scheme only holds while
                    // an item has fewer than ten rows.
                    Id = i * 10 + 1;
                    VCTAddressParser tmpAddressParser = (_tmpItemList[i] as VCTAddressItem).ValueParser;

                    PropertyEnumerator f = this.AppendManagedProperty(this.RootEnum, Id++,
                        VCTAddressUtility.RM.GetString("address2"),
                        typeof(string),
                        tmpAddressParser.Value,
                        //Commento al valore.
                        VCTAddressUtility.RM.GetString("addressDesc2"),
                        //Attributo da associare alla grade per dire che il valore è in sola lettura.
                        new ReadOnlyAttribute(true));
                    // The encoded value is read-only; it is refreshed from the parser whenever the
                    // address or level changes.
                    f.Property.Tag = "BD";
                    f.Property.Feel = GetRegisteredFeel("edit");

                    PropertyEnumerator f1 = this.AppendManagedProperty(this.RootEnum, Id++,
                        VCTAddressUtility.RM.GetString("address"),
                        //typeof(int) Signfie Intero da gestire in SPG.
                        typeof(int),
                        //Valore Assegnato appartenente al tipo(typeof(int)).
                        tmpAddressParser.Address,
                        //Commento al valore.
                        VCTAddressUtility.RM.GetString("addressDesc"));
                    f1.Property.Tag = "OK";
                    f1.Property.Value.ImageSize = new Size(16, 16);

                    PropertyEnumerator f2 = this.AppendManagedProperty(this.RootEnum, Id++,
                        VCTAddressUtility.RM.GetString("level"),
                        typeof(string),
                        FromParserLevel(tmpAddressParser.LIV),
                        //Commento al valore.
                        VCTAddressUtility.RM.GetString("levelDesc"));
                    f2.Property.Tag = "OK";
                    f2.Property.Value.ImageSize = new Size(16, 16);
                    f2.Property.Value.ImageList = ImageListValues[1];
                }
                this.EndUpdate();

                // FindProperty must find focusIndex; an id that does not exist makes this call
                // throw, which is wrapped as a BTException below.
                base.SelectProperty(base.FindProperty(focusIndex).GetVisibleDeepEnumerator());
            }
            catch (Exception ex)
            {
                VCTAddressUtility.LogException("[PrpVCTAddress][Populate]", ex);
                if (ex is BTException)
                    throw;
                // Every other failure is rethrown as a BTException so callers only need to handle
                // one exception type.
                throw new BTException(VCTAddressUtility.RM.GetString("cantGeneratePlugin"), ex);
            }
        }

        public override void Populate(string label, ArrayList tmpPluginsItemList, int focusIndex, bool isMultiple)
        {
            Populate(label, tmpPluginsItemList, focusIndex);
        }
        #endregion TIPROPERTYGRID FUNCTIONALITIES OVERWRITING

        #region PARSER
        /// <summary>
        /// From Parser Level to String Level
        /// </summary>
        /// <param name="liv"></param>
        /// <returns></returns>
        private string FromParserLevel(Level liv)
        {
            string tmpLevel;
            try
            {
                switch (liv)
                {
                    case Level.privateLevel:
                        tmpLevel = VCTAddressUtility.RM.GetString("privateLevel");
                        break;
                    case Level.publicLevel:
                        tmpLevel = VCTAddressUtility.RM.GetString("publicLevel");
                        break;
                    default:
                        tmpLevel = string.Empty;
                        break;
                }

            }
            catch
            {
                tmpLevel = string.Empty;
            }
            return tmpLevel;
        }
        #endregion PARSER

        #region EVENTS
        /// <summary>
        /// Supplies drop-down choices picked by the last digit of the property id: 2 is an address,
        /// 3 is a level.
        /// </summary>
        protected override void OnDisplayedValuesNeeded(DisplayedValuesNeededEventArgs e)
        {
            try
            {
                base.OnDisplayedValuesNeeded(e);

                string[] _test = null;
                int id = e.PropertyEnum.Property.Id;
                // Takes the last decimal digit of the id. Example: 42 gives 2, so it is the
                // address row of item 4.
                int normalizingId = int.Parse(id.ToString().Substring(id.ToString().Length - 1, 1));
                switch (normalizingId)
                {
                    //Scegliamo come mostrare a video il valore di Id = 2.
                    case 2:
                        // Offers every address from 0 to 95, the same range the parser accepts.
                        _test = new string[96];
                        for (int i = 0; i <= 95; i++)
                        {
                            _test[i] = i.ToString();
                        }
                        break;
                    //Scegliamo come mostrare a video il valore di Id = 3.
                    case 3:
                        // The order must stay private then public: OnPropertyChanged maps index 0
                        // to private and any other index to public.
                        _test = new string[2];
                        _test[0] = VCTAddressUtility.RM.GetString("privateLevel");
                        _test[1] = VCTAddressUtility.RM.GetString("publicLevel");
                        break;
                }
                e.DisplayedValues = _test;
            }
            catch (Exception ex)
            {
                VCTAddressUtility.LogException("[PrpVCTAddress][OnDisplayedValuesNeeded]", ex);
                if (ex is BTException)
                    throw;
                throw new BTException(VCTAddressUtility.RM.GetString("cantGeneratePlugin"), ex);
            }
        }
        /// <summary>
        /// Writes a grid edit back to the parser of the matching item, then refreshes that item's
        /// encoded value row.
        /// </summary>
        protected override void OnPropertyChanged(VisualHint.SmartPropertyGrid.PropertyChangedEventArgs e)
        {
            try
            {
                base.OnPropertyChanged(e);
                
                //Piglia il valore Testuale.
                string _newValue = e.PropertyEnum.Property.Value.DisplayStringWithoutLook.Trim();
                //Piglia lo Id.
                int id = e.PropertyEnum.Property.Id;
                int normalizingId =  int.Parse(id.ToString().Substring(id.ToString().Length - 1, 1));
                int itemNumber = 0;
                switch (normalizingId)
                {
                    //Setta il valore Address.
                    case 2:
                        //L'id dell'elemento cui appartiene la proprietà è convertibile in (item-1)*10+2
                        //Questa conversione viene effettuata dalla GUI, dove item è l'indice dell'elemento nella ValueList.
                        //Items>=1 => item-1>=0 (riferimenti su item sono validi per l'utente mentre item-1 riferimenti sul programma)

                        //Equazione di riferimento item-1 = (id-imp)/10 => item = id-imp+10/10.
                        itemNumber = (id - 2) / 10;
                        //Setto il modo con cui lavoro. Passandogli il valore appreso dalla griglia.
                        (_tmpItemList[itemNumber ] as VCTAddressItem).ValueParser.SetAddress(int.Parse(_newValue));
                        break;
                    //Setta il valore LIV.
                    case 3:
                        itemNumber = (id - 3) / 10;
                        (_tmpItemList[itemNumber ] as VCTAddressItem).ValueParser.SetLIV((e.SelectedIndex == 0) ? Level.privateLevel : Level.publicLevel);
                        break;
                }
                //Aggiorno la Grid.
                base.FindProperty(itemNumber * 10 + 1).Property.Value.SetValue((_tmpItemList[itemNumber ] as VCTAddressItem).ValueParser.Value);
            }
            catch (Exception ex)
            {
                VCTAddressUtility.LogException("[PrpVCTAddress][OnPropertyChanged]", ex);
                if (ex is BTException)
                    throw;
                throw new BTException(VCTAddressUtility.RM.GetString("cantGeneratePlugin"), ex);
            }
        }
        #endregion EVENTS

        #region ACTIONS
        /// <summary>
        /// Appends a default item with value "1" (address 1, private level) and rebuilds the grid.
        /// </summary>
        private void AddItem()
        {
            try
            {
                _tmpItemList.Add(new VCTAddressItem(new VCTAddressParser("1")));
                //La funzionalità di aggiunta riposiziona il focus sulla X proprietà dell'XE item.
                //Ex: Immaginiamo di avere 2 item e aggiungiamo un altro item a quelli già presenti. 
                //Sapendo che X proprietà di X item si trova alla posizione (X*10+X).
                //Dato X = 3, la posizione di ogni proprietà dei press meristi nel 3° item si troverà alla posizione: 3*10+3. cioè 33.
                int position = ElementNumber * 10 + 3;
                RePopulate(position);
                base.EnsureVisible(base.FindProperty(position));
                this.Focus();
            }
            catch (Exception ex)
            {
                VCTAddressUtility.LogException("[PrpVCTAddress][AddItem]", ex);
                if (ex is BTException)
                    throw;
                throw new BTException(VCTAddressUtility.RM.GetString("cantGeneratePlugin"), ex);
            }
        }

        /// <summary>
        /// Removes the item owning the selected row and rebuilds the grid.
        /// </summary>
        private void DeleteItem()
        {
            try
            {
                //variabile di IO della funzionalità.
                int id = base.SelectedPropertyEnumerator.Property.Id;
                string _idString = id.ToString();
                string _idStringDecode = _idString.Substring(_idString.Length - 1, 1);
                // Nothing happens with no items or with the root (id 0) selected.
                if ((ElementNumber > 0) && (id > 0))
                {
                    // Each row of an item (ids ending in 1, 2 or 3) removes that item.
                    int item = (id - int.Parse(_idStringDecode)) / 10;
                    _tmpItemList.RemoveAt(item);
                    //Se elimino l'elemento finale la posizione durante il riordino 
                    //può ritrovarsi a puntare su di un valore che non è più presente nella struttura.
                    //Quindi sposto indietro la posizione di 2 posizioni.
                    int position = Math.Max(0, 10 * (ElementNumber - 2) + 3);
                    RePopulate(position);
                    base.EnsureVisible(base.FindProperty(position));
                    this.Focus();
                }
            }
            catch (Exception ex)
            {
                VCTAddressUtility.LogException("[PrpVCTAddress][DeleteItem]", ex);
                if (ex is BTException)
                    throw;
                throw new BTException(VCTAddressUtility.RM.GetString("cantGeneratePlugin"), ex);
            }
        }
        #endregion ACTIONS
    }
}
