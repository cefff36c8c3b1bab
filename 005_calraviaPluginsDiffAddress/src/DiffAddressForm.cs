/*
 * Dialog opened by the plugin's Show; its constructor localizes the cancel and confirm captions,
 * so the utility's shared resource manager must exist first.
 */
using System.Text;

namespace calravia.Plugins.DiffAddress
{
    class DiffAddressForm : PluginsForm
    {
        public DiffAddressForm()
        {
            ChangeWords();
        }

        private void ChangeWords()
        {
            this.uiButtonCancel.Text = DiffAddressUtility.RM.GetString("cancel");
            this.uiButtonConfirm.Text = DiffAddressUtility.RM.GetString("confirm");
        }
    }
}
