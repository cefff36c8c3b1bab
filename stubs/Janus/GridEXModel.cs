// Stand-in for the Janus Windows Forms controls (Janus.Windows.GridEX): the enums, event
// arguments, tables, columns, rows and cells of the grid, and its layout.
//
// Layout (GridEXLayout.LayoutString, e.g. from a form's resources) is XML of this form:
//   <GridEXLayoutData>
//     <RootTable Key="T" DataMember="TABLE" AllowEdit="False">
//       <Columns>
//         <Column0 Key="ID" DataMember="ID" Caption="Id" Visible="False" Width="60" DataType="System.Int32"/>
//         <Column1 Key="Select" ColumnType="CheckBox" ActAsSelector="True"/>
//         <Column2 Key="send" ColumnType="Button" ButtonText="..."/>
//         <Column3 Key="Import" ColumnType="ImageButton"/>
//         <Column4 Key="level" DataType="System.Int32"><ValueList><Item Value="0" Text="Low"/></ValueList></Column4>
//       </Columns>
//       <ChildTables><Table0 Key="C" DataMember="RELATION_NAME"><Columns>...</Columns></Table0></ChildTables>
//     </RootTable>
//   </GridEXLayoutData>
// Attributes name properties of GridEXTable / GridEXColumn. A column without DataMember is unbound
// (its values live in the row). A JanusLayoutReference path such as
// "GridEXLayoutData.RootTable.Columns.Column3.ButtonImage" sets that property of that column.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using System.Xml;
using Janus.Windows.Common.Layouts;

namespace Janus.Windows.GridEX
{
    public enum InheritableBoolean { Default, True, False }
    public enum TriState { Empty, True, False }
    public enum VisualStyle { Standard, Office2003, Office2007, VS2005 }
    public enum UpdateMode { RowUpdate, CellUpdate }
    public enum HideSelection { Highlight, HighlightInactive }
    public enum ConditionOperator { Equal, NotEqual }
    public enum SelectionMode { SingleSelection, MultipleSelection }
    public enum EditMode { NoEdit, EditOn }
    public enum BoundMode { Bound, Unbound }
    public enum FocusStyle { Default, Solid, None }
    public enum TextAlignment { Empty, Near, Center, Far }
    public enum RowType { Record }
    public enum RowCheckState { Unchecked, Checked, Indeterminate }
    public enum CheckStateChangeType { ByMouse }
    public enum ColumnType { Text, CheckBox, Button, ImageButton }

    public class ColumnActionEventArgs : EventArgs
    {
        public ColumnActionEventArgs(GridEXColumn column) { Column = column; }
        public GridEXColumn Column { get; }
    }

    public class RowLoadEventArgs : EventArgs
    {
        public RowLoadEventArgs(GridEXRow row) { Row = row; }
        public GridEXRow Row { get; }
    }

    public class RowCheckStateChangingEventArgs : CancelEventArgs
    {
        public RowCheckStateChangingEventArgs(GridEXRow row, RowCheckState state) { Row = row; CheckState = state; }
        public GridEXRow Row { get; }
        public RowCheckState CheckState { get; }
    }

    public class RowCheckStateChangeEventArgs : EventArgs
    {
        public RowCheckStateChangeEventArgs(GridEXRow row, RowCheckState state, CheckStateChangeType type) { Row = row; CheckState = state; ChangeType = type; }
        public GridEXRow Row { get; }
        public RowCheckState CheckState { get; }
        public CheckStateChangeType ChangeType { get; }
    }

    public delegate void ColumnActionEventHandler(object sender, ColumnActionEventArgs e);
    public delegate void RowLoadEventHandler(object sender, RowLoadEventArgs e);
    public delegate void RowCheckStateChangingEventHandler(object sender, RowCheckStateChangingEventArgs e);
    public delegate void RowCheckStateChangeEventHandler(object sender, RowCheckStateChangeEventArgs e);

    /// <summary>Colours of the focused cell; applied as the grid's selection colours.</summary>
    public class GridEXFormatStyle
    {
        internal Action Changed;
        Color backColor, foreColor;
        public Color BackColor { get { return backColor; } set { backColor = value; Changed?.Invoke(); } }
        public Color ForeColor { get { return foreColor; } set { foreColor = value; Changed?.Invoke(); } }
        /// <summary>
        /// Stored only: focused cells are never drawn bold in this stub, unlike Janus GridEX, where
        /// True makes the text of the focused cell bold.
        /// </summary>
        public TriState FontBold { get; set; }
    }

    /// <summary>A saved grid structure: LayoutString (XML, see the file header) and its references.</summary>
    public class GridEXLayout
    {
        public string LayoutString { get; set; }
        public JanusLayoutReferenceCollection LayoutReferences { get; } = new JanusLayoutReferenceCollection();

