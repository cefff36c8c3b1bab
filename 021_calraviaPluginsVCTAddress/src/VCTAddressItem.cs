/*
 * Plugin item holding a VCTAddressParser. ValueParser reads and writes the base class's parser and
 * yields null if another parser type is stored.
 */
namespace calravia.Plugins.VCTAddress
{
    class VCTAddressItem : PluginsItem
    {
        internal VCTAddressItem(VCTAddressParser valueParser)
            : base(valueParser)
        {

        }

        internal VCTAddressParser ValueParser
        {
            get { return PluginsValueParser as VCTAddressParser; }
            set { PluginsValueParser = value; }
        }

    }
}
