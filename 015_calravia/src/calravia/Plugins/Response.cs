namespace calravia.Plugins
{
    /// <summary>
    /// How the user closed a plug-in's editor, read through PluginsUtility.GetResponse().
    /// The callers spell the answers several ways; each spelling of one answer has the same value.
    /// </summary>
    public enum Response
    {
        /// <summary>No answer: the editor was not shown, or was closed without either button.</summary>
        None = 0,

        #region Confirmed
        RESP_OK = 1,
        Ok = RESP_OK,
        Confirm = RESP_OK,
        CONFIRM = RESP_OK,
        Confirmed = RESP_OK,
        ConfirmClicked = RESP_OK,
        ResponseDataOk = RESP_OK,
        #endregion

        #region Cancelled
        Cancel = 2,
        CANCEL = Cancel,
        CancelClicked = Cancel,
        BUTTONCANCEL_CLICKED = Cancel,
        annulla = Cancel
        #endregion
    }
}
