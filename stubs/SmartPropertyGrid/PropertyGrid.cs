// Stand-in for VisualHint.SmartPropertyGrid.PropertyGrid: a UserControl listing categories and properties
// as rows (label and current value), editing the selected row through its feel.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;

namespace VisualHint.SmartPropertyGrid
{
    /// <summary>
    /// Property grid: categories and properties appended by id, each shown as a row; the selected
    /// property gets the in-place editor of its feel, and an edited value is validated and raises
    /// PropertyChanged.
    /// </summary>
    public class PropertyGrid : UserControl
    {
        #region Nested enums and feel names

        public enum DrawManagers
        {
            DotnetDrawManager,
            LightColorDrawManager,
            CustomDrawManager,
            UseCustom = CustomDrawManager
        }

        public enum ReadOnlyVisuals
        {
            Disabled,
            ReadOnlyFeel,
            ForbidsEditorInSubProperties
        }

        public enum ToolTipModes
        {
            None,
            ToolTipsOnLabels,
            ToolTipsOnValues,
            ToolTipsOnLabelsAndValues,
            AccessibleNameAndDescription
        }

        public const string FeelEdit = "edit";
        public const string FeelMaskedEdit = "maskededit";
        public const string FeelList = "list";
        public const string FeelCheckbox = "checkbox";
        public const string FeelButton = "button";
        public const string FeelDateTime = "datetime";

        #endregion

        #region Fields

        private readonly List<Property> _roots = new List<Property>();
        private readonly Dictionary<string, PropertyFeel> _feels = new Dictionary<string, PropertyFeel>();
        private readonly Panel _rows;
        private readonly Label _comments;
        private readonly ToolTip _toolTip = new ToolTip();
        private readonly List<Control> _trash = new List<Control>();
        private Property _selected;
        private CustomDrawManager _drawManager;
        private DrawManagers _drawingManager = DrawManagers.LightColorDrawManager;
        private ToolTipModes _toolTipMode = ToolTipModes.ToolTipsOnLabelsAndValues;
        private int _updateCount;
        private int _propertyVerticalMargin = 4;
        private int _leftColumnWidth = 16;
        private bool _commentsVisibility = true;
        private Color _commentsForeColor = SystemColors.ControlText;
        private Color _gridColor = SystemColors.Control;
        private Color _gridBackColor = SystemColors.Window;
        private Color _selectedBackColor = SystemColors.Highlight;
        private Color _selectedNotFocusedBackColor = SystemColors.Control;
        private Color _highlightedTextColor = SystemColors.HighlightText;
        private ImageList _imageList;
        internal int CommitDepth;

        #endregion

        public PropertyGrid()
        {
            foreach (string name in new[] { FeelEdit, FeelMaskedEdit, FeelList, FeelCheckbox, FeelButton, FeelDateTime })
                _feels[name] = new PropertyFeel(name);

            _rows = new Panel();
            _rows.Dock = DockStyle.Fill;
            _rows.AutoScroll = true;
            _rows.BackColor = _gridBackColor;
            _rows.Resize += delegate { LayoutRows(); };
            _comments = new Label();
            _comments.Dock = DockStyle.Bottom;
            _comments.Height = 48;
            _comments.BorderStyle = BorderStyle.FixedSingle;
            Controls.Add(_rows);
            Controls.Add(_comments);
            DrawManager = new LightColorDrawManager();
        }

        #region Appearance properties

        public CustomDrawManager DrawManager
        {
            get { return _drawManager; }
            set
            {
                _drawManager = value ?? new LightColorDrawManager();
                _drawManager.Grid = this;
                RepaintRows();
            }
        }

        /// <summary>Stock painting; CustomDrawManager/UseCustom keeps the manager set in DrawManager.</summary>
        public DrawManagers DrawingManager
        {
            get { return _drawingManager; }
            set
            {
                _drawingManager = value;
                if (value != DrawManagers.CustomDrawManager)
                    DrawManager = new LightColorDrawManager();
            }
        }

        public ToolTipModes ToolTipMode
        {
            get { return _toolTipMode; }
            set { _toolTipMode = value; RefreshRows(); }
        }

        public ReadOnlyVisuals ReadOnlyVisual { get; set; }

        public PropertyFeel DefaultFeel { get; set; }

