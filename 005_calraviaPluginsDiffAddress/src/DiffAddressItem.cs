/*
 * List entry wrapping one address parser; ValueParser reads the base parser slot with as, so a
 * parser of another type reads back as null.
 */
namespace calravia.Plugins.DiffAddress
{
    class DiffAddressItem : PluginsItem
    {
        internal DiffAddressItem(DiffAddressParser valueParser)
            : base(valueParser)
        {
        }

        internal DiffAddressParser ValueParser
        {
            set { this.PluginsValueParser = value; }
            get { return this.PluginsValueParser as DiffAddressParser; }
        }

    }
}
