// Stand-in for the Janus Windows Forms controls (Janus.Windows.UI.CommandBars): commands shown as
// menus and tool buttons (ToolStrip items), command bars (ToolStrip), rebars (Panel), context
// menus (ContextMenuStrip) and the manager that raises CommandClick.
//
// A command placed in a bar, a sub-menu or a context menu is an instance of the command of the
// same Key in the manager's Commands (the master). What the instance leaves unset (Text, Image,
// ImageIndex, CommandType, sub-commands, Enabled/Visible/Checked left Default) comes from the
// master. A click raises the instance's Click, then the master's Click, then the manager's
// CommandClick, each with the clicked instance as e.Command.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Janus.Windows.EditControls;

namespace Janus.Windows.UI.CommandBars
{
    /// <summary>
    /// TextBoxCommand gets no text box in this stub: MakeItem falls through to a plain button or
    /// menu item and Control stays null, whereas Janus shows an editable text box for such a
    /// command.
    /// </summary>
    public enum CommandType { Command, Separator, Label, ComboBoxCommand, TextBoxCommand }

    public enum CommandStyle { Default, Image, Text, ImageAndText }

    public enum CommandBarType { ToolBar, Menu }

    public enum BarsDockStyle { Top, Bottom, Left, Right, None }

    public class CommandEventArgs : EventArgs
    {
        public CommandEventArgs(UICommand command) { Command = command; }
        public UICommand Command { get; }
    }

    public delegate void CommandEventHandler(object sender, CommandEventArgs e);

    /// <summary>Commands by index or by key; a change is reported to the owner.</summary>
    public class UICommandCollection : IEnumerable
    {
        readonly List<UICommand> list = new List<UICommand>();
        readonly Action<UICommand> added;
        internal UICommandCollection(Action<UICommand> added) { this.added = added; }

        public int Count { get { return list.Count; } }
        public UICommand this[int index] { get { return list[index]; } }
        public UICommand this[string key] { get { return list.Find(c => c.Key == key); } }

        public void Add(UICommand command) { list.Add(command); added(command); }
        public void AddRange(UICommand[] commands) { foreach (UICommand c in commands) Add(c); }
        public IEnumerator GetEnumerator() { return list.GetEnumerator(); }
    }

    /// <summary>A command: a menu entry, a tool button, a separator, a label or a combo box.</summary>
    public class UICommand
    {
        string text, toolTipText;
        Image image;
        int imageIndex = -1;
        InheritableBoolean enabled, visible, isChecked;
        object control;
        internal UICommandManager manager;

        public UICommand() : this("") { }
        public UICommand(string key)
        {
            Key = key;
            Commands = new UICommandCollection(c => { if (c.manager == null) c.manager = manager; Changed(true); });
        }

        public event CommandEventHandler Click;
        /// <summary>
        /// Raised here only from a combo box's SelectedIndexChanged, so a TextBoxCommand never
        /// raises it, unlike Janus, where editing a text box command raises it too.
        /// </summary>
        public event CommandEventHandler ControlValueChanged;

        public string Key { get; set; }
        public string Name { get; set; }
        public object Tag { get; set; }
        public CommandType CommandType { get; set; }
        public CommandStyle CommandStyle { get; set; }
        public InheritableBoolean IsEditableControl { get; set; }
        public UICommandCollection Commands { get; }

        public string Text { get { return text; } set { text = value; Changed(false); } }
        public string ToolTipText { get { return toolTipText; } set { toolTipText = value; Changed(false); } }
        public Image Image { get { return image; } set { image = value; Changed(false); } }
        public int ImageIndex { get { return imageIndex; } set { imageIndex = value; Changed(false); } }
        public InheritableBoolean Enabled { get { return enabled; } set { enabled = value; Changed(false); } }
        public InheritableBoolean Visible { get { return visible; } set { visible = value; Changed(false); } }
        public InheritableBoolean Checked { get { return IsChecked ? InheritableBoolean.True : InheritableBoolean.False; } set { isChecked = value; Changed(false); } }

