// Stand-in for the Janus Windows Forms controls (Janus.Windows.GridEX.GridEX): a grid on the
// WinForms DataGridView. It binds to a DataSet (with DataMember), DataTable, DataView or
// BindingSource, or holds added items (AddItem) when unbound. Its tables come from the layout
// (DesignTimeLayout) or from the data (RetrieveStructure). A hierarchical grid shows the child
// rows of a row under it when the row is expanded (click on its row header, or Expanded); each
// table has its own grid columns. Edits are written back to the data row at once.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;

namespace Janus.Windows.GridEX
{
    public class GridEX : DataGridView
    {
        object dataSource;
        string dataMember;
        DataView view;
        GridEXTable rootTable;
        GridEXLayout layout;
        InheritableBoolean allowEdit;
        SelectionMode selectionMode;
        bool dirty, loading, writing;
        readonly List<GridEXRow> rows = new List<GridEXRow>();
        readonly List<DataTable> watched = new List<DataTable>();
        internal readonly HashSet<DataRow> ExpandedRows = new HashSet<DataRow>();

        public GridEX()
        {
            AllowUserToAddRows = false;
            AllowUserToDeleteRows = false;
            base.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            MultiSelect = false;
            RowHeadersWidth = 24;
            FocusCellFormatStyle.Changed = () =>
            {
                if (!FocusCellFormatStyle.BackColor.IsEmpty) DefaultCellStyle.SelectionBackColor = FocusCellFormatStyle.BackColor;
                if (!FocusCellFormatStyle.ForeColor.IsEmpty) DefaultCellStyle.SelectionForeColor = FocusCellFormatStyle.ForeColor;
            };
            DataError += (s, e) => e.ThrowException = false;
            CurrentCellDirtyStateChanged += (s, e) => { if (IsCurrentCellDirty && CurrentCell is DataGridViewCheckBoxCell) CommitEdit(DataGridViewDataErrorContexts.Commit); };
        }

        #region Events

        public event ColumnActionEventHandler CellUpdated;
        public event ColumnActionEventHandler ColumnButtonClick;
        public event RowLoadEventHandler LoadingRow;
        public event EventHandler RecordUpdated;
        public event RowCheckStateChangingEventHandler RowCheckStateChanging;
        public event RowCheckStateChangeEventHandler RowCheckStateChanged;

        #endregion

        #region Settings (style only unless noted)

        public bool AllowCardSizing { get; set; }
        public bool AllowColumnDrag { get; set; }
        public BoundMode BoundMode { get; set; }
        public bool DelayEditionOnClick { get; set; }
        public FocusStyle FocusStyle { get; set; }
        /// <summary>
        /// Stored only: this stub never shows a group-by box and never groups rows, unlike Janus
        /// GridEX, which shows a box above the rows for grouping by column when this is true.
        /// </summary>
        public bool GroupByBoxVisible { get; set; }
        public HideSelection HideSelection { get; set; }
        public bool Hierarchical { get; set; }
        /// <summary>
        /// Stored only: a new cell value reaches the data row as soon as the cell value changes,
        /// whatever this holds, whereas in Janus GridEX RowUpdate commits the record when the row
        /// is left and CellUpdate commits it when the cell is left.
        /// </summary>
        public UpdateMode UpdateMode { get; set; }
        public bool UpdateOnLeave { get; set; }
        public VisualStyle VisualStyle { get; set; }
        public Common.VisualStyleManager VisualStyleManager { get; set; }
        public GridEXFormatStyle FocusCellFormatStyle { get; } = new GridEXFormatStyle();

        public InheritableBoolean AllowEdit
        {
            get { return allowEdit; }
            set { allowEdit = value; ApplyReadOnly(); }
        }

        public new SelectionMode SelectionMode
        {
            get { return selectionMode; }
            set { selectionMode = value; MultiSelect = value == SelectionMode.MultipleSelection; }
        }

        public new EditMode EditMode { get { return IsCurrentCellInEditMode ? EditMode.EditOn : EditMode.NoEdit; } }

        #endregion

        #region Structure and binding

        public GridEXTable RootTable
        {
            get { return rootTable; }
            set { rootTable = value; BuildColumns(); }
        }

