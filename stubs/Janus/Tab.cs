// Stand-in for the Janus Windows Forms controls (Janus.Windows.UI.Tab): the namespace that 002 and 012 import;
// no tab control of it is used.
namespace Janus.Windows.UI.Tab
{
    internal static class TabNamespace { }
}
