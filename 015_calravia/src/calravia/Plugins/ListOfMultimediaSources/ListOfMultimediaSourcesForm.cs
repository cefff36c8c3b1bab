/*
 * Plugin dialog for the multimedia-source list; its constructor relabels the inherited cancel and
 * confirm buttons with localised strings from the plugin's resources.
 */
using System.Windows.Forms;

namespace calravia.Plugins.ListOfMultimediaSources {
	internal class ListOfMultimediaSourcesForm : PluginsForm {

		public ListOfMultimediaSourcesForm() {
			this.ChangeWords();
		}

		private void ChangeWords() {
			this.uiButtonCancel.Text = ListOfMultimediaSourcesUtility.RM.GetString("cancel");
			this.uiButtonConfirm.Text = ListOfMultimediaSourcesUtility.RM.GetString("confirm");
		}

	}
}