        public Color HighlightedTextColor
        {
            get { return _highlightedTextColor; }
            set { _highlightedTextColor = value; RepaintRows(); }
        }

        public bool CommentsVisibility
        {
            get { return _commentsVisibility; }
            set { _commentsVisibility = value; _comments.Visible = value; }
        }

        public Color CommentsForeColor
        {
            get { return _commentsForeColor; }
            set { _commentsForeColor = value; _comments.ForeColor = value; }
        }

        public int PropertyVerticalMargin
        {
            get { return _propertyVerticalMargin; }
            set { _propertyVerticalMargin = value; LayoutRows(); }
        }

        public Color GridColor
        {
            get { return _gridColor; }
            set { _gridColor = value; RepaintRows(); }
        }

        public Color GridBackColor
        {
            get { return _gridBackColor; }
            set { _gridBackColor = value; _rows.BackColor = value; RepaintRows(); }
        }

        /// <summary>Width of the left margin column (images and indentation).</summary>
        public int LeftColumnWidth
        {
            get { return _leftColumnWidth; }
            set { _leftColumnWidth = value; LayoutRows(); }
        }

        public Color SelectedBackColor
        {
            get { return _selectedBackColor; }
            set { _selectedBackColor = value; RepaintRows(); }
        }

        public Color SelectedNotFocusedBackColor
        {
            get { return _selectedNotFocusedBackColor; }
            set { _selectedNotFocusedBackColor = value; RepaintRows(); }
        }

        /// <summary>Images of the categories and properties (Property.ImageIndex).</summary>
        public ImageList ImageList
        {
            get { return _imageList; }
            set { _imageList = value; RepaintRows(); }
        }

        public bool GridContainsFocus
        {
            get { return ContainsFocus; }
        }

        public PropertyEnumerator SelectedPropertyEnumerator
        {
            get { return new PropertyEnumerator(this, _selected); }
        }

        /// <summary>The first row, for walking the grid with PropertyEnumerator.MoveNext.</summary>
        public PropertyEnumerator FirstProperty
        {
            get { return new PropertyEnumerator(this, _roots.Count > 0 ? _roots[0] : null); }
        }

        internal Property SelectedProperty
        {
            get { return _selected; }
        }

        #endregion

        #region Events

        public event PropertyChangedEventHandler PropertyChanged;

        protected virtual void OnPropertyChanged(PropertyChangedEventArgs e)
        {
            if (PropertyChanged != null)
                PropertyChanged(this, e);
        }

        /// <summary>
        /// In this stub, OnPropertySelected, OnPropertyButtonClicked and OnDisplayedValuesNeeded
        /// have empty bodies and there is no matching event, so only a grid that derives from this
        /// class and overrides them is told of a selection, a button click or a request for
        /// displayed values. The library's PropertyGrid also raises these as events.
        /// </summary>
        protected virtual void OnPropertySelected(PropertySelectedEventArgs e)
        {
        }

        protected virtual void OnPropertyButtonClicked(PropertyButtonClickedEventArgs e)
        {
        }

        protected virtual void OnDisplayedValuesNeeded(DisplayedValuesNeededEventArgs e)
        {
        }

        /// <summary>Raised for each checked value; a refused one shows its message in the comments area.</summary>
        protected virtual void OnValueValidation(ValueValidationEventArgs e)
        {
            if (!e.Valid)
            {
                _comments.ForeColor = Color.Red;
                _comments.Text = e.Message;
            }
            else
                ShowComment(e.PropertyEnum.Property);
        }

        #endregion

        #region Building the grid

        public PropertyFeel GetRegisteredFeel(string name)
        {
            PropertyFeel feel;
            return name != null && _feels.TryGetValue(name, out feel) ? feel : null;
        }

        public PropertyEnumerator AppendRootCategory(int id, string label)
        {
            return Add(null, new Property(this, null, id, label, null));
        }

        public PropertyEnumerator AppendSubCategory(PropertyEnumerator parent, int id, string label)
        {
            return Add(parent, new Property(this, Owner(parent), id, label, null));
        }

        /// <summary>A property holding its own value of the given type.</summary>
        public PropertyEnumerator AppendManagedProperty(PropertyEnumerator parent, int id, string label, Type type, object value, string comment, params Attribute[] attributes)
        {
            Property p = new Property(this, Owner(parent), id, label, new PropertyValue(type, value, IsReadOnly(attributes)));
            p.Comment = comment;
            return Add(parent, p);
        }

