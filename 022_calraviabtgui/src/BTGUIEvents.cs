namespace calravia.btgui
{
    /// <summary>
    /// What an edit of the GUI configuration touched.
    /// </summary>
    public enum ModificationSource
    {
        page,
        item
    }

    /// <summary>
    /// Raised on every edit of the GUI configuration; args is the edited XML element. mustCheckPrjValidity
    /// asks the host to check the project's validity again.
    /// </summary>
    public delegate void ProjectModifiedEventHandler(object source, ModificationSource sourceType, object args, bool mustCheckPrjValidity);

    /// <summary>
    /// Raised before and after the control draws the project (DrawStarted, DrawEnded).
    /// </summary>
    public delegate void DrawingInProgressEventHandler();
}
