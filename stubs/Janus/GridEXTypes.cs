// Stand-in for the Janus GridEX object model (namespace Janus.Windows.GridEX): tables, columns,
// rows, cells, value lists, layouts, the enums and event args the program's forms use. Tables and
// columns are found by key, ignoring case; asking for a key that isn't there creates it, so code
// can set a table or column up before data is bound. The grid itself is in GridEX.cs.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using Janus.Windows.Common.Layouts;

namespace Janus.Windows.GridEX
{
    public enum InheritableBoolean { Default, True, False }
    public enum TriState { Empty, True, False }
    public enum HideSelection { Default, Highlight, HighlightInactive }
    public enum GridLines { Default, None, Horizontal, Vertical, Both }
    public enum GridLineStyle { Default, Solid, Dotted }
    public enum ButtonAppearance { Default, Regular, Flat }
    public enum CellSelectionMode { Default, SingleCell, EntireRow }
    public enum ColumnSetNavigation { Default, ColumnsCollection, ColumnSet }
    public enum EnterKeyBehavior { None, EnterMovesToNextCell, EnterMovesToNextRow }
    public enum FocusStyle { Default, Solid, None }
    public enum NewRowPosition { TopRow, BottomRow }
    public enum GridEXBuiltInText { RecordNavigatorText }
    public enum AlphaMode { Default, Opaque, ValueAndColorizedObjects }
    public enum EditMode { None, InCell }
    public enum SortOrder { None, Ascending, Descending }
    public enum RowType { Record, NewRecord }
    public enum EditType { Default, NoEdit, TextBox, Custom }
    /// <summary>What a point of the grid is over (HitTest).</summary>
    public enum GridArea { None, Cell, ColumnHeader, ExpandGlyph }
    /// <summary>The part of the grid a DrawGridArea handler is asked to draw.</summary>
    public enum OwnerDrawnArea { Cell = 0, Record = 1, Header = 2, HeaderContent = 3 }

    /// <summary>A look setting the designers make; kept, and FontBold makes headers bold.</summary>
    public class GridEXFormatStyle
    {
        public TriState FontBold { get; set; }
    }

    public class GridEXEditorsControlStyle
    {
        public ButtonAppearance ButtonAppearance { get; set; }
    }

    public class GridEXBuiltInTexts
    {
        private readonly Dictionary<GridEXBuiltInText, string> texts = new Dictionary<GridEXBuiltInText, string>();

        public string this[GridEXBuiltInText text]
        {
            get { return texts.TryGetValue(text, out var s) ? s : ""; }
            set { texts[text] = value; }
        }
    }

    /// <summary>A list found by index or by key (keys compare ignoring case).</summary>
    public class GridEXKeyedList<T> : IEnumerable<T> where T : class
    {
        internal readonly List<T> Items = new List<T>();
        private readonly Func<T, string> keyOf;

        internal GridEXKeyedList(Func<T, string> keyOf) { this.keyOf = keyOf; }

        public int Count => Items.Count;
        public T this[int index] => Items[index];
        public IEnumerator<T> GetEnumerator() => Items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => Items.GetEnumerator();

        internal T Find(string key) =>
            Items.Find(x => string.Equals(keyOf(x), key, StringComparison.OrdinalIgnoreCase));
    }

    public class GridEXLayout
    {
        public string Key { get; set; }
        public string Description { get; set; }
        public bool IsCurrentLayout { get; set; }
        public string LayoutString { get; set; }
        public string DataMember { get; set; }
        public object DataSource { get; set; }
        public JanusLayoutReferenceCollection LayoutReferences { get; } = new JanusLayoutReferenceCollection();
    }

    public class GridEXLayoutCollection : List<GridEXLayout>
    {
        private readonly GridEX grid;

        internal GridEXLayoutCollection(GridEX grid) { this.grid = grid; }

