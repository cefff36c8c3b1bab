using System.Collections;

namespace calravia.Plugins.IPAddress
{
    /// <summary>
    /// Plug-in form holding the grid of the addresses; its confirm button hands the grid's
    /// working list to ConfirmClicked.
    /// </summary>
    class IPAddressForm : PluginsForm
    {
        private readonly PrpIPAddress _propertyGrid;

        /// <summary>
        /// Raised with the edited working list when the confirm button is pressed.
        /// </summary>
        public new event ConfirmClickedEventHandler ConfirmClicked;

        public IPAddressForm(IPType ipType)
        {
            ChangeWords();
            this.Height = 336;

            _propertyGrid = new PrpIPAddress(ipType);
            DrawFormElement(_propertyGrid, 0, 0, 2);

            base.ConfirmClicked += new calravia.Plugins.ConfirmClickedEventHandler(IPAddressForm_ConfirmClicked);
        }

        /// <summary>
        /// Shows the items of tmpItemList (IPAddressItem), which the grid edits in place.
        /// </summary>
        public void Populate(ArrayList tmpItemList)
        {
            _propertyGrid.Populate(IPAddressUtility.RM.GetString("ipAddress"), tmpItemList, 0);
        }

        private void IPAddressForm_ConfirmClicked()
        {
            if (ConfirmClicked != null)
                ConfirmClicked(_propertyGrid.ItemList);
        }

        private void ChangeWords()
        {
            this.uiButtonCancel.Text = IPAddressUtility.RM.GetString("cancel");
            this.uiButtonConfirm.Text = IPAddressUtility.RM.GetString("confirm");
        }
    }
}
