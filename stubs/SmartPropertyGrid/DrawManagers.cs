// Stand-in for VisualHint.SmartPropertyGrid: draw managers that paint the rows, and the Win32Calls text helper.
using System.Drawing;
using System.Windows.Forms;

namespace VisualHint.SmartPropertyGrid
{
    /// <summary>Paints the rows of a grid; derive from it to change the painting.</summary>
    public class CustomDrawManager
    {
        public PropertyGrid Grid { get; internal set; }

        public virtual void DrawCategoryLabelBackground(Graphics graphics, Rectangle rect, PropertyEnumerator enumSelf)
        {
            using (Brush brush = new SolidBrush(Grid.GridColor))
                graphics.FillRectangle(brush, rect);
        }

        public virtual void DrawCategoryLabelText(Graphics graphics, Rectangle rect, Color textColor, PropertyEnumerator enumSelf)
        {
            using (Font font = new Font(Grid.Font, FontStyle.Bold))
                Win32Calls.DrawText(graphics, enumSelf.Property.DisplayName, ref rect, font, textColor, 0x8824);
        }

        public virtual void DrawPropertyLabelText(Graphics graphics, Rectangle rect, Color textColor, PropertyEnumerator enumSelf)
        {
            Win32Calls.DrawText(graphics, enumSelf.Property.DisplayName, ref rect, Grid.Font, textColor, 0x8824);
        }

        public virtual void DrawPropertyValueText(Graphics graphics, Rectangle rect, Color textColor, PropertyEnumerator enumSelf)
        {
            Win32Calls.DrawText(graphics, enumSelf.Property.Value.DisplayString, ref rect, Grid.Font, textColor, 0x8824);
        }
    }

    /// <summary>The grid's own light painting.</summary>
    public class LightColorDrawManager : CustomDrawManager
    {
        public bool UseBoldFontForCategories { get; set; } = true;

        public override void DrawCategoryLabelText(Graphics graphics, Rectangle rect, Color textColor, PropertyEnumerator enumSelf)
        {
            Font font = UseBoldFontForCategories ? new Font(Grid.Font, FontStyle.Bold) : Grid.Font;
            Win32Calls.DrawText(graphics, enumSelf.Property.DisplayName, ref rect, font, textColor, 0x8824);
            if (font != Grid.Font)
                font.Dispose();
        }
    }

    /// <summary>Text drawing with DrawText-style flags (DT_* values, the same bits as TextFormatFlags).</summary>
    public static class Win32Calls
    {
        public static void DrawText(Graphics graphics, string text, ref Rectangle rect, Font font, Color color, int flags)
        {
            // The rect is passed by ref but never written back here, unlike Win32 DrawText, which
            // stores the measured rectangle in it when asked to calculate.
            TextRenderer.DrawText(graphics, text ?? string.Empty, font, rect, color, (TextFormatFlags)flags);
        }
    }
}
