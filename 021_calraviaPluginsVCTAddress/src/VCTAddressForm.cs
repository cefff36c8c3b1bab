/*
 * Plugin dialog that keeps the shared PluginsForm layout and, when built, relabels its cancel and
 * confirm buttons with localized text.
 */
using System.Text;
using System.Windows.Forms;
using calravia.common.ResManager;
using calravia.common.Exceptions;

namespace calravia.Plugins.VCTAddress
{
    class VCTAddressForm : PluginsForm
    {
        public VCTAddressForm()
            : base()
        {
            ChangeWords();
        }
        private void ChangeWords()
        {
            uiButtonCancel.Text = VCTAddressUtility.RM.GetString("cancel");
            uiButtonConfirm.Text = VCTAddressUtility.RM.GetString("confirm");
        }
    }
}