        public new void AddRange(IEnumerable<GridEXLayout> layouts)
        {
            base.AddRange(layouts);
            foreach (var layout in this)
                if (layout.IsCurrentLayout) grid.LoadLayout(layout);
        }
    }

    /// <summary>A table of the grid: the root table or the rows of a DataSet relation.</summary>
    public class GridEXTable
    {
        internal GridEX Grid;
        internal GridEXTable ParentTable;
        internal DataTable BoundTable;
        internal DataRelation Relation;
        internal bool FromLayout, ColumnsFromLayout;
        private int rowHeight = -1;
        private InheritableBoolean columnHeaders = InheritableBoolean.Default;

        public GridEXTable()
        {
            Columns = new GridEXColumnCollection(this);
            ChildTables = new GridEXChildTableCollection(this);
        }

        public string Key { get; set; } = "";
        public string DataMember { get; set; } = "";
        public GridEXColumnCollection Columns { get; }
        public GridEXChildTableCollection ChildTables { get; }
        public GridEXSortKeyCollection SortKeys { get; } = new GridEXSortKeyCollection();
        public int HierarchyLevel => ParentTable == null ? 0 : ParentTable.HierarchyLevel + 1;

        /// <summary>Row height in pixels; -1 is the default height, 1 all but hides the rows.</summary>
        public int RowHeight
        {
            get { return rowHeight; }
            set { rowHeight = value; Changed(); }
        }

        public InheritableBoolean ColumnHeaders
        {
            get { return columnHeaders; }
            set { columnHeaders = value; Changed(); }
        }

        internal void Changed() { Grid?.LayoutChanged(); }

        internal List<GridEXColumn> VisibleColumns => Columns.Items.FindAll(c => c.Visible);
    }

    public class GridEXChildTableCollection : GridEXKeyedList<GridEXTable>
    {
        private readonly GridEXTable owner;

        internal GridEXChildTableCollection(GridEXTable owner) : base(t => t.Key) { this.owner = owner; }

        /// <summary>The child table with this key; one is made when there is none yet.</summary>
        public GridEXTable this[string key] => Find(key) ?? Add(new GridEXTable { Key = key });

        internal GridEXTable Add(GridEXTable table)
        {
            table.ParentTable = owner;
            table.Grid = owner.Grid;
            Items.Add(table);
            owner.Changed();
            return table;
        }
    }

    public class GridEXTableCollection : GridEXKeyedList<GridEXTable>
    {
        private readonly GridEX grid;

        internal GridEXTableCollection(GridEX grid) : base(t => t.Key) { this.grid = grid; }

        /// <summary>The table with this key anywhere in the hierarchy. For a key not there yet a
        /// loose table is made; it joins the hierarchy when data with that relation is bound.</summary>
        public GridEXTable this[string key] => Find(key) ?? grid.LooseTable(key);
    }

    public class GridEXColumn
    {
        internal GridEXTable Table;
        internal DataColumn BoundColumn;
        private string caption;
        private bool visible = true;
        private GridEXValueListItemCollection valueList;
        internal List<OwnerDrawnArea> OwnerDrawn = new List<OwnerDrawnArea>();

        public string Key { get; set; } = "";
        public string DataMember { get; set; } = "";
        public int Width { get; set; } = 100;
        public EditType EditType { get; set; }
        public bool HasValueList { get; set; }
        /// <summary>The column's cells carry a small button; a click on it raises ColumnButtonClick.</summary>
        public bool HasButton { get; set; }

        public string Caption
        {
            get { return caption ?? Key; }
            set { caption = value; Table?.Changed(); }
        }

        public bool Visible
        {
            get { return visible; }
            set { visible = value; Table?.Changed(); }
        }

        /// <summary>The values shown as texts (when HasValueList is set).</summary>
        public GridEXValueListItemCollection ValueList => valueList ?? (valueList = new GridEXValueListItemCollection());

        /// <summary>The values offered when the cell is edited (the ValueList when not set).</summary>
        public GridEXValueListItemCollection EditValueList { get; set; }

