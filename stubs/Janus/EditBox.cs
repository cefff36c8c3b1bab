// Stand-in for the Janus Windows Forms controls (Janus.Windows.GridEX.EditControls): a text box
// with a text alignment, on the WinForms TextBox.
using System.Drawing;
using System.Windows.Forms;

namespace Janus.Windows.GridEX.EditControls
{
    public class EditBox : TextBox
    {
        TextAlignment textAlignment;

        public Size AutoScrollMargin { get; set; }
        public Size AutoScrollMinSize { get; set; }

        public TextAlignment TextAlignment
        {
            get { return textAlignment; }
            set
            {
                textAlignment = value;
                TextAlign = value == TextAlignment.Center ? HorizontalAlignment.Center : value == TextAlignment.Far ? HorizontalAlignment.Right : HorizontalAlignment.Left;
            }
        }
    }
}
