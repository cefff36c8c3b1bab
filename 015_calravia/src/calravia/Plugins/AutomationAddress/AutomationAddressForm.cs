/*
 * Sets the cancel and confirm captions of a plugin form from the utility's shared resource
 * manager, which the utility's constructor must have loaded first.
 */
namespace calravia.Plugins.AutomationAddress
{
    /// <summary>
    /// Plugin form with localized button captions.
    /// </summary>
    class AutomationAddressForm : PluginsForm
    {
        public AutomationAddressForm()
            : base()
        {
            ChangeWords();
        }

        private void ChangeWords()
        {
            uiButtonCancel.Text = AutomationAddressUtility.RM.GetString("cancel");
            uiButtonConfirm.Text = AutomationAddressUtility.RM.GetString("confirm");
        }
    }
}
