// Stand-in for the Janus Windows Forms controls (Janus.Windows.UI): shared enums and the format
// style that UI controls carry.
using System.Drawing;

namespace Janus.Windows.UI
{
    /// <summary>A boolean that may inherit its value (Default) from its parent command or panel.</summary>
    public enum InheritableBoolean { Default, True, False }

    public enum TriState { Empty, True, False }

    public enum VisualStyle { Standard, OfficeXP, Office2003, VS2005, Office2007 }

    public enum AlphaMode { Opaque, Transparent, UseAlpha, Use256 }

    public enum BackgroundGradientMode { Default, Solid, WindowsXP }

    /// <summary>Colours and font settings of a control part; BackColor and ForeColor are applied by the owner.</summary>
    public class UIFormatStyle
    {
        internal System.Action Changed;
        Color backColor, foreColor;
        public Color BackColor { get { return backColor; } set { backColor = value; Changed?.Invoke(); } }
        public Color ForeColor { get { return foreColor; } set { foreColor = value; Changed?.Invoke(); } }
        public Color BackColorGradient { get; set; }
        public AlphaMode BackColorAlphaMode { get; set; }
        public BackgroundGradientMode BackgroundGradientMode { get; set; }
        public TriState FontBold { get; set; }
        public float FontSize { get; set; }
    }

    internal static class Inherit
    {
        /// <summary>The value of an inheritable boolean: its own, else the parent's, else the default.</summary>
        public static bool Get(InheritableBoolean own, InheritableBoolean parent, bool dflt)
        {
            if (own == InheritableBoolean.Default) own = parent;
            return own == InheritableBoolean.Default ? dflt : own == InheritableBoolean.True;
        }
    }
}
