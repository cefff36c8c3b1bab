namespace calravia.Plugins.AutomationAddress
{
    /// <summary>
    /// Item wrapper exposing its value parser with the automation address type.
    /// </summary>
    class AutomationAddressItem : PluginsItem
    {
        internal AutomationAddressItem(AutomationAddressParser valueParser)
            : base(valueParser)
        {
        }

        internal AutomationAddressParser ValueParser
        {
            get { return PluginsValueParser as AutomationAddressParser; }
            set { PluginsValueParser = value; }
        }
    }
}
