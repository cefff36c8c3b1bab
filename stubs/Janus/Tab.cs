// Stand-in for the Janus Windows Forms controls (Janus.Windows.UI.Tab): a tab control with pages,
// on the WinForms TabControl.
using System.Windows.Forms;

namespace Janus.Windows.UI.Tab
{
    public class UITab : TabControl { }

    public class UITabPage : TabPage { }
}