        /// <summary>Reads the root table that the layout describes; null when it has none.</summary>
        internal GridEXTable ReadRootTable()
        {
            if (string.IsNullOrEmpty(LayoutString)) return null;
            XmlDocument doc = new XmlDocument();
            doc.LoadXml(LayoutString);
            XmlElement root = doc.DocumentElement["RootTable"];
            return root == null ? null : ReadTable(root, doc.DocumentElement.Name + ".RootTable", null);
        }

        GridEXTable ReadTable(XmlElement e, string path, GridEXTable parent)
        {
            GridEXTable t = new GridEXTable { ParentTable = parent };
            SetAttributes(t, e);
            if (e["Columns"] != null)
                foreach (XmlNode n in e["Columns"].ChildNodes)
                {
                    XmlElement ce = n as XmlElement;
                    if (ce == null) continue;
                    GridEXColumn c = new GridEXColumn();
                    SetAttributes(c, ce);
                    if (ce["ValueList"] != null)
                        foreach (XmlNode i in ce["ValueList"].ChildNodes)
                            if (i is XmlElement ie)
                                c.ValueList.Add(new GridEXValueListItem { Value = c.Convert(ie.GetAttribute("Value")), Text = ie.GetAttribute("Text") });
                    string colPath = path + ".Columns." + ce.Name + ".";
                    foreach (JanusLayoutReference r in LayoutReferences)
                        if (r.Path != null && r.Path.StartsWith(colPath))
                            typeof(GridEXColumn).GetProperty(r.Path.Substring(colPath.Length))?.SetValue(c, r.Instance);
                    t.Columns.Add(c);
                }
            if (e["ChildTables"] != null)
                foreach (XmlNode n in e["ChildTables"].ChildNodes)
                    if (n is XmlElement te) t.ChildTables.Add(ReadTable(te, path + ".ChildTables." + te.Name, t));
            return t;
        }

        static void SetAttributes(object target, XmlElement e)
        {
            foreach (XmlAttribute a in e.Attributes)
            {
                PropertyInfo p = target.GetType().GetProperty(a.Name);
                if (p == null || !p.CanWrite) continue;
                object v;
                if (p.PropertyType == typeof(Type)) v = Type.GetType(a.Value);
                else if (p.PropertyType.IsEnum) v = Enum.Parse(p.PropertyType, a.Value, true);
                else v = System.Convert.ChangeType(a.Value, p.PropertyType, System.Globalization.CultureInfo.InvariantCulture);
                p.SetValue(target, v);
            }
        }
    }

    public class GridEXValueListItem
    {
        public object Value { get; set; }
        public string Text { get; set; }
        public override string ToString() { return Text; }
    }

    public class GridEXValueListItemCollection : List<GridEXValueListItem> { }

    /// <summary>A column of a table: bound to a data column by DataMember, or unbound.</summary>
    public class GridEXColumn
    {
        string caption;
        bool visible = true;
        int width = 100;
        internal DataGridViewColumn GridColumn;

        public string Key { get; set; }
        public string DataMember { get; set; }
        public ColumnType ColumnType { get; set; }
        public bool ActAsSelector { get; set; }
        public string ButtonText { get; set; }
        public Image ButtonImage { get; set; }
        public Type DataType { get; set; }
        public GridEXValueListItemCollection ValueList { get; } = new GridEXValueListItemCollection();
        public GridEXTable Table { get; internal set; }

        public string Caption
        {
            get { return caption ?? Key; }
            set { caption = value; if (GridColumn != null) GridColumn.HeaderText = Caption; }
        }

        public bool Visible
        {
            get { return visible; }
            set { visible = value; if (GridColumn != null) GridColumn.Visible = value; }
        }

        public int Width
        {
            get { return width; }
            set { width = value; if (GridColumn != null) GridColumn.Width = value; }
        }

        public int Index { get { return Table.Columns.IndexOf(this); } }

        internal bool IsBound { get { return !string.IsNullOrEmpty(DataMember); } }

        internal object Convert(object v)
        {
            if (DataType == null || v == null || v is DBNull || DataType.IsInstanceOfType(v)) return v;
            try { return System.Convert.ChangeType(v, DataType, System.Globalization.CultureInfo.InvariantCulture); }
            catch (Exception) { return v; }
        }
    }

    /// <summary>The columns of a table, by index or by key (case ignored).</summary>
    public class GridEXColumnCollection : IEnumerable
    {
        readonly GridEXTable table;
        readonly List<GridEXColumn> list = new List<GridEXColumn>();
        internal GridEXColumnCollection(GridEXTable table) { this.table = table; }

