// Stand-in for the Janus Windows Forms controls (Janus.Windows.Common): colour schemes and layout
// references, kept as plain settings.
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;

namespace Janus.Windows.Common
{
    /// <summary>A named colour scheme; the stand-in keeps its values only.</summary>
    public class JanusColorScheme
    {
        public string Name { get; set; }
        public Color HighlightTextColor { get; set; }
        public bool UseThemes { get; set; } = true;
    }

    /// <summary>Holds the colour schemes that controls may name; style only.</summary>
    public class VisualStyleManager : Component
    {
        public VisualStyleManager() { }
        public VisualStyleManager(IContainer container) { if (container != null) container.Add(this); }
        public List<JanusColorScheme> ColorSchemes { get; } = new List<JanusColorScheme>();
        public string DefaultColorScheme { get; set; }
    }
}

namespace Janus.Windows.Common.Layouts
{
    /// <summary>
    /// An object (an image, for instance) that a layout names by its path, e.g.
    /// "GridEXLayoutData.RootTable.Columns.Column8.ButtonImage".
    /// </summary>
    public class JanusLayoutReference
    {
        public JanusLayoutReference(string path) { Path = path; }
        public string Path { get; }
        public object Instance { get; set; }
    }

    public class JanusLayoutReferenceCollection : List<JanusLayoutReference> { }
}