        /// <summary>The control of a combo box command (a UIComboBox), created on first use.</summary>
        public object Control
        {
            get
            {
                if (control == null && EffectiveType == CommandType.ComboBoxCommand)
                {
                    UIComboBox combo = new UIComboBox();
                    combo.SelectedIndexChanged += (s, e) => RaiseControlValueChanged();
                    control = combo;
                }
                return control;
            }
        }

        /// <summary>The value of the item chosen in the command's combo box.</summary>
        public object ControlValue
        {
            get { UIComboBox c = control as UIComboBox; return c?.SelectedItem?.Value; }
        }

        internal UICommand Master
        {
            get { UICommand m = manager?.Commands[Key]; return m == this ? null : m; }
        }

        internal CommandType EffectiveType
        {
            get { return CommandType != CommandType.Command || Master == null ? CommandType : Master.CommandType; }
        }

        internal UICommandCollection EffectiveCommands
        {
            get { return Commands.Count > 0 || Master == null ? Commands : Master.Commands; }
        }

        internal string EffectiveText { get { return !string.IsNullOrEmpty(text) || Master == null ? text : Master.EffectiveText; } }

        internal Image EffectiveImage
        {
            get
            {
                if (image != null) return image;
                ImageList list = manager?.ImageList;
                if (imageIndex >= 0 && list != null && imageIndex < list.Images.Count) return list.Images[imageIndex];
                return Master?.EffectiveImage;
            }
        }

        internal bool IsEnabled { get { return Inherit.Get(enabled, Master?.enabled ?? InheritableBoolean.Default, true); } }
        internal bool IsVisible { get { return Inherit.Get(visible, Master?.visible ?? InheritableBoolean.Default, true); } }
        internal bool IsChecked { get { return Inherit.Get(isChecked, Master?.isChecked ?? InheritableBoolean.Default, false); } }

        void Changed(bool structure) { manager?.Refresh(structure); }

        /// <summary>Raises Click on this command and on its master, then the manager's CommandClick.</summary>
        internal void PerformClick()
        {
            CommandEventArgs e = new CommandEventArgs(this);
            Click?.Invoke(this, e);
            UICommand master = Master;
            master?.Click?.Invoke(master, e);
            manager?.RaiseCommandClick(e);
        }

        void RaiseControlValueChanged()
        {
            CommandEventArgs e = new CommandEventArgs(this);
            ControlValueChanged?.Invoke(this, e);
            UICommand master = Master;
            master?.ControlValueChanged?.Invoke(master, e);
        }

        /// <summary>Makes the ToolStrip item that shows this command.</summary>
        internal ToolStripItem MakeItem(UICommandManager m, bool asMenuItem)
        {
            if (m != null) manager = m;
            ToolStripItem item;
            switch (EffectiveType)
            {
                case CommandType.Separator: item = new ToolStripSeparator(); break;
                case CommandType.Label: item = new ToolStripLabel(); break;
                case CommandType.ComboBoxCommand: item = new ToolStripControlHost((Control)Control); break;
                default:
                    if (EffectiveCommands.Count > 0)
                    {
                        ToolStripDropDownItem dd = asMenuItem ? (ToolStripDropDownItem)new ToolStripMenuItem() : new ToolStripDropDownButton();
                        FillDropDown(dd);
                        dd.DropDownOpening += (s, e) => FillDropDown(dd);
                        item = dd;
                    }
                    else
                    {
                        item = asMenuItem ? (ToolStripItem)new ToolStripMenuItem() : new ToolStripButton();
                        item.Click += (s, e) => PerformClick();
                    }
                    break;
            }
            item.Tag = this;
            Apply(item);
            return item;
        }

        void FillDropDown(ToolStripDropDownItem dd)
        {
            dd.DropDownItems.Clear();
            foreach (UICommand c in EffectiveCommands) dd.DropDownItems.Add(c.MakeItem(manager, true));
        }

