// Stand-in for the Janus Windows Forms controls (Janus.Windows.UI.StatusBar): a status bar whose
// panels are looked up by key, on the WinForms StatusStrip.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace Janus.Windows.UI.StatusBar
{
    public class StatusBarEventArgs : EventArgs { }

    /// <summary>A panel of the status bar: text, image and tool tip shown in its own label.</summary>
    public class UIStatusBarPanel
    {
        internal readonly ToolStripStatusLabel Label = new ToolStripStatusLabel();
        StatusBarPanelAutoSize autoSize = StatusBarPanelAutoSize.None;

        public UIStatusBarPanel() { Label.AutoSize = false; Label.Width = 100; }

        public string Key { get; set; }
        public string Text { get { return Label.Text; } set { Label.Text = value; } }
        public Image Image { get { return Label.Image; } set { Label.Image = value; } }
        public string ToolTipText { get { return Label.ToolTipText; } set { Label.ToolTipText = value; } }
        public int Width { get { return Label.Width; } set { Label.Width = value; } }
        public bool Visible { get { return Label.Visible; } set { Label.Visible = value; } }
        public Color BorderColor { get; set; }
        public bool DrawBorder { get; set; } = true;
        /// <summary>
        /// Stored only, so this stub shows no progress bar, unlike Janus, where a progress-bar
        /// panel draws its bar from this value.
        /// </summary>
        public int ProgressBarValue { get; set; }

        public HorizontalAlignment Alignment
        {
            get { return Label.TextAlign == ContentAlignment.MiddleCenter ? HorizontalAlignment.Center : Label.TextAlign == ContentAlignment.MiddleRight ? HorizontalAlignment.Right : HorizontalAlignment.Left; }
            set { Label.TextAlign = value == HorizontalAlignment.Center ? ContentAlignment.MiddleCenter : value == HorizontalAlignment.Right ? ContentAlignment.MiddleRight : ContentAlignment.MiddleLeft; }
        }

        /// <summary>Spring fills the room the other panels leave.</summary>
        public StatusBarPanelAutoSize AutoSize
        {
            get { return autoSize; }
            set { autoSize = value; Label.Spring = value == StatusBarPanelAutoSize.Spring; Label.AutoSize = value == StatusBarPanelAutoSize.Contents; }
        }
    }

    /// <summary>The panels of a status bar, by index or by key.</summary>
    public class UIStatusBarPanelCollection : IEnumerable
    {
        readonly UIStatusBar bar;
        readonly List<UIStatusBarPanel> list = new List<UIStatusBarPanel>();
        internal UIStatusBarPanelCollection(UIStatusBar bar) { this.bar = bar; }

        public int Count { get { return list.Count; } }
        public UIStatusBarPanel this[int index] { get { return list[index]; } }
        public UIStatusBarPanel this[string key] { get { return list.Find(p => p.Key == key); } }

        public void Add(UIStatusBarPanel panel) { list.Add(panel); bar.Items.Add(panel.Label); }
        public void AddRange(UIStatusBarPanel[] panels) { foreach (UIStatusBarPanel p in panels) Add(p); }
        public IEnumerator GetEnumerator() { return list.GetEnumerator(); }
    }

    /// <summary>A status bar of keyed panels.</summary>
    public class UIStatusBar : StatusStrip
    {
        public UIStatusBar()
        {
            Panels = new UIStatusBarPanelCollection(this);
            SizingGrip = false;
        }

        public UIStatusBarPanelCollection Panels { get; }
        public Color PanelsBorderColor { get; set; }
        public bool UseThemes { get; set; } = true;
        /// <summary>
        /// Stored only, so this stub draws with the StatusStrip renderer whatever the value, unlike
        /// Janus, where the visual style changes how the bar is painted.
        /// </summary>
        public VisualStyle VisualStyle { get; set; }
        public Size ImageSize { get { return ImageScalingSize; } set { ImageScalingSize = value; } }
        public bool ShowToolTips { get { return ShowItemToolTips; } set { ShowItemToolTips = value; } }
    }
}
