using System;

namespace calravia.TiIntMM.IRManagement.GUI
{
    /// <summary>
    /// A combo box item: the text shown and the value it stands for.
    /// </summary>
    public class ButtonItem
    {
        private String _text;
        private String _value;

        public ButtonItem(String text, String value)
        {
            _text = text;
            _value = value;
        }

        public String GetValue()
        {
            return _value;
        }

        public override string ToString()
        {
            return _text;
        }
    }
}