        public int Count { get { return list.Count; } }
        public GridEXColumn this[int index] { get { return list[index]; } }
        public GridEXColumn this[string key] { get { return list.Find(c => string.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase)); } }
        public void Add(GridEXColumn column) { column.Table = table; if (column.Key == null) column.Key = column.DataMember; list.Add(column); }
        public int IndexOf(GridEXColumn column) { return list.IndexOf(column); }
        public IEnumerator GetEnumerator() { return list.GetEnumerator(); }
    }

    public class GridEXTableCollection : List<GridEXTable> { }

    /// <summary>A table of the grid: the root table, or a child table whose DataMember names a data relation.</summary>
    public class GridEXTable
    {
        InheritableBoolean allowEdit;
        internal GridEX Grid;

        public GridEXTable() { Columns = new GridEXColumnCollection(this); }

        public string Key { get; set; }
        public string DataMember { get; set; }
        public string Caption { get; set; }
        public GridEXColumnCollection Columns { get; }
        public GridEXTableCollection ChildTables { get; } = new GridEXTableCollection();
        public GridEXTable ParentTable { get; internal set; }

        public InheritableBoolean AllowEdit
        {
            get { return allowEdit; }
            set { allowEdit = value; Grid?.ApplyReadOnly(); }
        }
    }

    /// <summary>A selected row of the grid.</summary>
    public class GridEXSelectedItem
    {
        readonly GridEXRow row;
        internal GridEXSelectedItem(GridEXRow row) { this.row = row; }
        public GridEXRow GetRow() { return row; }
    }

    public class GridEXSelectedItemCollection : List<GridEXSelectedItem> { }

    /// <summary>A row: a data row of a table (bound) or an added item (unbound values).</summary>
    public class GridEXRow
    {
        internal readonly GridEX Grid;
        internal readonly Dictionary<GridEXColumn, object> Values = new Dictionary<GridEXColumn, object>();
        internal readonly Dictionary<GridEXColumn, Image> Images = new Dictionary<GridEXColumn, Image>();
        internal DataGridViewRow GridRow;
        RowCheckState checkState;

        internal GridEXRow(GridEX grid, GridEXTable table, DataRow dataRow)
        {
            Grid = grid;
            Table = table;
            DataRow = dataRow;
            Cells = new GridEXCellCollection(this);
        }

        public GridEXTable Table { get; }
        public DataRow DataRow { get; }
        public GridEXCellCollection Cells { get; }
        /// <summary>
        /// Every row is a Record in this stub, whereas Janus GridEX also has other row types, such
        /// as group header rows.
        /// </summary>
        public RowType RowType { get { return RowType.Record; } }
        public int Position { get { return GridRow == null ? -1 : GridRow.Index; } }

        public RowCheckState CheckState
        {
            get { return checkState; }
            set { checkState = value; Grid.ShowRow(this); }
        }

        /// <summary>Whether the child rows of this row are shown (hierarchical grids).</summary>
        public bool Expanded
        {
            get { return DataRow != null && Grid.ExpandedRows.Contains(DataRow); }
            set { Grid.SetExpanded(this, value); }
        }

        public void BeginEdit() { Grid.BeginEditRow(this); }

        /// <summary>Ends the edit of the row: its cell editor is closed (the values written meanwhile are
        /// the row's) and the row is loaded again (LoadingRow).</summary>
        public void EndEdit() { Grid.EndEditRow(this); }
    }

    /// <summary>The cells of a row, by index or by column key.</summary>
    public class GridEXCellCollection : IEnumerable
    {
        readonly GridEXRow row;
        internal GridEXCellCollection(GridEXRow row) { this.row = row; }

        public int Count { get { return row.Table.Columns.Count; } }
        public GridEXCell this[int index] { get { return new GridEXCell(row, row.Table.Columns[index]); } }
        public GridEXCell this[string key]
        {
            get
            {
                GridEXColumn c = row.Table.Columns[key];
                if (c == null) throw new ArgumentException("No column with key " + key);
                return new GridEXCell(row, c);
            }
        }

        public IEnumerator GetEnumerator()
        {
            foreach (GridEXColumn c in row.Table.Columns) yield return new GridEXCell(row, c);
        }
    }

    /// <summary>A cell: its value is read from and written to the data row (bound column) or the row.</summary>
    public class GridEXCell
    {
        readonly GridEXRow row;
        internal GridEXCell(GridEXRow row, GridEXColumn column) { this.row = row; Column = column; }

        public GridEXColumn Column { get; }
        public GridEXRow Row { get { return row; } }

        public object Value
        {
            get
            {
                if (Column.ActAsSelector) return row.CheckState == RowCheckState.Checked;
                if (Column.IsBound && row.DataRow != null && row.DataRow.Table.Columns.Contains(Column.DataMember))
                    return row.DataRow.RowState == DataRowState.Deleted ? null : row.DataRow[Column.DataMember];
                object v;
                return row.Values.TryGetValue(Column, out v) ? v : null;
            }
            set { row.Grid.WriteValue(row, Column, Column.Convert(value)); }
        }

        public Image Image
        {
            get { Image i; return row.Images.TryGetValue(Column, out i) ? i : null; }
            set { row.Images[Column] = value; row.Grid.ShowRow(row); }
        }
    }
}
