// Stand-in for the bare SmartPropertyGrid namespace: SmartProperty, a text item of a plug-in list with a tag.
namespace SmartPropertyGrid
{
    /// <summary>One listed item: the text shown and the object it stands for (tag).</summary>
    public class SmartProperty
    {
        public object tag;

        public SmartProperty(string text)
        {
            Text = text;
        }

        public string Text { get; set; }

        public override string ToString()
        {
            return Text;
        }
    }
}
