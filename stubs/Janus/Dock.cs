// Stand-in for the Janus Windows Forms controls (Janus.Windows.UI.Dock): docking panels, on the
// WinForms Panel and Dock. The manager docks each panel as its dock information says when it ends
// initialisation; floating information is kept out (panels stay docked). A panel group shows its
// panels stacked, or as tabs when Tabbed.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Janus.Windows.UI.Dock
{
    public enum PanelVisualStyle { Standard, Office2003, Office2007, VS2005 }

    public enum PanelCaptionStyle { Default, Dark, VS2005 }

    public enum ActiveCaptionMode { Default, Never, MDI }

    public enum CaptionDoubleClickAction { Default, None }

    /// <summary>
    /// Only Tabbed changes the layout in this stub: Arrange stacks the panels top to bottom for
    /// Default, HorizontalTiles and VerticalTiles alike, whereas Janus tiles them in the direction
    /// the style names.
    /// </summary>
    public enum PanelGroupStyle { Default, HorizontalTiles, VerticalTiles, Tabbed }

    public enum PanelDockStyle { Left, Right, Top, Bottom, Fill }

    /// <summary>The panels of a manager or a group.</summary>
    public class UIPanelCollection : IEnumerable
    {
        readonly List<UIPanelBase> list = new List<UIPanelBase>();
        readonly Action<UIPanelBase> added;
        internal UIPanelCollection(Action<UIPanelBase> added) { this.added = added; }

        public int Count { get { return list.Count; } }
        public UIPanelBase this[int index] { get { return list[index]; } }
        public void Add(UIPanelBase panel) { list.Add(panel); added(panel); }
        public IEnumerator GetEnumerator() { return list.GetEnumerator(); }
    }

    /// <summary>What panels and groups share: caption, Closed state and the settings the designer sets.</summary>
    public abstract class UIPanelBase : Panel, ISupportInitialize
    {
        readonly Label caption = new Label { Dock = DockStyle.Top, Height = 20, TextAlign = ContentAlignment.MiddleLeft };
        InheritableBoolean captionVisible;
        bool closed;
        internal int GroupSize;

        protected UIPanelBase()
        {
            caption.BackColor = SystemColors.ActiveCaption;
            caption.ForeColor = SystemColors.ActiveCaptionText;
            Controls.Add(caption);
        }

        public Guid Id { get; set; }
        public ActiveCaptionMode ActiveCaptionMode { get; set; }
        /// <summary>
        /// These drag, drop, resize and button settings are stored only. Panels here cannot be
        /// dragged or resized and show no close or auto-hide button, as Janus panels can.
        /// </summary>
        public InheritableBoolean AllowPanelDrag { get; set; }
        public InheritableBoolean AllowPanelDrop { get; set; }
        public InheritableBoolean AllowResize { get; set; }
        public InheritableBoolean AutoHideButtonVisible { get; set; }
        public InheritableBoolean CloseButtonVisible { get; set; }
        public PanelCaptionStyle CaptionStyle { get; set; }
        public Point FloatingLocation { get; set; }
        public Size FloatingSize { get; set; }

        public InheritableBoolean CaptionVisible
        {
            get { return captionVisible; }
            set { captionVisible = value; caption.Visible = value != InheritableBoolean.False; }
        }

        /// <summary>A closed panel is not shown.</summary>
        public bool Closed
        {
            get { return closed; }
            set { closed = value; Visible = !value; if (Parent is TabPage page) page.Parent?.Invalidate(); }
        }

        public override string Text
        {
            get { return base.Text; }
            set { base.Text = value; caption.Text = value; if (Parent is TabPage page) page.Text = value; }
        }

        public void BeginInit() { }
        public virtual void EndInit() { }
    }

    /// <summary>The area of a panel that holds its controls.</summary>
    public class UIPanelInnerContainer : Panel
    {
        public UIPanelInnerContainer() { Dock = DockStyle.Fill; }
    }

    /// <summary>A docking panel with a caption; its controls sit in its InnerContainer.</summary>
    public class UIPanel : UIPanelBase
    {
        UIPanelInnerContainer inner;

        public InheritableBoolean BorderCaption { get; set; }
        public InheritableBoolean BorderPanel { get; set; }
        public CaptionDoubleClickAction CaptionDoubleClickAction { get; set; }
        public UIFormatStyle CaptionFormatStyle { get; } = new UIFormatStyle();

        public UIPanelInnerContainer InnerContainer
        {
            get { return inner; }
            set
            {
                if (inner != null) Controls.Remove(inner);
                inner = value;
                if (inner != null) { inner.Dock = DockStyle.Fill; Controls.Add(inner); inner.BringToFront(); }
            }
        }
    }

    /// <summary>A group of panels, stacked top to bottom or shown as tabs.</summary>
    public class UIPanelGroup : UIPanelBase
    {
        Control holder;

        public UIPanelGroup() { Panels = new UIPanelCollection(p => Arrange()); }

        public UIPanelCollection Panels { get; }
        public PanelGroupStyle GroupStyle { get; set; }
        public bool StaticGroup { get; set; }

        /// <summary>Puts the panels in place: one tab each, or docked top with their sizes, the last filling.</summary>
        internal void Arrange()
        {
            if (holder != null) { Controls.Remove(holder); holder.Controls.Clear(); }
            if (GroupStyle == PanelGroupStyle.Tabbed)
            {
                TabControl tabs = new TabControl { Dock = DockStyle.Fill, Alignment = TabAlignment.Bottom };
                foreach (UIPanelBase p in Panels)
                {
                    TabPage page = new TabPage(p.Text);
                    p.Dock = DockStyle.Fill;
                    page.Controls.Add(p);
                    tabs.TabPages.Add(page);
                }
                holder = tabs;
            }
            else
            {
                holder = new Panel { Dock = DockStyle.Fill };
                for (int i = 0; i < Panels.Count; i++)
                {
                    UIPanelBase p = Panels[i];
                    bool last = i == Panels.Count - 1;
                    p.Dock = last ? DockStyle.Fill : DockStyle.Top;
                    if (!last && p.GroupSize > 0) p.Height = p.GroupSize;
                    holder.Controls.Add(p);
                    p.BringToFront();
                }
            }
            Controls.Add(holder);
            holder.BringToFront();
        }

        public override void EndInit() { Arrange(); }
    }

    /// <summary>Docks its panels in the container control as the dock information says.</summary>
    public class UIPanelManager : Component, ISupportInitialize
    {
        readonly Dictionary<Guid, Action<UIPanelBase>> dockInfo = new Dictionary<Guid, Action<UIPanelBase>>();

        public UIPanelManager() { Panels = new UIPanelCollection(p => { }); }
        public UIPanelManager(IContainer container) : this() { if (container != null) container.Add(this); }

        public UIPanelCollection Panels { get; }
        public Control ContainerControl { get; set; }
        public Common.VisualStyleManager VisualStyleManager { get; set; }

        public void BeginPanelInfo() { dockInfo.Clear(); }

        /// <summary>
        /// The open and selected arguments are ignored, so a panel recorded as closed is still
        /// docked and shown, unlike Janus, which leaves it closed.
        /// </summary>
        public void AddDockPanelInfo(Guid id, PanelGroupStyle groupStyle, PanelDockStyle dock, bool open, Size size, bool selected)
        {
            dockInfo[id] = p => { if (p is UIPanelGroup g) g.GroupStyle = groupStyle; Place(p, dock, size); };
        }

        public void AddDockPanelInfo(Guid id, PanelDockStyle dock, Size size, bool open)
        {
            dockInfo[id] = p => Place(p, dock, size);
        }

        /// <summary>A panel of a group, with its size in the group.</summary>
        public void AddDockPanelInfo(Guid id, Guid groupId, int size, bool open)
        {
            dockInfo[id] = p => p.GroupSize = size;
        }

        public void AddFloatingPanelInfo(Guid id, Point location, Size size, bool open) { }
        public void AddFloatingPanelInfo(Guid id, PanelGroupStyle groupStyle, bool open, Point location, Size size, bool selected) { }
        public void AddFloatingPanelInfo(Guid id, Guid groupId, int size, bool open) { }

        public void EndPanelInfo() { }

        static void Place(UIPanelBase p, PanelDockStyle dock, Size size)
        {
            p.Size = size;
            p.Dock = dock == PanelDockStyle.Left ? DockStyle.Left : dock == PanelDockStyle.Right ? DockStyle.Right
                : dock == PanelDockStyle.Top ? DockStyle.Top : dock == PanelDockStyle.Bottom ? DockStyle.Bottom : DockStyle.Fill;
        }

        public void BeginInit() { }

        /// <summary>Docks the panels; a filling panel goes to the front so the others dock around it.</summary>
        public void EndInit()
        {
            List<UIPanelBase> fill = new List<UIPanelBase>();
            foreach (UIPanelBase p in Panels)
            {
                Action<UIPanelBase> apply;
                if (dockInfo.TryGetValue(p.Id, out apply)) apply(p);
                if (p is UIPanelGroup g)
                {
                    foreach (UIPanelBase c in g.Panels)
                        if (dockInfo.TryGetValue(c.Id, out apply)) apply(c);
                    g.Arrange();
                }
                if (p.Parent == null && ContainerControl != null) ContainerControl.Controls.Add(p);
                if (p.Dock == DockStyle.Fill) fill.Add(p);
            }
            foreach (UIPanelBase p in fill) p.BringToFront();
        }
    }
}
