/*
 * Plugin dialog window that relabels its inherited confirm and cancel buttons with localized text
 * when it is built; ScheduleScenarioUtility.Show creates it and places the property grid on it.
 */
namespace calravia.Plugins.ScheduleScenario
{
    #region Using directives

    using calravia.Plugins;
    #endregion

    /// <summary>
    /// <para>Class      : ScheduleScenarioForm</para>
    /// <para>Attiny     : Plugin Property</para>
    /// <para>Level      : 2</para>
    /// <para>Category   : Plugin</para>
    /// <para>Languages  : C#</para>
    /// <para>Created on : 05/01/2005</para>
    /// </summary>
    internal class ScheduleScenarioForm : PluginsForm
    {
        #region Constructor
        public ScheduleScenarioForm()
        {
            ChangeWords();
        }
        #endregion

        #region Methods
        private void ChangeWords()
        {
            // RM is set only by the ScheduleScenarioUtility constructor, so a utility must exist
            // before this form is built.
            this.uiButtonCancel.Text = ScheduleScenarioUtility.RM.GetString("cancel");
            this.uiButtonConfirm.Text = ScheduleScenarioUtility.RM.GetString("confirm");
        }
        #endregion
    }
}