        /// <summary>Shows the command's current text, image and states on its item.</summary>
        internal void Apply(ToolStripItem item)
        {
            if (!(item is ToolStripSeparator) && !(item is ToolStripControlHost)) item.Text = EffectiveText;
            item.Image = EffectiveImage;
            item.ToolTipText = toolTipText;
            item.Enabled = IsEnabled;
            item.Available = IsVisible;
            if (item is ToolStripMenuItem mi) mi.Checked = IsChecked;
            if (item is ToolStripButton b) b.Checked = IsChecked;
            CommandStyle style = CommandStyle == CommandStyle.Default && Master != null ? Master.CommandStyle : CommandStyle;
            if (style == CommandStyle.ImageAndText || (style == CommandStyle.Default && item is ToolStripMenuItem)) item.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
            else if (style == CommandStyle.Text || item.Image == null) item.DisplayStyle = ToolStripItemDisplayStyle.Text;
            else item.DisplayStyle = ToolStripItemDisplayStyle.Image;
        }

        internal static void ApplyAll(ToolStripItemCollection items)
        {
            foreach (ToolStripItem i in items)
            {
                (i.Tag as UICommand)?.Apply(i);
                if (i is ToolStripDropDownItem dd) ApplyAll(dd.DropDownItems);
            }
        }
    }

    /// <summary>A tool bar or menu bar showing its commands.</summary>
    public class UICommandBar : ToolStrip, ISupportInitialize
    {
        UICommandManager commandManager;
        bool initializing;

        public UICommandBar()
        {
            Commands = new UICommandCollection(c => { if (commandManager != null) c.manager = commandManager; Build(); });
            GripStyle = ToolStripGripStyle.Hidden;
        }

        public UICommandCollection Commands { get; }
        public string Key { get; set; }
        public CommandBarType CommandBarType { get; set; }
        /// <summary>
        /// DockStyle, FullRow and the InheritableBoolean settings below are stored only. The bar
        /// sits wherever its parent docks it and shows no close, customize or add/remove button,
        /// whereas Janus acts on these settings.
        /// </summary>
        public BarsDockStyle DockStyle { get; set; }
        public bool FullRow { get; set; }
        public InheritableBoolean AllowClose { get; set; }
        public InheritableBoolean AllowCustomize { get; set; }
        public InheritableBoolean AllowMerge { get; set; }
        public InheritableBoolean LockCommandBar { get; set; }
        public InheritableBoolean ShowAddRemoveButton { get; set; }
        public InheritableBoolean ShowCustomizeButton { get; set; }
        public InheritableBoolean Wrappable { get; set; }

        public UICommandManager CommandManager
        {
            get { return commandManager; }
            set
            {
                commandManager = value;
                foreach (UICommand c in Commands) c.manager = value;
                Build();
            }
        }

        /// <summary>Recreates the items from the commands.</summary>
        internal void Build()
        {
            if (initializing) return;
            Items.Clear();
            foreach (UICommand c in Commands) Items.Add(c.MakeItem(commandManager, CommandBarType == CommandBarType.Menu));
        }

        public void BeginInit() { initializing = true; }
        public void EndInit() { initializing = false; Build(); }
    }

    /// <summary>A context menu of commands, shown as a ContextMenuStrip.</summary>
    public class UIContextMenu : Component, ISupportInitialize
    {
        ContextMenuStrip strip;

        public UIContextMenu() { Commands = new UICommandCollection(c => { if (CommandManager != null) c.manager = CommandManager; }); }

        public UICommandManager CommandManager { get; set; }
        public UICommandCollection Commands { get; }
        public string Key { get; set; }
        public InheritableBoolean UseThemes { get; set; }
        public VisualStyle VisualStyle { get; set; }

        internal ContextMenuStrip Strip
        {
            get
            {
                if (strip == null)
                {
                    strip = new ContextMenuStrip();
                    strip.Opening += (s, e) => Fill();
                    Fill();
                }
                return strip;
            }
        }