        internal string Display(object value)
        {
            if (value == null || value is DBNull) return "";
            if (HasValueList && valueList != null)
                foreach (var item in valueList)
                    if (GridEXValueListItem.Same(item.Value, value)) return item.Text;
            return Convert.ToString(value);
        }
    }

    public class GridEXColumnCollection : GridEXKeyedList<GridEXColumn>
    {
        private readonly GridEXTable owner;

        internal GridEXColumnCollection(GridEXTable owner) : base(c => c.Key) { this.owner = owner; }

        /// <summary>The column with this key; one is made when there is none yet.</summary>
        public GridEXColumn this[string key] => Find(key) ?? Add(new GridEXColumn { Key = key, DataMember = key });

        internal GridEXColumn Add(GridEXColumn column)
        {
            column.Table = owner;
            Items.Add(column);
            owner.Changed();
            return column;
        }
    }

    public class GridEXSortKey
    {
        public GridEXColumn Column { get; set; }
        public SortOrder SortOrder { get; set; }
    }

    public class GridEXSortKeyCollection : List<GridEXSortKey>
    {
    }

    public class GridEXValueListItem
    {
        public GridEXValueListItem() { }

        public GridEXValueListItem(object value, string text)
        {
            Value = value;
            Text = text;
        }

        public object Value { get; set; }
        public string Text { get; set; }

        public override string ToString() => Text;

        /// <summary>Values compare as numbers when both are numbers (a Byte cell matches an Integer item).</summary>
        internal static bool Same(object a, object b)
        {
            if (a == null || b == null || a is DBNull || b is DBNull) return Equals(a, b);
            if (IsNumber(a) && IsNumber(b)) return Convert.ToDouble(a) == Convert.ToDouble(b);
            return Equals(a, b);
        }

        private static bool IsNumber(object v) =>
            v is byte || v is sbyte || v is short || v is ushort || v is int || v is uint || v is long ||
            v is ulong || v is float || v is double || v is decimal;
    }

    public class GridEXValueListItemCollection : List<GridEXValueListItem>
    {
        /// <summary>Fills the list from the rows of a list (a DataView): value and text by field name.</summary>
        public void PopulateValueList(IList list, string valueMember, string displayMember)
        {
            Clear();
            var props = ListBindingHelper.GetListItemProperties(list);
            var valueProp = props.Find(valueMember, true);
            var textProp = props.Find(displayMember, true);
            foreach (var row in list)
                Add(new GridEXValueListItem(valueProp.GetValue(row), Convert.ToString(textProp.GetValue(row))));
        }
    }

    /// <summary>One row of the grid: a record of one of its tables.</summary>
    public class GridEXRow
    {
        internal readonly GridEX Grid;
        internal DataRowView View;

        internal GridEXRow(GridEX grid, GridEXTable table, DataRowView view, GridEXRow parent, RowType type)
        {
            Grid = grid;
            Table = table;
            View = view;
            Parent = parent;
            RowType = type;
            Cells = new GridEXCellCollection(this);
        }

        public GridEXTable Table { get; }
        public GridEXRow Parent { get; }
        public RowType RowType { get; }
        public GridEXCellCollection Cells { get; }

        /// <summary>The bound row (a DataRowView), Nothing for the empty new-record row.</summary>
        public object DataRow => View;

        public bool Expanded
        {
            get { return View != null && Grid.IsExpanded(View.Row); }
            set { Grid.SetExpanded(this, value); }
        }

        internal DataRow Row => View?.Row;
    }

    public class GridEXCell
    {
        internal GridEXCell(GridEXRow row, GridEXColumn column)
        {
            Row = row;
            Column = column;
        }

        public GridEXRow Row { get; }
        public GridEXColumn Column { get; }

