/*
 * Plugin dialog that sets its cancel and confirm captions from ListOfSourcesUtility.RM, which must
 * already be set.
 */
namespace calravia.Plugins.ListOfSources
{
	internal class ListOfSourcesForm : PluginsForm
	{
		public ListOfSourcesForm( )
		{
			ChangeWords();
		}

		private void ChangeWords()
		{
			uiButtonCancel.Text = ListOfSourcesUtility.RM.GetString("cancel");
			uiButtonConfirm.Text = ListOfSourcesUtility.RM.GetString("confirm");
		}
	}
}