        /// <summary>The layout the designer saved; its tables and columns become the grid's.</summary>
        public GridEXLayout DesignTimeLayout
        {
            get { return layout; }
            set
            {
                layout = value;
                GridEXTable t = value?.ReadRootTable();
                if (t != null) RootTable = t;
            }
        }

        public new object DataSource
        {
            get { return dataSource; }
            set { dataSource = value; Bind(); }
        }

        public new string DataMember
        {
            get { return dataMember; }
            set { dataMember = value; Bind(); }
        }

        void Bind()
        {
            if (view != null) view.ListChanged -= DataChanged;
            foreach (DataTable t in watched) { t.RowChanged -= DataChanged; t.RowDeleted -= DataChanged; t.TableCleared -= DataChanged; }
            watched.Clear();
            view = null;
            object src = dataSource is BindingSource bs ? (object)(bs.List as DataView) ?? bs.DataSource : dataSource;
            string member = string.IsNullOrEmpty(dataMember) ? rootTable?.DataMember : dataMember;
            if (src is DataSet ds && member != null && ds.Tables.Contains(member)) view = ds.Tables[member].DefaultView;
            else if (src is DataTable dt) view = dt.DefaultView;
            else if (src is DataView dv) view = dv;
            if (view != null)
            {
                if (rootTable == null || rootTable.Columns.Count == 0) RetrieveStructure();
                view.ListChanged += DataChanged;
                foreach (DataRelation r in view.Table.ChildRelations)
                {
                    watched.Add(r.ChildTable);
                    r.ChildTable.RowChanged += DataChanged;
                    r.ChildTable.RowDeleted += DataChanged;
                    r.ChildTable.TableCleared += DataChanged;
                }
            }
            dirty = true;
            EnsureRows();
        }

        /// <summary>Makes the root table (and, when hierarchical, one child table per data relation) from the bound data.</summary>
        public void RetrieveStructure()
        {
            if (view == null) return;
            GridEXTable t = TableOf(view.Table, view.Table.TableName);
            if (Hierarchical)
                foreach (DataRelation r in view.Table.ChildRelations)
                {
                    GridEXTable c = TableOf(r.ChildTable, r.RelationName);
                    c.ParentTable = t;
                    t.ChildTables.Add(c);
                }
            RootTable = t;
        }

        static GridEXTable TableOf(DataTable data, string member)
        {
            GridEXTable t = new GridEXTable { Key = data.TableName, DataMember = member };
            foreach (DataColumn dc in data.Columns)
                t.Columns.Add(new GridEXColumn { Key = dc.ColumnName, DataMember = dc.ColumnName, Caption = dc.Caption, DataType = dc.DataType });
            return t;
        }

        IEnumerable<GridEXTable> Tables()
        {
            if (rootTable == null) yield break;
            yield return rootTable;
            foreach (GridEXTable c in rootTable.ChildTables) yield return c;
        }

        /// <summary>One grid column per column of each table.</summary>
        void BuildColumns()
        {
            loading = true;
            base.Rows.Clear();
            Columns.Clear();
            foreach (GridEXTable t in Tables())
            {
                t.Grid = this;
                foreach (GridEXColumn c in t.Columns)
                {
                    DataGridViewColumn gc;
                    if (c.ActAsSelector || c.ColumnType == ColumnType.CheckBox) gc = new DataGridViewCheckBoxColumn { ReadOnly = c.ActAsSelector };
                    else if (c.ColumnType == ColumnType.Button) gc = new DataGridViewButtonColumn { Text = c.ButtonText, UseColumnTextForButtonValue = c.ButtonText != null };
                    else if (c.ColumnType == ColumnType.ImageButton) gc = new DataGridViewImageColumn { ReadOnly = true };
                    else if (c.ValueList.Count > 0) gc = new DataGridViewComboBoxColumn { DataSource = c.ValueList, ValueMember = "Value", DisplayMember = "Text" };
                    else gc = new DataGridViewTextBoxColumn();
                    if (gc is DataGridViewImageColumn) gc.DefaultCellStyle.NullValue = null;
                    if (c.DataType != null && !(gc is DataGridViewImageColumn)) gc.ValueType = c.DataType;
                    gc.Name = t.Key + "." + c.Key;
                    gc.HeaderText = c.Caption;
                    gc.Visible = c.Visible;
                    gc.Width = c.Width;
                    gc.Tag = c;
                    // Columns never sort on a header click in this stub, whereas Janus GridEX can
                    // sort the rows when a column header is clicked.
                    gc.SortMode = DataGridViewColumnSortMode.NotSortable;
                    c.GridColumn = gc;
                    Columns.Add(gc);
                }
            }
            loading = false;
            rows.Clear();
            dirty = true;
            EnsureRows();
        }

