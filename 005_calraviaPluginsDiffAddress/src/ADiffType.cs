/*
 * Address kinds a parser tells apart, each pinned to a fixed integer value.
 */
namespace calravia.Plugins.DiffAddress
{
    public enum ADiffType
    {
        Undefined = -1,
        Numeric = 0,
        GEN = 1,
        AMB = 2
    }
}