        /// <summary>A property bound to a public property (memberName) of container.</summary>
        public PropertyEnumerator AppendProperty(PropertyEnumerator parent, int id, string label, object container, string memberName, string comment, params Attribute[] attributes)
        {
            PropertyInfo member = container.GetType().GetProperty(memberName);
            if (member == null)
                throw new ArgumentException("No property " + memberName + " in " + container.GetType().Name, "memberName");
            Property p = new Property(this, Owner(parent), id, label, new PropertyValue(container, member, IsReadOnly(attributes)));
            p.Comment = comment;
            return Add(parent, p);
        }

        /// <summary>Removes every row.</summary>
        public void Clear()
        {
            CloseEditor(false);
            _selected = null;
            _roots.Clear();
            foreach (Control c in _rows.Controls)
                _trash.Add(c);
            _rows.Controls.Clear();
            DisposeTrash();
            ShowComment(null);
        }

        public void BeginUpdate()
        {
            _updateCount++;
        }

        public void EndUpdate()
        {
            if (_updateCount > 0)
                _updateCount--;
            LayoutRows();
        }

        public PropertyEnumerator FindProperty(int id)
        {
            foreach (Property p in AllProperties())
                if (p.Id == id)
                    return new PropertyEnumerator(this, p);
            return new PropertyEnumerator(this, null);
        }

        public void EnableProperty(PropertyEnumerator propEnum, bool enable)
        {
            if (propEnum != null && propEnum.Property != null)
                propEnum.Property.Enabled = enable;
        }

        public void ShowProperty(PropertyEnumerator propEnum, bool show)
        {
            if (propEnum != null && propEnum.Property != null)
                propEnum.Property.Visible = show;
        }

        /// <summary>Selects a row; a property row opens the in-place editor of its feel.</summary>
        public void SelectProperty(PropertyEnumerator propEnum)
        {
            if (propEnum == null || propEnum.Property == null || propEnum.Property == _selected)
                return;
            Property old = _selected;
            CloseEditor(true);
            _selected = propEnum.Property;
            if (old != null && old.Row != null)
                old.Row.Invalidate();
            if (_selected.Row != null)
            {
                _selected.Row.Invalidate();
                _selected.Row.OpenEditor();
            }
            ShowComment(_selected);
            EnsureVisible(propEnum);
            OnPropertySelected(new PropertySelectedEventArgs(new PropertyEnumerator(this, _selected)));
        }

        public void EnsureVisible(PropertyEnumerator propEnum)
        {
            if (propEnum != null && propEnum.Property != null && propEnum.Property.Row != null && propEnum.Property.Row.Visible)
                _rows.ScrollControlIntoView(propEnum.Property.Row);
        }

        #endregion

        #region Internals

        private static bool IsReadOnly(Attribute[] attributes)
        {
            if (attributes != null)
                foreach (Attribute a in attributes)
                    if (a is ReadOnlyAttribute && ((ReadOnlyAttribute)a).IsReadOnly)
                        return true;
            return false;
        }

        private static Property Owner(PropertyEnumerator parent)
        {
            return parent != null ? parent.Property : null;
        }

        private PropertyEnumerator Add(PropertyEnumerator parent, Property p)
        {
            if (p.Parent != null)
                p.Parent.Children.Add(p);
            else
                _roots.Add(p);
            p.Row = new PropertyRow(this, p);
            _rows.Controls.Add(p.Row);
            p.Row.RefreshFromProperty();
            LayoutRows();
            return new PropertyEnumerator(this, p);
        }

        /// <summary>Every property, depth first, in the order they are shown.</summary>
        internal List<Property> AllProperties()
        {
            List<Property> list = new List<Property>();
            foreach (Property p in _roots)
                Collect(p, list);
            return list;
        }

        private static void Collect(Property p, List<Property> list)
        {
            list.Add(p);
            foreach (Property c in p.Children)
                Collect(c, list);
        }

        internal int RowHeight
        {
            get { return Font.Height + _propertyVerticalMargin; }
        }

        internal int LabelColumnRight
        {
            get { return Math.Max(60, _rows.ClientSize.Width * 2 / 5); }
        }

