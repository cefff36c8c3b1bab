namespace calravia.Plugins.IPAddress
{
    /// <summary>
    /// List entry wrapping an IPAddressParser as its value parser.
    /// </summary>
    class IPAddressItem : PluginsItem
    {
        internal IPAddressItem(IPAddressParser valueParser)
            : base(valueParser)
        {
        }

        /// <summary>
        /// Reads back as null if the base holds a different parser type.
        /// </summary>
        internal IPAddressParser ValueParser
        {
            set { this.PluginsValueParser = value; }
            get { return this.PluginsValueParser as IPAddressParser; }
        }
    }
}
