/*
 * Dialog window for the time plugin: on construction it sets the cancel and confirm button
 * captions from the plugin's localized resources.
 */
namespace calravia.Plugins.CondTime
{
    internal class CondTimeForm : PluginsForm
    {
        public CondTimeForm()
        {
            ChangeWords();
        }

        private void ChangeWords()
        {
            this.uiButtonCancel.Text = CondTimeUtility.RM.GetString("cancel");
            this.uiButtonConfirm.Text = CondTimeUtility.RM.GetString("confirm");
        }
    }
}
