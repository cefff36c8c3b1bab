/*
 * Plugin item holding one time value, exposing the base class's stored value parser typed as a
 * CondTimeParser.
 */
namespace calravia.Plugins.CondTime
{
    internal class CondTimeItem : PluginsItem
    {
        internal CondTimeItem(CondTimeParser valueParser)
            : base(valueParser)
        { }

        internal CondTimeParser ValueParser
        {
            get { return base.PluginsValueParser as CondTimeParser; }
            set { base.PluginsValueParser = value; }
        }
    }
}
