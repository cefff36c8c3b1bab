using System.Collections;
using System.Windows.Forms;

using SmartPropertyGrid;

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