        internal void LayoutRows()
        {
            if (_updateCount > 0 || _rows == null)
                return;
            int y = _rows.AutoScrollPosition.Y;
            int width = _rows.ClientSize.Width;
            foreach (Property p in AllProperties())
            {
                if (p.Row == null)
                    continue;
                bool visible = true;
                for (Property q = p; q != null; q = q.Parent)
                    visible &= q.Visible;
                p.Row.Visible = visible;
                if (!visible)
                    continue;
                p.Row.SetBounds(0, y, width, RowHeight * p.HeightMultiplier);
                y += p.Row.Height;
            }
        }

        private void RepaintRows()
        {
            if (_rows != null)
                foreach (Control c in _rows.Controls)
                    c.Invalidate();
        }

        private void RefreshRows()
        {
            if (_rows != null)
                foreach (Control c in _rows.Controls)
                    ((PropertyRow)c).RefreshFromProperty();
        }

        internal void SetToolTip(Control c, string text)
        {
            _toolTip.SetToolTip(c, _toolTipMode == ToolTipModes.None ? null : text);
        }

        private void ShowComment(Property p)
        {
            _comments.ForeColor = _commentsForeColor;
            _comments.Text = p == null ? string.Empty : p.DisplayName + Environment.NewLine + p.Comment;
        }

        internal void OnPropertyAspectChanged(Property p, bool layout)
        {
            if (p.Row != null)
                p.Row.RefreshFromProperty();
            if (layout)
                LayoutRows();
            if (p == _selected)
                ShowComment(p);
        }

        internal void CloseEditor(bool commit)
        {
            if (_selected != null && _selected.Row != null)
                _selected.Row.CloseEditor(commit);
        }

        internal object[] RaiseDisplayedValuesNeeded(Property p)
        {
            DisplayedValuesNeededEventArgs e = new DisplayedValuesNeededEventArgs(new PropertyEnumerator(this, p));
            OnDisplayedValuesNeeded(e);
            return e.DisplayedValues;
        }

        /// <summary>
        /// Accepts a value typed or chosen in an editor: the validator checks it, then it is
        /// converted to the value's type, stored, and PropertyChanged is raised. False when refused.
        /// </summary>
        internal bool CommitValue(Property p, object newValue, int selectedIndex)
        {
            PropertyEnumerator pe = new PropertyEnumerator(this, p);
            string refusal = null;
            object converted = null;
            if (p.Value.Validator != null)
            {
                PropertyValidatorBase.Message = null;
                if (!p.Value.Validator.Check(newValue, true))
                    refusal = PropertyValidatorBase.Message ?? string.Empty;
            }
            if (refusal == null)
            {
                try
                {
                    converted = p.Value.ConvertToUnderlying(newValue);
                }
                catch (Exception ex)
                {
                    refusal = ex.InnerException != null ? ex.InnerException.Message : ex.Message;
                }
            }
            OnValueValidation(new ValueValidationEventArgs(pe, newValue, refusal == null, refusal));
            if (refusal != null)
                return false;
            if (Equals(converted, p.Value.GetValue()))
                return true;
            CommitDepth++;
            try
            {
                p.Value.SetValue(converted);
                OnPropertyChanged(new PropertyChangedEventArgs(pe, selectedIndex >= 0 ? selectedIndex : p.Value.SelectedIndex));
            }
            finally
            {
                CommitDepth--;
                DisposeTrash();
            }
            return true;
        }

        internal void RaiseButtonClicked(Property p)
        {
            PropertyEnumerator pe = new PropertyEnumerator(this, p);
            PropertyButtonClickedEventArgs e = new PropertyButtonClickedEventArgs(pe);
            CommitDepth++;
            try
            {
                OnPropertyButtonClicked(e);
                if (e.PropertyChanged)
                    OnPropertyChanged(new PropertyChangedEventArgs(pe, p.Value.SelectedIndex));
            }
            finally
            {
                CommitDepth--;
                DisposeTrash();
            }
        }

        /// <summary>Rows removed while one of their editors is raising an event are disposed afterwards.</summary>
        private void DisposeTrash()
        {
            if (CommitDepth > 0)
                return;
            foreach (Control c in _trash)
                c.Dispose();
            _trash.Clear();
        }

        protected override void OnFontChanged(EventArgs e)
        {
            base.OnFontChanged(e);
            LayoutRows();
            RepaintRows();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
                _toolTip.Dispose();
            base.Dispose(disposing);
        }

        #endregion
    }
}