        void DataChanged(object sender, EventArgs e)
        {
            if (writing) return;
            dirty = true;
            if (IsHandleCreated) BeginInvoke((Action)EnsureRows);
        }

        /// <summary>Loads the rows again after the data changed, keeping the current data row.</summary>
        void EnsureRows()
        {
            if (!dirty || view == null || rootTable == null) { dirty = false; return; }
            dirty = false;
            DataRow current = CurrentRow?.DataRow;
            int index = base.CurrentCell?.RowIndex ?? -1;
            loading = true;
            try
            {
                base.Rows.Clear();
                rows.Clear();
                foreach (DataRowView drv in view)
                {
                    GridEXRow r = AddRow(rootTable, drv.Row);
                    if (!Hierarchical || !ExpandedRows.Contains(drv.Row)) continue;
                    foreach (GridEXTable t in rootTable.ChildTables)
                    {
                        DataRelation rel = Relation(view.Table, t);
                        if (rel != null)
                            foreach (DataRow child in drv.Row.GetChildRows(rel)) AddRow(t, child);
                    }
                }
                int i = rows.FindIndex(r => r.DataRow == current && current != null);
                SetCurrent(i >= 0 ? i : Math.Max(0, Math.Min(index, rows.Count - 1)));
            }
            finally { loading = false; }
            // A reload that keeps the current data row (e.g. a child table filled by the
            // SelectionChanged handler itself) is no selection change.
            if (current == null || CurrentRow?.DataRow != current)
                base.OnSelectionChanged(EventArgs.Empty);
        }

        /// <summary>The data relation a child table names (by relation name, or else by child table name).</summary>
        static DataRelation Relation(DataTable parent, GridEXTable child)
        {
            foreach (DataRelation r in parent.ChildRelations)
                if (r.RelationName == child.DataMember) return r;
            foreach (DataRelation r in parent.ChildRelations)
                if (r.ChildTable.TableName == child.DataMember) return r;
            return null;
        }

        GridEXRow AddRow(GridEXTable table, DataRow data)
        {
            GridEXRow r = new GridEXRow(this, table, data);
            DataGridViewRow gr = new DataGridViewRow();
            foreach (DataGridViewColumn gc in Columns)
                gr.Cells.Add(((GridEXColumn)gc.Tag).Table == table ? (DataGridViewCell)gc.CellTemplate.Clone() : new DataGridViewTextBoxCell());
            gr.Tag = r;
            r.GridRow = gr;
            bool wasLoading = loading;
            loading = true;
            base.Rows.Add(gr);
            rows.Add(r);
            loading = wasLoading;
            LoadRow(r);
            return r;
        }

        /// <summary>Raises LoadingRow for the row and shows its values.</summary>
        internal void LoadRow(GridEXRow r)
        {
            LoadingRow?.Invoke(this, new RowLoadEventArgs(r));
            ShowRow(r);
        }

        /// <summary>Shows the row's values, check state, images and expander in its grid row.</summary>
        internal void ShowRow(GridEXRow r)
        {
            if (r.GridRow == null || r.GridRow.DataGridView != this) return;
            bool wasLoading = loading;
            loading = true;
            try
            {
                foreach (GridEXColumn c in r.Table.Columns)
                {
                    DataGridViewCell cell = r.GridRow.Cells[c.GridColumn.Index];
                    if (c.ColumnType == ColumnType.ImageButton) cell.Value = r.Cells[c.Index].Image ?? c.ButtonImage;
                    else if (c.ColumnType == ColumnType.Button && c.ButtonText != null) continue;
                    else cell.Value = r.Cells[c.Index].Value;
                }
                if (Hierarchical && r.Table == rootTable && rootTable.ChildTables.Count > 0)
                    r.GridRow.HeaderCell.Value = r.Expanded ? "-" : "+";
                foreach (DataGridViewCell cell in r.GridRow.Cells)
                    if (((GridEXColumn)cell.OwningColumn.Tag).Table != r.Table) cell.ReadOnly = true;
                bool editable = CanEdit(r.Table);
                foreach (GridEXColumn c in r.Table.Columns)
                    r.GridRow.Cells[c.GridColumn.Index].ReadOnly = !editable || c.GridColumn.ReadOnly;
            }
            finally { loading = wasLoading; }
        }

