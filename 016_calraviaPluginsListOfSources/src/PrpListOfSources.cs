/*
 * Property grid that edits the list of ListOfSourcesItem objects handed to Populate, with one
 * sub-category per source holding address, description and type rows. Ids encode position: item i
 * gets category 10i+1, address 10i+2, description 10i+3 and type 10i+4, and the last digit picks
 * the field in OnDisplayedValuesNeeded, OnPropertyChanged and DeleteItem. Add and delete clicks
 * from the item manager change _tmpItemList and rebuild the whole grid through RePopulate. The
 * form's confirm click raises ConfirmClicked with that list.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Resources;
using System.Reflection;
using System.Windows.Forms;
using VisualHint.SmartPropertyGrid;
using System.Runtime.CompilerServices;
using calravia.Plugins.DiffAddress;
using calravia.common.Exceptions;


namespace calravia.Plugins.ListOfSources
{
	public class PrpListOfSources : TiPropertyGrid
	{
		/// <summary>
		/// Backing delegate for ConfirmClicked; the add and remove accessors lock on the instance.
		/// </summary>
		private PrpListOfSourcesConfirmClickedEventHandler prpListOfSourcesConfirmClicked ;
		public event PrpListOfSourcesConfirmClickedEventHandler ConfirmClicked
		{
			[MethodImpl(MethodImplOptions.Synchronized)] 
			add {this.prpListOfSourcesConfirmClicked += value ;}
			[MethodImpl(MethodImplOptions.Synchronized)] 
			remove {this.prpListOfSourcesConfirmClicked -= value ;}
		}

		private ArrayList _tmpItemList;

		internal PrpListOfSources()
		{
			((PluginsForm)PluginsUtility.GetForm).ConfirmClicked += new ConfirmClickedEventHandler(GetForm_ConfirmClicked);
			if(PluginsUtility.GetItemManager != null)
			{
				PluginsUtility.GetItemManager.AddClicked += new AddClickedEventHandler(GetItemManger_AddClicked);
				PluginsUtility.GetItemManager.DeleteClicked += new DeleteClickedEventHandler(GetItemManger_DeleteClicked);
			}
			ImgResourceManager = new ResourceManager("ListOfSources.MainResources", Assembly.GetExecutingAssembly());
			
			// Two image lists: list 0 becomes the grid's own ImageList, and list 1 is attached to
			// every type row in Populate.
			ImageListValues = new ImageList[2];
			for(int i=0;  i<ImageListValues.Length; i++)
				ImageListValues[i] = new ImageList();
		
			FillValuesIcons( (Icon)(ImgResourceManager.GetObject("loudspeaker")), 0, 1 );
			FillValuesIcons( (Icon)(ImgResourceManager.GetObject("radio")), 1, 1 );
			FillValuesIcons( (Icon)(ImgResourceManager.GetObject("record")), 1, 1 );

			ImageList = ImageListValues[0] ;
		}

		private void GetItemManger_DeleteClicked()
		{
			DeleteItem();
		}

		private void GetItemManger_AddClicked()
		{
			AddItem();
		}

		private void GetForm_ConfirmClicked()
		{
			// Throws if no handler is attached; the utility attaches one in Show before the dialog
			// opens.
			prpListOfSourcesConfirmClicked(_tmpItemList);
		}

		public override void RePopulate(int focusIndex)
		{
			// Resetting Id to 0 gives the root category id 0 again; Populate is then called with
			// null arguments, so the label and the stored list are kept.
			Id = 0;
			Clear();
			Populate(null, null, focusIndex);
		}
		
		/// <summary>
		/// This overload ignores its arguments and adds no rows.
		/// </summary>
		public override void Populate(string label , ArrayList tmpPluginsItemList, int focusIndex, bool isMultiple, bool isPointToPoint)
		{
		}

		public override void Populate(string label , ArrayList tmpPluginsItemList, int focusIndex)
		{
			try
			{
				if (label != null)
					Label = label;
				if(tmpPluginsItemList != null)
				{
					// A null list reuses the stored _tmpItemList. The list is held by reference,
					// so grid edits change the caller's items directly.
					_tmpItemList = tmpPluginsItemList;
				}
				ElementNumber = _tmpItemList.Count;
				if(ElementNumber == 0)
					PluginsUtility.GetItemManager.uiButtonRemove.Enabled = false;
				else
					PluginsUtility.GetItemManager.uiButtonRemove.Enabled = true;
				BeginUpdate();

				RootEnum = AppendRootCategory(Id++, Label);
				RootEnum.Property.ImageIndex = 0;
				RootEnum.Property.Comment = ListOfSourcesUtility.RM.GetString("listOfSourcesDesc");

				for(int i=0 ; i<ElementNumber ; i++)
				{
					// For example, the third item (i = 2) gets ids 21 to 24.
					Id = i*10+1;
					ListOfSourcesItem currentItem = (ListOfSourcesItem)_tmpItemList[i] ;
					PropertyEnumerator parent = AppendSubCategory(RootEnum, Id++, ListOfSourcesUtility.RM.GetString("listOfSourcesInd",(i+1).ToString()));
					parent.Property.Tag = "OK";

					PropertyEnumerator pe = AppendManagedProperty(parent , Id++ , 
						ListOfSourcesUtility.RM.GetString("address"), typeof(int), 
						currentItem.GetAddressValue(), 
						ListOfSourcesUtility.RM.GetString("addressDesc" ) );
					pe.Property.Tag = "OK";
					pe.Property.Feel = GetRegisteredFeel("maskededit");
					// Address rows use the mask "9", and the validator receives the range 1 to 8,
					// the same range that ListOfSourcesItem.IsValid enforces.
					pe.Property.Value.Look = new PropertyMaskedEditLook("9",' ');
					pe.Property.Value.Validator = new PropertyValidatorDiffAddress(pe, 
						1,
						8,
						ListOfSourcesUtility.RM);

					pe = AppendManagedProperty(parent , Id++ , 
						ListOfSourcesUtility.RM.GetString("description"), typeof(string), 
						currentItem.GetDescription() , 
						ListOfSourcesUtility.RM.GetString("descriptionDesc") );
					
					pe.Property.Tag = "OK";
					
					pe.Property.Feel = GetRegisteredFeel("maskededit");
					// The mask is 20 characters long, matching the 20-character limit in
					// ListOfSourcesItem.IsValid.
					pe.Property.Value.Look = new PropertyMaskedEditLook("CCCCCCCCCCCCCCCCCCCC",' ');
					pe.Property.Value.Validator = new PropertyValidatorGenericText(pe ,ListOfSourcesUtility.RM) ;

					// TYPE
					string typeValue = string.Empty;
					// A type other than Radio or Aux is shown as an empty string.
					switch (currentItem.GetType())
					{
						case ListOfSourcesType.Radio: 
							typeValue = ListOfSourcesUtility.RM.GetString("radio");
							break;
						case ListOfSourcesType.Aux: 
							typeValue = ListOfSourcesUtility.RM.GetString("aux");
							break;
					}

					pe = AppendManagedProperty(parent , Id++, 
						ListOfSourcesUtility.RM.GetString("type"), typeof(string), 
						typeValue, 
						ListOfSourcesUtility.RM.GetString("typeDesc"));
				
					pe.Property.Tag = "OK";
					pe.Property.Value.ImageSize = new Size(16, 16);
					pe.Property.Value.ImageList = ImageListValues[1];
				}
				EndUpdate();
				// focusIndex is a property id; 0 selects the root category.
				SelectProperty(FindProperty(focusIndex).GetVisibleDeepEnumerator());
			}
				
			catch(Exception ex)
			{
				ListOfSourcesUtility.LogException("[PrpListOfSources][Populate]",ex);
				if(ex is BTException)
					throw;
				else
					throw new BTException(ListOfSourcesUtility.RM.GetString("cantGeneratePlugin"),ex);
			}
			finally
			{
				// Runs even when population fails, re-enabling the form's confirm button.
				CommentsForeColor = Color.Black;
				((PluginsForm)PluginsUtility.GetForm).uiButtonConfirm.Enabled = true;
			}
		}

		public override void Populate(string label, ArrayList tmpPluginsItemList, int focusIndex, bool isMultiple )
		{
			Populate(label, tmpPluginsItemList , focusIndex);
		}

		protected override void OnDisplayedValuesNeeded(DisplayedValuesNeededEventArgs e)
		{
			try
			{
				// Only type rows (ids ending in 4) get a choice list, with radio at index 0 and
				// aux at index 1, matching the SelectedIndex test in OnPropertyChanged; other rows
				// get null.
				base.OnDisplayedValuesNeeded (e);
				string[] displayedValues = null;
			
				int propertyEnum = e.PropertyEnum.Property.Id;
				// The last decimal digit of the id is the field code; for example, id 34 gives 4.
				int mode = int.Parse(propertyEnum.ToString().Substring(propertyEnum.ToString().Length-1, 1));
			
				switch (mode)
				{
					case 4:
						displayedValues = new string[2];
						displayedValues[0] = ListOfSourcesUtility.RM.GetString("radio");
						displayedValues[1] = ListOfSourcesUtility.RM.GetString("aux");
						break;
				}

				e.DisplayedValues = displayedValues;

			}
			catch(Exception ex)
			{
				ListOfSourcesUtility.LogException("[PrpListOfSources][OnDisplayedValuesNeeded]",ex);
				if(ex is BTException)
					throw;
				else
					throw new BTException(ListOfSourcesUtility.RM.GetString("cantGeneratePlugin"),ex);
			}
		}

		protected override void OnPropertyChanged(PropertyChangedEventArgs e)
		{
			try
			{
				base.OnPropertyChanged (e);
				// The displayed text is trimmed, so a description stored here has no surrounding
				// spaces.
				string newValue = e.PropertyEnum.Property.Value.DisplayStringWithoutLook.Trim();

				int propertyEnum = e.PropertyEnum.Property.Id;
				int mode = int.Parse(propertyEnum.ToString().Substring(propertyEnum.ToString().Length-1, 1));

				int numberOfItem;
				switch (mode)
				{
					case 2:
						// Removes the field code and divides by 10; for example, id 32 gives (32 -
						// 2) / 10 = index 3.
						numberOfItem = (propertyEnum - 2) / 10;
						((ListOfSourcesItem)_tmpItemList[numberOfItem]).SetAddressValue(int.Parse(newValue));
						break;
					case 3:
						numberOfItem = (propertyEnum - 3) / 10;
						((ListOfSourcesItem)_tmpItemList[numberOfItem]).SetDescritpion(newValue);
						break;
					case 4:
						
						numberOfItem = (propertyEnum - 4) / 10;
						// Any index other than 0 selects Aux.
						if(e.SelectedIndex == 0)
							((ListOfSourcesItem)_tmpItemList[numberOfItem]).SetType(ListOfSourcesType.Radio);
						else
							((ListOfSourcesItem)_tmpItemList[numberOfItem]).SetType(ListOfSourcesType.Aux);
						break;
				}
			}

			catch(Exception ex)
			{
				ListOfSourcesUtility.LogException("[PrpListOfSources][OnPropertyChanged]",ex);
				if(ex is BTException)
					throw;
				else
					throw new BTException(ListOfSourcesUtility.RM.GetString("cantGeneratePlugin"),ex);
			}
		}

		/// <summary>
		/// Appends a default item and focuses its address row.
		/// </summary>
		private void AddItem()
		{
			try
			{
				_tmpItemList.Add(new ListOfSourcesItem(
					new ListOfSourcesEntity(
					ListOfSourcesUtility.DefaultAddressValue.ToString(),
					ListOfSourcesUtility.DefaultDescr,
					ListOfSourcesUtility.DefaultType)));
				// ElementNumber still holds the count before the add, which is also the new item's
				// index; with 3 items before the add, the new address id is 32.
				int focusIndex = 10 * ElementNumber + 2;
				RePopulate(focusIndex);
				// focusIndex + 2 is the new item's type row, scrolled into view so that the whole
				// item shows.
				EnsureVisible(FindProperty(focusIndex+2));
				this.Focus();
			}
			catch(Exception ex)
			{
				ListOfSourcesUtility.LogException("[PrpListOfSources][AddItem]",ex);
				if(ex is BTException)
					throw;
				else
					throw new BTException(ListOfSourcesUtility.RM.GetString("cantGeneratePlugin"),ex);
			}
		}

		private void DeleteItem()
		{
			try
			{
				// The selected row's id identifies its item; for example, description row 23 gives
				// (23 - 3) / 10 = index 2, and category row 21 gives the same index.
				int id = SelectedPropertyEnumerator.Property.Id;
				string mode = id.ToString().Substring(id.ToString().Length-1, 1);

				// Selecting the root (id 0) or having an empty list deletes nothing.
				if(ElementNumber > 0 && id > 0)
				{
					int index = (id-int.Parse(mode))/10;
					_tmpItemList.RemoveAt(index);
					// ElementNumber still holds the count before removal, so this targets the
					// address of the item that is now last; when no item is left it targets the
					// root category (id 0).
					int focusIndex = _tmpItemList.Count > 0 ? 10 * (ElementNumber - 2) + 2 : 0;
					RePopulate(focusIndex);
					if(_tmpItemList.Count > 0)
						EnsureVisible(FindProperty(focusIndex+2));
					this.Focus();
				}
			}
			catch(Exception ex)
			{
				ListOfSourcesUtility.LogException("[PrpListOfSources][DeleteItem]",ex);
				if(ex is BTException)
					throw;
				else
					throw new BTException(ListOfSourcesUtility.RM.GetString("cantGeneratePlugin"),ex);
			}
		}
	}
}