        /// <summary>The cell's value in the bound row (an edit not yet ended included).</summary>
        public object Value
        {
            get
            {
                var view = Row.View;
                if (view == null || Column == null || view.Row.RowState == DataRowState.Deleted) return null;
                if (!view.Row.Table.Columns.Contains(Column.DataMember)) return null;
                return view[Column.DataMember];
            }
            set { Row.Grid.SetCellValue(Row, Column, value); }
        }
    }

    public class GridEXCellCollection
    {
        private readonly GridEXRow row;

        internal GridEXCellCollection(GridEXRow row) { this.row = row; }

        public GridEXCell this[int index] => new GridEXCell(row, row.Table.Columns[index]);
        /// <summary>The cell of the column with this key; a field of the bound row that no column
        /// shows is still read by its name.</summary>
        public GridEXCell this[string key] =>
            new GridEXCell(row, row.Table.Columns.Find(key) ?? new GridEXColumn { Key = key, DataMember = key });
        public GridEXCell this[GridEXColumn column] => new GridEXCell(row, column);
    }

    // ---- event args ----

    public class ColumnActionEventArgs : EventArgs
    {
        public ColumnActionEventArgs(GridEXColumn column) { Column = column; }
        public GridEXColumn Column { get; }
    }

    public class RowActionEventArgs : EventArgs
    {
        public RowActionEventArgs(GridEXRow row) { Row = row; }
        public GridEXRow Row { get; }
    }

    public class RowActionCancelEventArgs : CancelEventArgs
    {
        public RowActionCancelEventArgs(GridEXRow row) { Row = row; }
        public GridEXRow Row { get; }
    }

    public class EditingCellEventArgs : CancelEventArgs
    {
        public EditingCellEventArgs(GridEXColumn column) { Column = column; }

        public GridEXColumn Column { get; }
    }

    public class DropDownHideEventArgs : EventArgs
    {
        public DropDownHideEventArgs(GridEXColumn column, bool valueSelected)
        {
            Column = column;
            ValueSelected = valueSelected;
        }

        public GridEXColumn Column { get; }
        public bool ValueSelected { get; }
    }

    public class InitCustomEditEventArgs : EventArgs
    {
        public InitCustomEditEventArgs(GridEXRow row, GridEXColumn column, object value)
        {
            Row = row;
            Column = column;
            Value = value;
        }

        public GridEXRow Row { get; }
        public GridEXColumn Column { get; }
        public object Value { get; }
        /// <summary>The control the handler gives to edit the cell; the grid shows it over the cell.</summary>
        public Control EditControl { get; set; }
    }

    public class EndCustomEditEventArgs : EventArgs
    {
        public EndCustomEditEventArgs(GridEXRow row, GridEXColumn column, object value)
        {
            Row = row;
            Column = column;
            Value = value;
        }

        public GridEXRow Row { get; }
        public GridEXColumn Column { get; }
        /// <summary>The cell's value; written to the row when the handler sets DataChanged.</summary>
        public object Value { get; set; }
        public bool DataChanged { get; set; }
    }

    public class DrawGridAreaEventArgs : EventArgs
    {
        private readonly Action paintBackground;

        internal DrawGridAreaEventArgs(Graphics graphics, Rectangle bounds, Font font, Brush foreBrush,
            GridEXRow row, GridEXColumn column, OwnerDrawnArea area, Action paintBackground)
        {
            Graphics = graphics;
            Bounds = bounds;
            Font = font;
            ForeBrush = foreBrush;
            Row = row;
            Column = column;
            GridArea = area;
            this.paintBackground = paintBackground;
        }

        public Graphics Graphics { get; }
        public Rectangle Bounds { get; }
        public Font Font { get; }
        public Brush ForeBrush { get; }
        /// <summary>The row of the cell; Nothing for a column header.</summary>
        public GridEXRow Row { get; }
        public GridEXColumn Column { get; }
        public OwnerDrawnArea GridArea { get; }
        /// <summary>Set by the handler when it has drawn the area itself.</summary>
        public bool Handled { get; set; }

        public void PaintBackground() { paintBackground(); }
    }
}
