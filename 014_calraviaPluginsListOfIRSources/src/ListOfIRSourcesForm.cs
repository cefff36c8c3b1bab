/*
 * A dialog built on the plugin form base that replaces the labels of its cancel and confirm
 * buttons with localized text.
 */
using System.Windows.Forms;

namespace calravia.Plugins.ListOfIRSources
{
	/// <summary>
	/// Summary description for ListOfIRSourcesForm.
	/// </summary>
    internal class ListOfIRSourcesForm : PluginsForm
    {
        #region Public constructors

		public ListOfIRSourcesForm(): base()
		{
			ChangeWords();
		}

        #endregion

 
		#region Interface visulation management

		private void ChangeWords()
        {
            // RM is assigned only by a ListOfIRSourcesUtility constructor, so one must have run
            // before this form is built.
            this.uiButtonCancel.Text = ListOfIRSourcesUtility.RM.GetString("cancel");
            this.uiButtonConfirm.Text = ListOfIRSourcesUtility.RM.GetString("confirm");
        }

        #endregion

    }
}
