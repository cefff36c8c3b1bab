using System;
using System.Collections;
using System.Windows.Forms;

using SmartPropertyGrid;
using VisualHint.SmartPropertyGrid;

namespace calravia.Plugins.ListOfIRSources
{
    /// <summary>
    /// Receives the edited item list when the user confirms.
    /// </summary>
    public delegate void PrpListOfIRSourcesConfirmClickedEventHandler(ArrayList tmpItemList);

    /// <summary>
    /// Summary description for PluginPropertyGrid.
    /// </summary>
    public class PrpListOfIRSources : PluginsPropertyGrid
    {
        public event PrpListOfIRSourcesConfirmClickedEventHandler ConfirmClicked;

		#region Constructor

		/// <summary>
		/// Subscribes to the plugin form's confirm button and to the item manager's add and remove
		/// buttons, so the form and the manager must exist when this grid is built.
		/// </summary>
		internal PrpListOfIRSources()
		{
			((PluginsForm)PluginsUtility.GetForm).ConfirmClicked += new ConfirmClickedEventHandler(GetForm_ConfirmClicked);
			if (PluginsUtility.GetItemManager != null)
			{
				PluginsUtility.GetItemManager.AddClicked += new AddClickedEventHandler(AddItem);
				PluginsUtility.GetItemManager.DeleteClicked += new DeleteClickedEventHandler(DeleteItem);
			}
		}

		#endregion

		#region Event handlers

		/// <summary>
		/// Hands the edited list to the utility, which copies it into its stored list.
		/// </summary>
		private void GetForm_ConfirmClicked()
		{
			if (ConfirmClicked != null)
				ConfirmClicked(PluginsItemList);
		}

		/// <summary>
		/// The "..." button of a row: edits a copy of the row's IR source in its own editor and, on
		/// confirm, puts the copy in the row's place.
		/// </summary>
		private void ListOfIRSources_ChangeItem(PluginsItem item)
		{
			int rowId = SelectedPropertyEnumerator.Property.Id;
			ListOfIRSourcesForm form = new ListOfIRSourcesForm();
			PrpListOfIRSourcesItem grid = new PrpListOfIRSourcesItem((ListOfIRSourcesItem)item);
			form.DrawFormElement(grid, 0, 0, 2);
			form.Text = ListOfIRSourcesUtility.RM.GetString("irSource");
			form.Height = 300;
			form.ConfirmClicked += delegate
			{
				if (grid.AreAllValuesAccepted())
				{
					form.DialogResult = DialogResult.OK;
					form.Close();
				}
			};
			if (form.ShowDialog(FindForm()) == DialogResult.OK)
			{
				PluginsItemList[rowId - 1] = item;
				RePopulate(rowId);
			}
			form.Dispose();
		}

		/// <summary>
		/// Appends an IR source with a default description and the first command of the range for
		/// each of its four commands, and selects it.
		/// </summary>
		private void AddItem()
		{
			int first = ListOfIRSourcesUtility.RangeId[0];
			PluginsItemList.Add(new ListOfIRSourcesItem(new ListOfIRSourcesEntity(
				ListOfIRSourcesUtility.RM.GetString("defaultDescr", PluginsItemList.Count + 1), first, first, first, first)));
			RePopulate(PluginsItemList.Count);
		}

		/// <summary>
		/// Removes the IR source of the selected row (nothing with the root selected).
		/// </summary>
		private void DeleteItem()
		{
			PropertyEnumerator selected = SelectedPropertyEnumerator;
			if (selected == null || selected.Property == null || selected.Property.Id <= 0)
				return;
			PluginsItemList.RemoveAt(selected.Property.Id - 1);
			RePopulate(Math.Min(selected.Property.Id, PluginsItemList.Count));
		}

		#endregion

		/// <summary>
		/// Shows the IR sources; one IR source only may be added unless isMultiple.
		/// </summary>
		public override void Populate(string label, ArrayList tmpPluginsItemList, int focusIndex, bool isMultiple)
		{
			base.Populate(label, tmpPluginsItemList, focusIndex, isMultiple);
			if (PluginsUtility.GetItemManager != null)
			{
				PluginsUtility.GetItemManager.uiButtonAdd.Enabled = isMultiple || ElementNumber == 0;
				PluginsUtility.GetItemManager.uiButtonRemove.Enabled = ElementNumber > 0;
			}
		}

		#region Protected methods (Overridden)

		/// <summary>
		/// Crea il PluginsItem e lo ritorna a partire dal SmartProperty selezionato.
		/// </summary>			
		/// <returns>Oggetto ListOfIRSourcesItem corrispondente.</returns>
		protected override PluginsItem GetSelectedPluginsItem()
		{
			// Returns a copy wired to the change handler, so the edit goes through that handler
			// and not straight to the item stored in the tag.
			ListOfIRSourcesEntity tmpListOfIRSourcesEntity = ((SelectedItem as SmartProperty).tag as ListOfIRSourcesItem).ListOfIRSourcesEntity;
			ListOfIRSourcesItem tmpPluginsItem = new ListOfIRSourcesItem(tmpListOfIRSourcesEntity);
			tmpPluginsItem.ChangeItem += new ChangeItemHandler(ListOfIRSources_ChangeItem);
			return tmpPluginsItem;
		}

		/// <summary>
		/// Crea lo SmartProperty e lo ritorna a partire dall'oggetto PluginsItem.
		/// </summary>			
		/// <param name="item">Oggetto ListOfIRSourcesItem corrispondente.</param>
		/// <returns>Smartproperty corrispondente.</returns>
		protected override SmartProperty GetPluginsProperty(PluginsItem item)
		{
			SmartProperty buffSearchResult;
			// Shown text lists the four codes and then the description, e.g. "...=3, ...=4, ...=5,
			// ...=6, Descr=TV".
			buffSearchResult = new SmartProperty(ListOfIRSourcesUtility.RM.GetString("irp1") + "=" + (item as ListOfIRSourcesItem).GetIrpauseValue() + ", " +
				ListOfIRSourcesUtility.RM.GetString("irpl") + "=" + (item as ListOfIRSourcesItem).GetIrplayValue() + ", " +
				ListOfIRSourcesUtility.RM.GetString("iron") + "=" + (item as ListOfIRSourcesItem).GetIronValue() +  ", " +
				ListOfIRSourcesUtility.RM.GetString("iroff") + "=" + (item as ListOfIRSourcesItem).GetIroffValue() + ", " +
				"Descr" + "=" + (item as ListOfIRSourcesItem).GetDescription());
			// The tag holds the item so GetSelectedPluginsItem can find it again from the selected
			// property.
			buffSearchResult.tag = item;
			return buffSearchResult;
		}


		#endregion

	}
}
