/*
 * Draws the category rows of a SmartPropertyGrid and leaves every other element to
 * LightColorDrawManager. Label text goes through Win32Calls.DrawText in the grid font, or in a
 * bold copy of it. The background is first drawn by the base class, then painted over inside the
 * clip area with either a solid selection color or a diagonal gradient.
 */
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using VisualHint.SmartPropertyGrid;

namespace calravia.common.PropertyGrids
{
    public class ProtocolDrawManager : LightColorDrawManager
    {
        /// <summary>
        /// When true, category labels use a bold copy of the grid font instead of Grid.Font itself.
        /// </summary>
        private bool _useBoldFontForCategories;
        /// <summary>
        /// Overridden Methods
        /// </summary>
        /// <param name="graphics"></param>
        /// <param name="rect"></param>
        /// <param name="textColor"></param>
        /// <param name="enumSelf"></param>

        public override void DrawCategoryLabelText(Graphics graphics, Rectangle rect, Color textColor, PropertyEnumerator enumSelf)
        {
            // The bold variant is built from Grid.Font on every call, so later changes to the grid
            // font carry over to the labels.
            Font font = _useBoldFontForCategories ? new Font(Grid.Font, FontStyle.Bold) : Grid.Font;
            Win32Calls.DrawText(graphics, enumSelf.Property.DisplayName, ref rect, font, textColor, 0x8814);
        }
        public override void DrawCategoryLabelBackground(Graphics graphics, Rectangle rect, PropertyEnumerator enumSelf)
        {
            Brush brush = null;
            try
            {

                // The base background is drawn first, and the fill below paints over the part of
                // it that is visible.
                base.DrawCategoryLabelBackground(graphics, rect, enumSelf);
                // Intersecting with the clip bounds limits the fill to the area being repainted; a
                // row at 0,0,200,20 with a clip of 0,10,200,50 yields 0,10,200,10.
                Rectangle rect2 = System.Drawing.Rectangle.Intersect(rect, System.Drawing.Rectangle.Round(graphics.ClipBounds));
                if (rect2.IsEmpty)
                    return;
                if (rect2.Height == 0)
                    rect2.Height = 1;
                // A selected row gets a solid SelectedBackColor only while the grid has focus or
                // an in-place editor is active; otherwise it gets the same gradient as an
                // unselected row.
                if (enumSelf.Property.Selected)
                {
                    if (this.Grid.GridContainsFocus || (enumSelf.Property.InPlaceCtrlInAction != null))
                    {
                        Color color = this.Grid.SelectedBackColor;
                        brush = new SolidBrush(color);
                    }
                    else
                    {
                        brush = new LinearGradientBrush(rect2, Color.WhiteSmoke,
                                Color.FromArgb(195, 218, 249), LinearGradientMode.BackwardDiagonal);
                    }
                }
                else
                    brush = new LinearGradientBrush(rect2, Color.WhiteSmoke,
                            Color.FromArgb(195, 218, 249), LinearGradientMode.BackwardDiagonal);
                graphics.FillRectangle(brush, rect2);
                brush.Dispose();
            }
            finally
            {
                if (brush != null)
                    brush.Dispose();
            }
        }
    }
        
}