        void Fill()
        {
            strip.Items.Clear();
            foreach (UICommand c in Commands) strip.Items.Add(c.MakeItem(CommandManager, true));
        }

        public void Show(Control control, Point position) { Strip.Show(control, position); }

        public void BeginInit() { }
        public void EndInit() { }
    }

    public class UIContextMenuCollection : List<UIContextMenu> { }

    public class UICommandBarCollection : List<UICommandBar> { }

    /// <summary>Holds the master commands and the bars; raises CommandClick for every command clicked.</summary>
    public class UICommandManager : Component, ISupportInitialize
    {
        UIRebar top, bottom, left, right;
        bool initializing;

        public UICommandManager() { Commands = new UICommandCollection(c => { c.manager = this; Refresh(true); }); }
        public UICommandManager(IContainer container) : this() { if (container != null) container.Add(this); }

        public event CommandEventHandler CommandClick;

        public UICommandCollection Commands { get; }
        public UICommandBarCollection CommandBars { get; } = new UICommandBarCollection();
        public UIContextMenuCollection ContextMenus { get; } = new UIContextMenuCollection();
        public Control ContainerControl { get; set; }
        public Guid Id { get; set; }
        public ImageList ImageList { get; set; }
        /// <summary>
        /// VisualStyleManager and Id are stored only, so items keep the default ToolStrip look
        /// instead of the named colour scheme that Janus would apply.
        /// </summary>
        public Common.VisualStyleManager VisualStyleManager { get; set; }

        public UIRebar TopRebar { get { return top; } set { top = Dock(value, DockStyle.Top); } }
        public UIRebar BottomRebar { get { return bottom; } set { bottom = Dock(value, DockStyle.Bottom); } }
        public UIRebar LeftRebar { get { return left; } set { left = Dock(value, DockStyle.Left); } }
        public UIRebar RightRebar { get { return right; } set { right = Dock(value, DockStyle.Right); } }

        static UIRebar Dock(UIRebar rebar, DockStyle style)
        {
            if (rebar != null && rebar.Dock == DockStyle.None) rebar.Dock = style;
            return rebar;
        }

        /// <summary>Shows the context menu when the control is right-clicked.</summary>
        public void SetContextMenu(Control control, UIContextMenu menu) { control.ContextMenuStrip = menu?.Strip; }

        internal void RaiseCommandClick(CommandEventArgs e) { CommandClick?.Invoke(this, e); }

        /// <summary>Shows command changes: new items when commands were added, else the states.</summary>
        internal void Refresh(bool structure)
        {
            if (initializing) return;
            foreach (UICommandBar bar in CommandBars)
            {
                if (structure) bar.Build();
                else UICommand.ApplyAll(bar.Items);
            }
        }

        public void BeginInit() { initializing = true; }
        public void EndInit() { initializing = false; Refresh(true); }
    }

    /// <summary>The strip along one side of the container that holds command bars; sized to them.</summary>
    public class UIRebar : Panel, ISupportInitialize
    {
        public UICommandManager CommandManager { get; set; }
        public UICommandBarCollection CommandBars { get; } = new UICommandBarCollection();

        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            if (e.Control.Dock == DockStyle.None)
                e.Control.Dock = Dock == DockStyle.Left || Dock == DockStyle.Right ? DockStyle.Left : DockStyle.Top;
        }

        protected override void OnLayout(LayoutEventArgs e)
        {
            base.OnLayout(e);
            int extent = 0;
            bool across = Dock == DockStyle.Left || Dock == DockStyle.Right;
            foreach (Control c in Controls)
                if (c.Visible || !Visible) extent += across ? c.Width : c.Height;
            if (across && Width != extent) Width = extent;
            if ((Dock == DockStyle.Top || Dock == DockStyle.Bottom) && Height != extent) Height = extent;
        }

        public void BeginInit() { }
        public void EndInit() { }
    }
}