        bool CanEdit(GridEXTable t)
        {
            return UI.Inherit.Get((UI.InheritableBoolean)t.AllowEdit, (UI.InheritableBoolean)allowEdit, true);
        }

        internal void ApplyReadOnly()
        {
            foreach (GridEXRow r in rows) ShowRow(r);
        }

        /// <summary>Writes a value to the data row (bound column) or the row, and shows it.</summary>
        internal void WriteValue(GridEXRow r, GridEXColumn c, object value)
        {
            if (c.ActAsSelector) { r.CheckState = true.Equals(value) ? RowCheckState.Checked : RowCheckState.Unchecked; return; }
            if (c.IsBound && r.DataRow != null && r.DataRow.Table.Columns.Contains(c.DataMember))
            {
                writing = true;
                try { r.DataRow[c.DataMember] = value ?? DBNull.Value; }
                finally { writing = false; }
            }
            else r.Values[c] = value;
            ShowRow(r);
        }

        #endregion

        #region Rows, current row and selection

        /// <summary>The current row, or null when the grid has none.</summary>
        public new GridEXRow CurrentRow
        {
            get { EnsureRows(); return base.CurrentRow?.Tag as GridEXRow; }
        }

        /// <summary>The position of the current row; setting it moves the current row.</summary>
        public int Row
        {
            get { EnsureRows(); return base.CurrentCell?.RowIndex ?? -1; }
            set { EnsureRows(); SetCurrent(value); }
        }

        void SetCurrent(int index)
        {
            if (index < 0 || index >= base.Rows.Count) return;
            GridEXRow r = (GridEXRow)base.Rows[index].Tag;
            foreach (GridEXColumn c in r.Table.Columns)
                if (c.Visible)
                {
                    base.CurrentCell = base.Rows[index].Cells[c.GridColumn.Index];
                    return;
                }
        }

        public GridEXRow GetRow(int position) { EnsureRows(); return rows[position]; }

        public GridEXSelectedItemCollection SelectedItems
        {
            get
            {
                EnsureRows();
                GridEXSelectedItemCollection items = new GridEXSelectedItemCollection();
                foreach (GridEXRow r in rows)
                    if (r.GridRow.Selected) items.Add(new GridEXSelectedItem(r));
                return items;
            }
        }

        /// <summary>Adds an empty row to an unbound grid.</summary>
        public GridEXRow AddItem()
        {
            if (rootTable == null) RootTable = new GridEXTable();
            return AddRow(rootTable, null);
        }

        /// <summary>Removes the rows of an unbound grid.</summary>
        public void ClearItems()
        {
            loading = true;
            base.Rows.Clear();
            rows.Clear();
            loading = false;
        }

        /// <summary>Makes the first row whose cell in the column matches the value current (child rows of a collapsed row too).</summary>
        public bool Find(GridEXColumn column, ConditionOperator op, object value, int startRow = -1, int startCol = -1)
        {
            EnsureRows();
            for (int i = Math.Max(startRow, 0); i < rows.Count; i++)
            {
                GridEXRow r = rows[i];
                if (r.Table == column.Table && Matches(r.Cells[column.Index].Value, op, value)) { SetCurrent(i); return true; }
                if (r.Table == rootTable && column.Table.ParentTable == rootTable && !r.Expanded && r.DataRow != null)
                {
                    DataRelation rel = Relation(r.DataRow.Table, column.Table);
                    if (rel == null) continue;
                    foreach (DataRow child in r.DataRow.GetChildRows(rel))
                        if (column.IsBound && Matches(child[column.DataMember], op, value))
                        {
                            SetExpanded(r, true);
                            int j = rows.FindIndex(x => x.DataRow == child);
                            SetCurrent(j);
                            return j >= 0;
                        }
                }
            }
            return false;
        }

        static bool Matches(object cell, ConditionOperator op, object value)
        {
            bool equal = Equals(cell, value) || (cell != null && value != null && cell.ToString() == value.ToString());
            return op == ConditionOperator.Equal ? equal : !equal;
        }

