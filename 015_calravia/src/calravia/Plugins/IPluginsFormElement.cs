namespace calravia.Plugins
{
    /// <summary>
    /// A control that PluginsForm.DrawFormElement can lay into the form's table: the property
    /// grids and the item manager.
    /// </summary>
    public interface IPluginsFormElement
    {
    }
}
