// Stand-in for the Janus Windows Forms controls (Janus.Windows.EditControls): button, group box
// and combo box, built on the WinForms Button, GroupBox and ComboBox.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Janus.Windows.UI;
using Janus.Windows.UI.CommandBars;
using Janus.Windows.UI.Dock;

namespace Janus.Windows.EditControls
{
    public enum ButtonStyle { Normal, ToggleButton, DropDownButton }

    public enum FrameStyle { Default, Etched, Flat, None }

    public enum ComboStyle { Combo, DropDownList }

    /// <summary>A button with an icon; a DropDownContextMenu opens under it when clicked.</summary>
    public class UIButton : Button
    {
        Icon icon;
        Size imageSize = new Size(16, 16);

        public ButtonStyle ButtonStyle { get; set; }
        public UIContextMenu DropDownContextMenu { get; set; }

        public Icon Icon
        {
            get { return icon; }
            set { icon = value; ShowIcon(); }
        }

        public Size ImageSize
        {
            get { return imageSize; }
            set { imageSize = value; ShowIcon(); }
        }

        void ShowIcon()
        {
            if (icon == null) return;
            Image = new Bitmap(icon.ToBitmap(), imageSize);
            TextImageRelation = TextImageRelation.ImageBeforeText;
        }

        protected override void OnClick(EventArgs e)
        {
            base.OnClick(e);
            if (DropDownContextMenu != null) DropDownContextMenu.Show(this, new Point(0, Height));
        }
    }

    /// <summary>A group box whose FormatStyle back colour is applied.</summary>
    public class UIGroupBox : GroupBox, ISupportInitialize
    {
        public UIGroupBox() { FormatStyle.Changed = () => { if (!FormatStyle.BackColor.IsEmpty) BackColor = FormatStyle.BackColor; }; }
        public PanelVisualStyle VisualStyle { get; set; }
        public UIFormatStyle FormatStyle { get; } = new UIFormatStyle();
        public FrameStyle FrameStyle { get; set; }
        public bool UseThemes { get; set; } = true;
        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>An item of a UIComboBox: the text shown and the value behind it.</summary>
    public class UIComboBoxItem
    {
        public UIComboBoxItem() { }
        public UIComboBoxItem(string text, object value) { Text = text; Value = value; }
        public string Text { get; set; }
        public object Value { get; set; }
        public override string ToString() { return Text; }
    }

    /// <summary>The items of a UIComboBox, kept in the underlying ComboBox list.</summary>
    public class UIComboBoxItemCollection : IEnumerable
    {
        readonly ComboBox.ObjectCollection items;
        internal UIComboBoxItemCollection(ComboBox.ObjectCollection items) { this.items = items; }

        public int Count { get { return items.Count; } }
        public UIComboBoxItem this[int index] { get { return (UIComboBoxItem)items[index]; } }
        public UIComboBoxItem Add(string text, object value) { return Add(new UIComboBoxItem(text, value)); }
        public UIComboBoxItem Add(UIComboBoxItem item) { items.Add(item); return item; }
        public void Clear() { items.Clear(); }

        /// <summary>True when an item is the given object, or has it as its value or its text.</summary>
        public bool Contains(object value)
        {
            foreach (UIComboBoxItem i in items)
                if (i == value || Equals(i.Value, value) || Equals(i.Text, value)) return true;
            return false;
        }

        public IEnumerator GetEnumerator() { return items.GetEnumerator(); }
    }

    /// <summary>A combo box of UIComboBoxItem (text and value); DroppingDown may cancel the drop-down.</summary>
    public class UIComboBox : ComboBox
    {
        readonly UIComboBoxItemCollection items;
        public UIComboBox() { items = new UIComboBoxItemCollection(base.Items); }

        public event CancelEventHandler DroppingDown;

        public UI.VisualStyle VisualStyle { get; set; }

        public ComboStyle ComboStyle
        {
            get { return DropDownStyle == ComboBoxStyle.DropDownList ? ComboStyle.DropDownList : ComboStyle.Combo; }
            set { DropDownStyle = value == ComboStyle.DropDownList ? ComboBoxStyle.DropDownList : ComboBoxStyle.DropDown; }
        }

        public new UIComboBoxItemCollection Items { get { return items; } }

        public new UIComboBoxItem SelectedItem
        {
            get { return base.SelectedItem as UIComboBoxItem; }
            set { base.SelectedItem = value; }
        }

        /// <summary>Setting the text selects the item with that text, or else with that value.</summary>
        public override string Text
        {
            get { return base.Text; }
            set
            {
                foreach (UIComboBoxItem i in items)
                    if (i.Text == value) { base.SelectedItem = i; return; }
                foreach (UIComboBoxItem i in items)
                    if (i.Value != null && i.Value.ToString() == value) { base.SelectedItem = i; return; }
                base.Text = value;
            }
        }

        protected override void OnDropDown(EventArgs e)
        {
            CancelEventArgs c = new CancelEventArgs();
            DroppingDown?.Invoke(this, c);
            if (c.Cancel) { BeginInvoke((Action)(() => DroppedDown = false)); return; }
            base.OnDropDown(e);
        }
    }
}