        internal void SetExpanded(GridEXRow r, bool expanded)
        {
            if (r.DataRow == null) return;
            if (expanded) ExpandedRows.Add(r.DataRow); else ExpandedRows.Remove(r.DataRow);
            dirty = true;
            EnsureRows();
            int i = rows.FindIndex(x => x.DataRow == r.DataRow);
            SetCurrent(i);
        }

        /// <summary>Starts editing the current cell of the row (or its first visible column).</summary>
        internal void BeginEditRow(GridEXRow r)
        {
            if (r.GridRow?.DataGridView != this) return;
            DataGridViewCell cell = base.CurrentCell;
            if (cell == null || cell.OwningRow != r.GridRow || ((GridEXColumn)cell.OwningColumn.Tag).Table != r.Table || !cell.Visible)
            {
                SetCurrent(r.GridRow.Index);
                cell = base.CurrentCell;
            }
            if (cell != null && !cell.ReadOnly) BeginEdit(true);
        }

        internal void EndEditRow(GridEXRow r)
        {
            if (base.CurrentCell?.OwningRow == r.GridRow) CancelEdit();
            LoadRow(r);
        }

        /// <summary>Selects the text of the cell being edited.</summary>
        public void SelectCurrentCellText()
        {
            (EditingControl as TextBox)?.SelectAll();
        }

        /// <summary>Commits the edit in progress to the data.</summary>
        public void UpdateData() { EndEdit(); }

        #endregion

        #region Grid events

        /// <summary>No selection or cell events while the rows are cleared by the disposal.</summary>
        protected override void Dispose(bool disposing)
        {
            loading = true;
            base.Dispose(disposing);
        }

        protected override void OnSelectionChanged(EventArgs e)
        {
            if (!loading) base.OnSelectionChanged(e);
        }

        protected override void OnCellValueChanged(DataGridViewCellEventArgs e)
        {
            base.OnCellValueChanged(e);
            if (loading || e.RowIndex < 0 || e.ColumnIndex < 0) return;
            GridEXRow r = (GridEXRow)base.Rows[e.RowIndex].Tag;
            GridEXColumn c = (GridEXColumn)Columns[e.ColumnIndex].Tag;
            if (c.Table != r.Table || c.ActAsSelector || c.ColumnType == ColumnType.ImageButton) return;
            try { WriteValue(r, c, base.Rows[e.RowIndex].Cells[e.ColumnIndex].Value); }
            catch (Exception ex) { ShowRow(r); MessageBox.Show(ex.Message); return; }
            CellUpdated?.Invoke(this, new ColumnActionEventArgs(c));
            RecordUpdated?.Invoke(this, EventArgs.Empty);
        }

        protected override void OnCellClick(DataGridViewCellEventArgs e)
        {
            base.OnCellClick(e);
            if (e.RowIndex < 0 || e.ColumnIndex < 0) return;
            GridEXRow r = (GridEXRow)base.Rows[e.RowIndex].Tag;
            GridEXColumn c = (GridEXColumn)Columns[e.ColumnIndex].Tag;
            if (c.Table != r.Table) return;
            if (c.ActAsSelector)
            {
                RowCheckState state = r.CheckState == RowCheckState.Checked ? RowCheckState.Unchecked : RowCheckState.Checked;
                RowCheckStateChangingEventArgs changing = new RowCheckStateChangingEventArgs(r, state);
                RowCheckStateChanging?.Invoke(this, changing);
                if (changing.Cancel) return;
                r.CheckState = state;
                RowCheckStateChanged?.Invoke(this, new RowCheckStateChangeEventArgs(r, state, CheckStateChangeType.ByMouse));
            }
            else if (c.ColumnType == ColumnType.Button || c.ColumnType == ColumnType.ImageButton)
                ColumnButtonClick?.Invoke(this, new ColumnActionEventArgs(c));
        }

        protected override void OnRowHeaderMouseClick(DataGridViewCellMouseEventArgs e)
        {
            base.OnRowHeaderMouseClick(e);
            if (Hierarchical && e.RowIndex >= 0 && base.Rows[e.RowIndex].Tag is GridEXRow r && r.Table == rootTable)
                r.Expanded = !r.Expanded;
        }

        #endregion
    }
}
