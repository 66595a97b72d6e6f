// Stand-in for the Janus GridEX grid control (Janus.Windows.GridEX.GridEX), built on a
// DataGridView in virtual mode. It shows a DataTable, a DataView or a table of a DataSet; with
// Hierarchical set, a record of a table with DataSet relations can be expanded, and the records of
// its child tables follow it, each child table under a header line of its own captions. Row,
// RowCount and GetRow(i) count the records in the order shown. Cells are edited in place (a text
// box, a list for value-list columns, the handler's own control for Custom columns, a click for
// check boxes); the edit goes into the bound row and is ended when another record is chosen or
// UpdateData is called.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Janus.Windows.GridEX
{
    /// <summary>
    /// Shows a DataTable, a DataView or a table of a DataSet, reached directly or through
    /// BindingSource chains; any other data source, such as a list of objects, leaves this stub
    /// empty, whereas Janus also binds other lists. Edits go only through DataRowView.BeginEdit,
    /// AddNew and EndEdit on the bound view.
    /// </summary>
    public class GridEX : UserControl, ISupportInitialize
    {
        private class Line
        {
            public GridEXRow Row;       // a record, or Nothing for a header line
            public GridEXTable Header;  // the table whose captions a header line shows
            public int Level;
        }

        private readonly DataGridView dgv;
        private GridEXTable rootTable;
        private readonly List<GridEXTable> looseTables = new List<GridEXTable>();
        private readonly GridEXTableCollection tables;
        private object dataSource;
        private string dataMember = "";
        private bool hierarchical;
        private DataView rootView;
        private readonly List<DataTable> watched = new List<DataTable>();
        private readonly List<Line> lines = new List<Line>();
        private readonly List<GridEXRow> records = new List<GridEXRow>();
        private readonly HashSet<DataRow> expanded = new HashSet<DataRow>();
        private GridEXRow current;
        private int lastPosition = -1;
        private GridEXColumn currentColumn;
        private DataRowView pendingEdit;
        private bool initializing, dirty, refreshQueued, syncing, clickWasCurrent;
        private GridEXLayout designTimeLayout;
        private InheritableBoolean allowAddNew, rowHeaders;
        private bool alternatingColors;

        // the cell being edited and its editor
        private GridEXRow editRow;
        private GridEXColumn editColumn;
        private Control editor;
        private bool editCustom, editEnding, listValueSelected;
        private Control editorParent;
        private Rectangle editorBounds;
        private bool editorVisible;

        public GridEX()
        {
            rootTable = new GridEXTable { Grid = this };
            tables = new GridEXTableCollection(this);
            Layouts = new GridEXLayoutCollection(this);
            dgv = new DataGridView
            {
                Dock = DockStyle.Fill,
                VirtualMode = true,
                ReadOnly = true,
                AllowUserToAddRows = false,
                AllowUserToDeleteRows = false,
                AllowUserToResizeRows = false,
                RowHeadersVisible = false,
                SelectionMode = DataGridViewSelectionMode.FullRowSelect,
                MultiSelect = false,
                BackgroundColor = SystemColors.Window,
                ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing,
            };
            dgv.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True;
            dgv.CellValueNeeded += OnCellValueNeeded;
            dgv.CellPainting += OnCellPainting;
            dgv.CurrentCellChanged += OnCurrentCellChanged;
            dgv.MouseDown += OnGridMouseDown;
            dgv.CellMouseClick += OnCellMouseClick;
            dgv.KeyDown += OnGridKeyDown;
            dgv.ColumnHeaderMouseClick += (s, e) => ToggleSort(rootTable, ColumnAt(rootTable, e.ColumnIndex));
            dgv.Scroll += (s, e) => { if (!syncing) EndCellEdit(true); };
            dgv.Click += (s, e) => OnClick(e);
            dgv.DoubleClick += (s, e) => OnDoubleClick(e);
            Controls.Add(dgv);
        }

        // ---- events the forms handle ----
        public event EventHandler SelectionChanged;
        public event EventHandler<DrawGridAreaEventArgs> DrawGridArea;
        public event EventHandler<InitCustomEditEventArgs> InitCustomEdit;
        public event EventHandler<EndCustomEditEventArgs> EndCustomEdit;
        public event EventHandler<ColumnActionEventArgs> CellValueChanged;
        public event EventHandler<ColumnActionEventArgs> CellUpdated;
        public event EventHandler<ColumnActionEventArgs> CellEdited;
        public event EventHandler<ColumnActionEventArgs> ColumnButtonClick;
        public event EventHandler<RowActionCancelEventArgs> ExpandingRow;
        public event EventHandler<RowActionEventArgs> RowExpanded;
        public event EventHandler<RowActionEventArgs> RowCollapsed;
        public event EventHandler<EditingCellEventArgs> EditingCell;
        public event EventHandler<DropDownHideEventArgs> DropDownHide;
        public event CancelEventHandler AddingRecord;
        public event CancelEventHandler UpdatingRecord;
        public event EventHandler RecordAdded;
        public event EventHandler RecordUpdated;

        // ---- look settings the designers make (kept; the marked ones are used) ----
        public bool GroupByBoxVisible { get; set; }
        /// <summary>True (the default): a click on a column's header sorts its table by it (SortKeys).</summary>
        public bool AutomaticSort { get; set; } = true;
        public HideSelection HideSelection { get; set; }
        public GridLines GridLines { get; set; }
        public GridLineStyle GridLineStyle { get; set; }
        public bool AllowColumnDrag { get; set; }
        public InheritableBoolean AllowEdit { get; set; }
        public InheritableBoolean AllowDelete { get; set; }
        public CellSelectionMode CellSelectionMode { get; set; }
        public ColumnSetNavigation ColumnSetNavigation { get; set; }
        public EnterKeyBehavior EnterKeyBehavior { get; set; }
        public FocusStyle FocusStyle { get; set; }
        public NewRowPosition NewRowPosition { get; set; }
        public bool RecordNavigator { get; set; }
        public AlphaMode DefaultForeColorAlphaMode { get; set; }
        public GridEXBuiltInTexts BuiltInTexts { get; } = new GridEXBuiltInTexts();
        public GridEXEditorsControlStyle EditorsControlStyle { get; } = new GridEXEditorsControlStyle();
        /// <summary>FontBold = True makes the header captions bold.</summary>
        public GridEXFormatStyle HeaderFormatStyle { get; } = new GridEXFormatStyle();
        public GridEXLayoutCollection Layouts { get; }

        /// <summary>True: a new-record line at the bottom; what is typed into it is added to the data.</summary>
        public InheritableBoolean AllowAddNew
        {
            get { return allowAddNew; }
            set { allowAddNew = value; LayoutChanged(); }
        }

        public InheritableBoolean RowHeaders
        {
            get { return rowHeaders; }
            set { rowHeaders = value; dgv.RowHeadersVisible = value == InheritableBoolean.True; }
        }

        public bool AlternatingColors
        {
            get { return alternatingColors; }
            set
            {
                alternatingColors = value;
                // The alternating colour is fixed in this stub; Janus takes the look of alternate
                // rows from the grid's AlternatingRowFormatStyle, which this class does not offer.
                dgv.AlternatingRowsDefaultCellStyle.BackColor = value ? Color.FromArgb(240, 244, 250) : Color.Empty;
            }
        }

        /// <summary>The layout the designer made; its string is read when the stand-in can read it.</summary>
        public GridEXLayout DesignTimeLayout
        {
            get { return designTimeLayout; }
            set { designTimeLayout = value; if (value != null) LoadLayout(value); }
        }

        public bool Hierarchical
        {
            get { return hierarchical; }
            set { hierarchical = value; Bind(); }
        }

        // ---- data ----
        public object DataSource
        {
            get { return dataSource; }
            set { dataSource = value; Bind(); }
        }

        public string DataMember
        {
            get { return dataMember; }
            set { dataMember = value ?? ""; Bind(); }
        }

        public void SetDataBinding(object dataSource, string dataMember)
        {
            this.dataMember = dataMember ?? "";
            DataSource = dataSource;
        }

        public GridEXTable RootTable => rootTable;

        /// <summary>Every table of the hierarchy, the root table first.</summary>
        public GridEXTableCollection Tables
        {
            get
            {
                tables.Items.Clear();
                CollectTables(rootTable, tables.Items);
                return tables;
            }
        }

        public EditMode EditMode
        {
            get { return editRow != null ? EditMode.InCell : EditMode.None; }
            set { if (value == EditMode.None) EndCellEdit(true); }
        }

        /// <summary>The column of the current cell (the one last clicked or edited).</summary>
        public GridEXColumn CurrentColumn => currentColumn;

        /// <summary>The position of the current record, -1 when there is none.</summary>
        public int Row
        {
            get { EnsureLines(); return current == null ? -1 : records.IndexOf(current); }
            set { EnsureLines(); if (value >= 0 && value < records.Count) SetCurrent(records[value]); }
        }

        /// <summary>The number of records shown (expanded child records included, the new-record line not).</summary>
        public int RowCount
        {
            get { EnsureLines(); return records.Count(r => r.RowType == RowType.Record); }
        }

        public GridEXRow GetRow()
        {
            EnsureLines();
            return current;
        }

        public GridEXRow GetRow(int position)
        {
            EnsureLines();
            return position >= 0 && position < records.Count ? records[position] : null;
        }

        public void MoveTo(GridEXRow row)
        {
            var found = row == null ? null : Refind(row);
            if (found != null) SetCurrent(found);
        }

        public object GetValue(string columnKey) => GetRow()?.Cells[columnKey].Value;

        /// <summary>Ends the cell's edit and writes the current record's edit into its data row.</summary>
        public void UpdateData()
        {
            CommitRecord();
        }

        /// <summary>What the mouse is over.</summary>
        public GridArea HitTest()
        {
            var hit = HitAtMouse(out var line);
            if (hit.Type == DataGridViewHitTestType.ColumnHeader) return GridArea.ColumnHeader;
            if (hit.Type != DataGridViewHitTestType.Cell || line == null) return GridArea.None;
            if (line.Row == null) return GridArea.ColumnHeader;
            if (hit.ColumnIndex == 0) return GridArea.ExpandGlyph;
            return ColumnAt(line.Row.Table, hit.ColumnIndex) != null ? GridArea.Cell : GridArea.None;
        }

        /// <summary>The column under the mouse, Nothing when there is none.</summary>
        public GridEXColumn ColumnFromPoint()
        {
            var hit = HitAtMouse(out var line);
            if (hit.Type == DataGridViewHitTestType.ColumnHeader) return ColumnAt(rootTable, hit.ColumnIndex);
            if (hit.Type != DataGridViewHitTestType.Cell || line == null) return null;
            return ColumnAt(line.Row?.Table ?? line.Header, hit.ColumnIndex);
        }

        void ISupportInitialize.BeginInit() { initializing = true; }

        void ISupportInitialize.EndInit()
        {
            initializing = false;
            Bind();
        }

        // ---- layout and binding ----

        internal void LoadLayout(GridEXLayout layout)
        {
            var table = GridEXLayoutReader.Read(layout.LayoutString);
            if (table == null) return;
            rootTable = table;
            table.Grid = this;
            SetGrid(table);
            looseTables.Clear();
            Bind();
        }

        private void SetGrid(GridEXTable table)
        {
            table.Grid = this;
            foreach (var column in table.Columns) column.Table = table;
            foreach (var child in table.ChildTables) SetGrid(child);
        }

        internal GridEXTable LooseTable(string key)
        {
            var table = looseTables.Find(t => Same(t.Key, key));
            if (table == null) looseTables.Add(table = new GridEXTable { Key = key, Grid = this });
            return table;
        }

        private static void CollectTables(GridEXTable table, List<GridEXTable> into)
        {
            into.Add(table);
            foreach (var child in table.ChildTables) CollectTables(child, into);
        }

        private static bool Same(string a, string b) =>
            !string.IsNullOrEmpty(a) && string.Equals(a, b, StringComparison.OrdinalIgnoreCase);

        private void Bind()
        {
            if (initializing) return;
            EndCellEdit(false);
            Unwatch();
            rootView = null;
            pendingEdit = null;
            var source = dataSource;
            var member = dataMember;
            while (source is BindingSource bs)
            {
                if (string.IsNullOrEmpty(member)) member = bs.DataMember;
                source = bs.DataSource;
            }
            if (string.IsNullOrEmpty(member)) member = rootTable.DataMember;
            if (source is DataSet ds)
            {
                var table = !string.IsNullOrEmpty(member) && ds.Tables.Contains(member) ? ds.Tables[member]
                    : ds.Tables.Count > 0 ? ds.Tables[0] : null;
                rootView = table?.DefaultView;
            }
            else if (source is DataTable dt) rootView = dt.DefaultView;
            else if (source is DataView dv) rootView = dv;

            if (rootView != null)
            {
                var table = rootView.Table;
                if (string.IsNullOrEmpty(rootTable.Key)) rootTable.Key = table.TableName;
                BindTable(rootTable, table, null);
                Watch(table);
            }
            expanded.Clear();
            current = null;
            lastPosition = 0;
            dirty = true;
            if (IsHandleCreated) RefreshView();
            else
            {
                EnsureLines();
                if (records.Count > 0) SetCurrent(records[0]);
            }
        }

        private void BindTable(GridEXTable table, DataTable data, DataRelation relation)
        {
            table.Grid = this;
            table.BoundTable = data;
            table.Relation = relation;
            if (!table.ColumnsFromLayout) GenerateColumns(table, data);
            foreach (var column in table.Columns)
            {
                column.Table = table;
                if (string.IsNullOrEmpty(column.DataMember)) column.DataMember = column.Key;
                column.BoundColumn = data.Columns.Contains(column.DataMember) ? data.Columns[column.DataMember] : null;
            }
            foreach (var child in table.ChildTables) child.Relation = null;
            if (!hierarchical) return;
            foreach (DataRelation r in data.ChildRelations)
            {
                bool Matches(GridEXTable t) => Same(t.DataMember, r.RelationName) || Same(t.DataMember, r.ChildTable.TableName)
                    || Same(t.Key, r.RelationName) || Same(t.Key, r.ChildTable.TableName);
                var child = table.ChildTables.Items.Find(Matches);
                if (child == null)
                {
                    var loose = looseTables.Find(Matches);
                    if (loose != null)
                    {
                        looseTables.Remove(loose);
                        child = table.ChildTables.Add(loose);
                    }
                    else if (!table.FromLayout)
                        child = table.ChildTables.Add(new GridEXTable { Key = r.RelationName, DataMember = r.RelationName });
                }
                if (child != null && child.Relation == null) BindTable(child, r.ChildTable, r);
            }
        }

        /// <summary>One column per data column, in the data's order; columns made earlier by key keep their settings.</summary>
        private static void GenerateColumns(GridEXTable table, DataTable data)
        {
            var old = table.Columns.Items.ToList();
            table.Columns.Items.Clear();
            foreach (DataColumn dc in data.Columns)
            {
                var column = old.Find(c => Same(c.DataMember, dc.ColumnName) || Same(c.Key, dc.ColumnName))
                    ?? new GridEXColumn { Key = dc.ColumnName, DataMember = dc.ColumnName };
                old.Remove(column);
                table.Columns.Items.Add(column);
            }
            table.Columns.Items.AddRange(old);
        }

        private void Watch(DataTable table)
        {
            var all = table.DataSet != null ? table.DataSet.Tables.Cast<DataTable>() : new[] { table };
            foreach (var t in all)
            {
                t.RowChanged += OnDataChanged;
                t.RowDeleted += OnDataChanged;
                t.TableCleared += OnTableCleared;
                t.ColumnChanged += OnColumnChanged;
                watched.Add(t);
            }
            rootView.ListChanged += OnListChanged;
        }

        private void Unwatch()
        {
            foreach (var t in watched)
            {
                t.RowChanged -= OnDataChanged;
                t.RowDeleted -= OnDataChanged;
                t.TableCleared -= OnTableCleared;
                t.ColumnChanged -= OnColumnChanged;
            }
            watched.Clear();
            if (rootView != null) rootView.ListChanged -= OnListChanged;
        }

        private void OnDataChanged(object sender, DataRowChangeEventArgs e) { DataChanged(); }
        private void OnTableCleared(object sender, DataTableClearEventArgs e) { DataChanged(); }
        private void OnListChanged(object sender, ListChangedEventArgs e) { DataChanged(); }
        private void OnColumnChanged(object sender, DataColumnChangeEventArgs e) { dgv.Invalidate(); }

        private void DataChanged()
        {
            dirty = true;
            QueueRefresh();
        }

        /// <summary>A table or column setting changed: show it.</summary>
        internal void LayoutChanged()
        {
            if (rootView == null) return;
            dirty = true;
            QueueRefresh();
        }

        private void QueueRefresh()
        {
            if (refreshQueued || !IsHandleCreated) return;
            refreshQueued = true;
            BeginInvoke(new Action(() => { refreshQueued = false; RefreshView(); }));
        }

        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
            dirty = true;
            RefreshView();
        }

        protected override void OnInvalidated(InvalidateEventArgs e)
        {
            base.OnInvalidated(e);
            dgv.Invalidate();
        }

        protected override void OnLeave(EventArgs e)
        {
            if (editor is ComboBox list && list.DroppedDown) return;
            EndCellEdit(true);
            CommitRecord();
            base.OnLeave(e);
        }

        // ---- the lines shown ----

        private void EnsureLines()
        {
            if (!dirty) return;
            dirty = false;
            var keepRow = current?.Row;
            var keepTable = current?.Table;
            var keepNew = current != null && current.View == null;
            lines.Clear();
            records.Clear();
            if (rootView != null)
            {
                foreach (var view in Sorted(rootTable, rootView)) AddRecord(rootTable, view, null, 0);
                if (allowAddNew == InheritableBoolean.True && !records.Any(r => r.RowType == RowType.NewRecord))
                {
                    var row = new GridEXRow(this, rootTable, null, null, RowType.NewRecord);
                    records.Add(row);
                    lines.Add(new Line { Row = row });
                }
            }
            current = keepNew ? records.Find(r => r.View == null)
                : keepRow == null ? null : records.Find(r => r.Row == keepRow && r.Table == keepTable);
            // As soon as a grid holds rows, one of them is current.
            if (current == null && records.Count > 0) current = records[Math.Max(0, Math.Min(lastPosition, records.Count - 1))];
            QueueRefresh();
        }

        private void AddRecord(GridEXTable table, DataRowView view, GridEXRow parent, int level)
        {
            var row = new GridEXRow(this, table, view, parent, view.IsNew ? RowType.NewRecord : RowType.Record);
            records.Add(row);
            lines.Add(new Line { Row = row, Level = level });
            if (!expanded.Contains(view.Row)) return;
            foreach (var child in table.ChildTables.Where(t => t.Relation != null))
            {
                var childRows = view.CreateChildView(child.Relation);
                if (childRows.Count == 0) continue;
                if (child.ColumnHeaders != InheritableBoolean.False)
                    lines.Add(new Line { Header = child, Level = level + 1 });
                foreach (var childView in Sorted(child, childRows)) AddRecord(child, childView, row, level + 1);
            }
        }

        /// <summary>The rows in the order of the table's SortKeys (a record being added stays last).</summary>
        private static IEnumerable<DataRowView> Sorted(GridEXTable table, DataView rows)
        {
            var list = rows.Cast<DataRowView>();
            var keys = table.SortKeys.Where(k => k.Column?.BoundColumn != null && k.SortOrder != SortOrder.None).ToList();
            if (keys.Count == 0) return list;
            var sorted = list.OrderBy(v => v.IsNew);
            foreach (var key in keys)
            {
                Func<DataRowView, object> value = v => v[key.Column.BoundColumn.ColumnName];
                sorted = key.SortOrder == SortOrder.Ascending ? sorted.ThenBy(value, SortValues) : sorted.ThenByDescending(value, SortValues);
            }
            return sorted;
        }

        private static readonly IComparer<object> SortValues = Comparer<object>.Create((a, b) =>
            a is DBNull ? (b is DBNull ? 0 : -1) : b is DBNull ? 1 : Comparer.Default.Compare(a, b));

        private void ToggleSort(GridEXTable table, GridEXColumn column)
        {
            if (!AutomaticSort || table == null || column == null) return;
            var key = table.SortKeys.Find(k => k.Column == column);
            if (key != null) key.SortOrder = key.SortOrder == SortOrder.Ascending ? SortOrder.Descending : SortOrder.Ascending;
            else
            {
                table.SortKeys.Clear();
                table.SortKeys.Add(new GridEXSortKey { Column = column, SortOrder = SortOrder.Ascending });
            }
            dirty = true;
            RefreshView();
        }

        private void RefreshView()
        {
            EnsureLines();
            syncing = true;
            try
            {
                var maxColumns = Math.Max(rootTable.VisibleColumns.Count,
                    lines.Select(l => (l.Row?.Table ?? l.Header).VisibleColumns.Count).DefaultIfEmpty(0).Max());
                var maxLevel = lines.Select(l => l.Level).DefaultIfEmpty(0).Max();
                while (dgv.Columns.Count > maxColumns + 1) dgv.Columns.RemoveAt(dgv.Columns.Count - 1);
                while (dgv.Columns.Count < maxColumns + 1)
                    dgv.Columns.Add(new DataGridViewTextBoxColumn { SortMode = DataGridViewColumnSortMode.NotSortable });
                dgv.Columns[0].Visible = HasChildTables(rootTable);
                dgv.Columns[0].Width = 16 + 14 * maxLevel;
                var shown = lines.Select(l => l.Row?.Table ?? l.Header).Append(rootTable).Distinct().ToList();
                for (int j = 1; j < dgv.Columns.Count; j++)
                {
                    dgv.Columns[j].HeaderText = ColumnAt(rootTable, j)?.Caption ?? "";
                    // one width serves every table: the widest of their j-th columns
                    dgv.Columns[j].Width = Math.Max(shown.Select(t => ColumnAt(t, j)?.Width ?? 0).Max(), 20);
                }
                dgv.ColumnHeadersVisible = rootTable.ColumnHeaders != InheritableBoolean.False;
                dgv.ColumnHeadersDefaultCellStyle.Font =
                    HeaderFormatStyle.FontBold == TriState.True ? new Font(Font, FontStyle.Bold) : Font;
                dgv.ColumnHeadersHeight = CaptionLines(rootTable) * Font.Height + 8;
                dgv.RowCount = lines.Count;
                for (int i = 0; i < lines.Count; i++)
                {
                    var dgvRow = dgv.Rows[i];
                    dgvRow.MinimumHeight = 2;
                    var height = LineHeight(lines[i]);
                    if (dgvRow.Height != height) dgvRow.Height = height;
                }
                ShowCurrent();
            }
            finally { syncing = false; }
            dgv.Invalidate();
            if (current == null && records.Count > 0)
                SetCurrent(records[Math.Max(0, Math.Min(lastPosition, records.Count - 1))]);
        }

        private int LineHeight(Line line)
        {
            if (line.Row == null) return CaptionLines(line.Header) * Font.Height + 6;
            var set = line.Row.Table.RowHeight;
            return set > 0 ? Math.Max(set, 2) : Font.Height + 7;
        }

        private static int CaptionLines(GridEXTable table) =>
            table.VisibleColumns.Select(c => c.Caption.Split('\n').Length).DefaultIfEmpty(1).Max();

        private bool HasChildTables(GridEXTable table) => hierarchical && table.ChildTables.Any(t => t.Relation != null);

        private static GridEXColumn ColumnAt(GridEXTable table, int dgvColumn)
        {
            if (table == null || dgvColumn < 1) return null;
            var visible = table.VisibleColumns;
            return dgvColumn <= visible.Count ? visible[dgvColumn - 1] : null;
        }

        private GridEXRow Refind(GridEXRow row)
        {
            EnsureLines();
            if (records.Contains(row)) return row;
            return row.Row == null ? null : records.Find(r => r.Row == row.Row && r.Table == row.Table);
        }

        private void SetCurrent(GridEXRow row)
        {
            if (row == current)
            {
                ShowCurrent();
                return;
            }
            EndCellEdit(true);
            if (pendingEdit != null && row?.View != pendingEdit)
            {
                CommitRecord();
                row = Refind(row) ?? (records.Count > 0 ? records[0] : null);
            }
            current = row;
            lastPosition = records.IndexOf(row);
            ShowCurrent();
            SelectionChanged?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>Puts the grid's current cell on the current record.</summary>
        private void ShowCurrent()
        {
            if (current == null || !IsHandleCreated) return;
            var index = lines.FindIndex(l => l.Row == current);
            if (index < 0 || index >= dgv.RowCount) return;
            var column = dgv.CurrentCell != null && dgv.CurrentCell.ColumnIndex > 0 ? dgv.CurrentCell.ColumnIndex : 1;
            if (column >= dgv.Columns.Count) column = dgv.Columns.Count - 1;
            var was = syncing;
            syncing = true;
            try { dgv.CurrentCell = dgv[column, index]; }
            catch (InvalidOperationException) { }
            finally { syncing = was; }
        }

        internal bool IsExpanded(DataRow row) => expanded.Contains(row);

        internal void SetExpanded(GridEXRow row, bool value)
        {
            if (row.View == null || !HasChildTables(row.Table) || value == expanded.Contains(row.Row)) return;
            if (value)
            {
                var e = new RowActionCancelEventArgs(row);
                ExpandingRow?.Invoke(this, e);
                if (e.Cancel) return;
                expanded.Add(row.Row);
            }
            else expanded.Remove(row.Row);
            dirty = true;
            if (IsHandleCreated) RefreshView();
            else EnsureLines();
            if (value) RowExpanded?.Invoke(this, new RowActionEventArgs(row));
            else RowCollapsed?.Invoke(this, new RowActionEventArgs(row));
        }

        // ---- editing ----

        private static bool IsCheckBox(GridEXColumn column) => column.BoundColumn?.DataType == typeof(bool);

        private bool CanEdit(GridEXRow row, GridEXColumn column)
        {
            var dc = column?.BoundColumn;
            return row != null && dc != null && AllowEdit != InheritableBoolean.False && column.EditType != EditType.NoEdit
                && !dc.ReadOnly && !dc.AutoIncrement && (row.View != null || row.RowType == RowType.NewRecord);
        }

        /// <summary>Writes a value into the row's edit and raises CellValueChanged and CellUpdated.</summary>
        internal void SetCellValue(GridEXRow row, GridEXColumn column, object value)
        {
            var dc = column?.BoundColumn;
            if (row == null || dc == null) return;
            if (value == null) value = DBNull.Value;
            else if (!(value is DBNull) && value.GetType() != dc.DataType) value = Convert.ChangeType(value, dc.DataType);
            if (Equals(new GridEXCell(row, column).Value, value)) return;
            var view = row.View;
            if (view == null)
            {
                if (rootView == null) return;
                row.View = view = rootView.AddNew();
            }
            else if (!view.IsEdit && !view.IsNew) view.BeginEdit();
            pendingEdit = view;
            view[dc.ColumnName] = value;
            dgv.Invalidate();
            CellValueChanged?.Invoke(this, new ColumnActionEventArgs(column));
            CellUpdated?.Invoke(this, new ColumnActionEventArgs(column));
        }

        /// <summary>Ends the record's edit: AddingRecord/UpdatingRecord may cancel it (the edit is
        /// then dropped), else it is written and RecordAdded/RecordUpdated follow.</summary>
        private bool CommitRecord()
        {
            var view = pendingEdit;
            if (view == null) return true;
            pendingEdit = null;
            var isNew = view.IsNew;
            var e = new CancelEventArgs();
            (isNew ? AddingRecord : UpdatingRecord)?.Invoke(this, e);
            if (e.Cancel) view.CancelEdit();
            else view.EndEdit();
            DataChanged();
            if (!e.Cancel) (isNew ? RecordAdded : RecordUpdated)?.Invoke(this, EventArgs.Empty);
            return !e.Cancel;
        }

        private void BeginCellEdit(GridEXRow row, GridEXColumn column)
        {
            EndCellEdit(true);
            if (!CanEdit(row, column)) return;
            var value = new GridEXCell(row, column).Value;
            var editing = new EditingCellEventArgs(column);
            EditingCell?.Invoke(this, editing);
            if (editing.Cancel) return;
            var lineIndex = lines.FindIndex(l => l.Row == row);
            var dgvColumn = row.Table.VisibleColumns.IndexOf(column) + 1;
            if (lineIndex < 0 || dgvColumn < 1) return;
            var bounds = dgv.GetCellDisplayRectangle(dgvColumn, lineIndex, false);
            editRow = row;
            editColumn = column;
            editCustom = false;
            if (column.EditType == EditType.Custom)
            {
                var init = new InitCustomEditEventArgs(row, column, value);
                InitCustomEdit?.Invoke(this, init);
                if (init.EditControl == null)
                {
                    editRow = null;
                    return;
                }
                editor = init.EditControl;
                editCustom = true;
                editorParent = editor.Parent;
                editorBounds = editor.Bounds;
                editorVisible = editor.Visible;
            }
            else if ((column.EditValueList ?? (column.HasValueList ? column.ValueList : null)) is GridEXValueListItemCollection list)
            {
                var combo = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Font = Font };
                foreach (var item in list)
                {
                    combo.Items.Add(item);
                    if (GridEXValueListItem.Same(item.Value, value)) combo.SelectedItem = item;
                }
                listValueSelected = false;
                combo.SelectionChangeCommitted += (s, e) =>
                {
                    listValueSelected = true;
                    SetCellValue(editRow, editColumn, ((GridEXValueListItem)combo.SelectedItem).Value);
                };
                combo.DropDownClosed += (s, e) =>
                {
                    DropDownHide?.Invoke(this, new DropDownHideEventArgs(column, listValueSelected));
                    BeginInvoke(new Action(() => EndCellEdit(true)));
                };
                editor = combo;
            }
            else
            {
                var box = new TextBox { Text = Convert.ToString(value), Font = Font };
                box.KeyDown += (s, e) =>
                {
                    if (e.KeyCode == Keys.Enter) EndCellEdit(true);
                    else if (e.KeyCode == Keys.Escape) EndCellEdit(false);
                };
                editor = box;
            }
            syncing = true; // adding a list control rebinds the DataGridView under Mono, which moves its current cell
            try { Controls.Add(editor); }
            finally { syncing = false; }
            ShowCurrent();
            bounds.Offset(dgv.Location);
            editor.Bounds = bounds;
            editor.Visible = true;
            editor.BringToFront();
            editor.Leave += OnEditorLeave;
            editor.Focus();
            if (editor is ComboBox dropDown) dropDown.DroppedDown = true;
        }

        private void OnEditorLeave(object sender, EventArgs e)
        {
            if (sender is ComboBox combo && combo.DroppedDown) return;
            EndCellEdit(true);
        }

        private void EndCellEdit(bool commit)
        {
            if (editRow == null || editEnding) return;
            editEnding = true;
            var row = editRow;
            var column = editColumn;
            var control = editor;
            try
            {
                control.Leave -= OnEditorLeave;
                if (editCustom)
                {
                    if (commit)
                    {
                        var end = new EndCustomEditEventArgs(row, column, new GridEXCell(row, column).Value);
                        EndCustomEdit?.Invoke(this, end);
                        if (end.DataChanged) SetCellValue(row, column, end.Value);
                    }
                    control.Visible = false;
                    Controls.Remove(control);
                    if (editorParent != null) editorParent.Controls.Add(control);
                    control.Bounds = editorBounds;
                    control.Visible = editorVisible;
                }
                else
                {
                    if (commit && control is TextBox box)
                    {
                        object value = box.Text;
                        var type = column.BoundColumn.DataType;
                        if (box.Text.Length == 0) value = DBNull.Value;
                        else if (type != typeof(string))
                        {
                            try { value = Convert.ChangeType(box.Text, type); }
                            catch (Exception ex) when (ex is FormatException || ex is OverflowException) { value = null; }
                        }
                        if (value != null) SetCellValue(row, column, value);
                    }
                    control.Visible = false;
                    Controls.Remove(control);
                    control.Dispose();
                }
                editRow = null;
                editor = null;
                if (commit) CellEdited?.Invoke(this, new ColumnActionEventArgs(column));
            }
            finally
            {
                editRow = null;
                editEnding = false;
            }
            dgv.Focus();
        }

        private void ToggleCheckBox(GridEXRow row, GridEXColumn column)
        {
            var editing = new EditingCellEventArgs(column);
            EditingCell?.Invoke(this, editing);
            if (editing.Cancel) return;
            var value = new GridEXCell(row, column).Value;
            SetCellValue(row, column, !(value is bool b && b));
            CellEdited?.Invoke(this, new ColumnActionEventArgs(column));
        }

        // ---- the DataGridView's events ----

        private const int ButtonWidth = 16;

        private Line LineAt(int index) => index >= 0 && index < lines.Count ? lines[index] : null;

        private DataGridView.HitTestInfo HitAtMouse(out Line line)
        {
            var p = dgv.PointToClient(MousePosition);
            var hit = dgv.HitTest(p.X, p.Y);
            line = hit.Type == DataGridViewHitTestType.Cell ? LineAt(hit.RowIndex) : null;
            return hit;
        }

        private void OnCellValueNeeded(object sender, DataGridViewCellValueEventArgs e)
        {
            var line = LineAt(e.RowIndex);
            if (line == null || e.ColumnIndex == 0) return;
            if (line.Row == null)
            {
                e.Value = ColumnAt(line.Header, e.ColumnIndex)?.Caption;
                return;
            }
            var column = ColumnAt(line.Row.Table, e.ColumnIndex);
            e.Value = column == null || IsCheckBox(column) ? "" : column.Display(new GridEXCell(line.Row, column).Value);
        }

        private void OnCurrentCellChanged(object sender, EventArgs e)
        {
            if (syncing || dgv.CurrentCell == null) return;
            var line = LineAt(dgv.CurrentCell.RowIndex);
            if (line == null) return;
            currentColumn = ColumnAt(line.Row?.Table ?? line.Header, dgv.CurrentCell.ColumnIndex) ?? currentColumn;
            if (line.Row == null) BeginInvoke(new Action(ShowCurrent)); // a header line can't be current
            else if (line.Row != current) SetCurrent(line.Row);
        }

        private void OnGridMouseDown(object sender, MouseEventArgs e)
        {
            var hit = dgv.HitTest(e.X, e.Y);
            clickWasCurrent = dgv.CurrentCell != null && dgv.CurrentCell.RowIndex == hit.RowIndex
                && dgv.CurrentCell.ColumnIndex == hit.ColumnIndex;
            EndCellEdit(true);
        }

        private void OnCellMouseClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            if (e.Button != MouseButtons.Left) return;
            var line = LineAt(e.RowIndex);
            if (line == null) return;
            if (line.Row == null)
            {
                ToggleSort(line.Header, ColumnAt(line.Header, e.ColumnIndex));
                return;
            }
            var row = Refind(line.Row);
            if (row == null) return;
            if (e.ColumnIndex == 0)
            {
                row.Expanded = !row.Expanded;
                return;
            }
            var column = ColumnAt(row.Table, e.ColumnIndex);
            if (column == null) return;
            currentColumn = column;
            if (column.HasButton && e.X >= dgv.Columns[e.ColumnIndex].Width - ButtonWidth)
                ColumnButtonClick?.Invoke(this, new ColumnActionEventArgs(column));
            else if (IsCheckBox(column))
            {
                if (CanEdit(row, column)) ToggleCheckBox(row, column);
            }
            else if (clickWasCurrent) BeginCellEdit(row, column);
        }

        private void OnGridKeyDown(object sender, KeyEventArgs e)
        {
            if (current == null || currentColumn == null || editRow != null) return;
            if (e.KeyCode == Keys.F2 || (e.KeyCode == Keys.Space && IsCheckBox(currentColumn)))
            {
                if (IsCheckBox(currentColumn)) { if (CanEdit(current, currentColumn)) ToggleCheckBox(current, currentColumn); }
                else BeginCellEdit(current, currentColumn);
                e.Handled = true;
            }
            else if (e.KeyCode == Keys.Delete && AllowDelete == InheritableBoolean.True && current.View != null)
            {
                if (current.View.IsNew) current.View.CancelEdit();
                else current.View.Delete();
                pendingEdit = null;
                e.Handled = true;
            }
        }

        private void OnCellPainting(object sender, DataGridViewCellPaintingEventArgs e)
        {
            var selected = (e.State & DataGridViewElementStates.Selected) != 0;
            if (e.RowIndex < 0)
            {
                var header = ColumnAt(rootTable, e.ColumnIndex);
                if (header != null && header.OwnerDrawn.Contains(OwnerDrawnArea.Header))
                    RaiseDraw(e, null, header, OwnerDrawnArea.Header, false);
                return;
            }
            var line = LineAt(e.RowIndex);
            if (line == null) return;
            if (line.Row == null)
            {
                PaintBack(e, SystemColors.Control);
                var caption = ColumnAt(line.Header, e.ColumnIndex)?.Caption;
                if (caption != null)
                    using (var bold = new Font(Font, FontStyle.Bold))
                        e.Graphics.DrawString(caption, bold, SystemBrushes.ControlText, e.CellBounds.X + 2, e.CellBounds.Y + 3);
                e.Handled = true;
                return;
            }
            if (e.ColumnIndex == 0)
            {
                PaintBack(e, e.CellStyle.BackColor);
                if (HasChildTables(line.Row.Table) && e.CellBounds.Height > 8)
                {
                    var box = new Rectangle(e.CellBounds.X + 3 + 14 * line.Level, e.CellBounds.Y + (e.CellBounds.Height - 9) / 2, 8, 8);
                    e.Graphics.FillRectangle(SystemBrushes.Window, box);
                    e.Graphics.DrawRectangle(SystemPens.ControlDark, box);
                    e.Graphics.DrawLine(SystemPens.ControlText, box.X + 2, box.Y + 4, box.X + 6, box.Y + 4);
                    if (!line.Row.Expanded) e.Graphics.DrawLine(SystemPens.ControlText, box.X + 4, box.Y + 2, box.X + 4, box.Y + 6);
                }
                e.Handled = true;
                return;
            }
            var column = ColumnAt(line.Row.Table, e.ColumnIndex);
            if (column == null)
            {
                PaintBack(e, e.CellStyle.BackColor);
                e.Handled = true;
                return;
            }
            foreach (var area in column.OwnerDrawn)
                if ((area == OwnerDrawnArea.Cell || area == OwnerDrawnArea.Record) && RaiseDraw(e, line.Row, column, area, selected))
                    return;
            if (column.HasButton)
            {
                PaintBack(e, selected ? e.CellStyle.SelectionBackColor : e.CellStyle.BackColor);
                var r = e.CellBounds;
                TextRenderer.DrawText(e.Graphics, Convert.ToString(e.FormattedValue), Font,
                    new Rectangle(r.X + 2, r.Y, r.Width - ButtonWidth - 4, r.Height),
                    selected ? e.CellStyle.SelectionForeColor : e.CellStyle.ForeColor, TextFormatFlags.VerticalCenter);
                ControlPaint.DrawButton(e.Graphics, r.Right - ButtonWidth, r.Y + 1, ButtonWidth - 1, r.Height - 3, ButtonState.Normal);
                e.Handled = true;
            }
            else if (IsCheckBox(column))
            {
                PaintBack(e, selected ? e.CellStyle.SelectionBackColor : e.CellStyle.BackColor);
                var value = new GridEXCell(line.Row, column).Value;
                var size = Math.Min(13, e.CellBounds.Height - 2);
                if (size > 4)
                    ControlPaint.DrawCheckBox(e.Graphics, e.CellBounds.X + (e.CellBounds.Width - size) / 2,
                        e.CellBounds.Y + (e.CellBounds.Height - size) / 2, size, size,
                        value is bool b && b ? ButtonState.Checked : ButtonState.Normal);
                e.Handled = true;
            }
        }

        private bool RaiseDraw(DataGridViewCellPaintingEventArgs e, GridEXRow row, GridEXColumn column, OwnerDrawnArea area, bool selected)
        {
            if (DrawGridArea == null) return false;
            var back = row == null ? SystemColors.Control : selected ? e.CellStyle.SelectionBackColor : e.CellStyle.BackColor;
            var fore = row == null ? SystemColors.ControlText : selected ? e.CellStyle.SelectionForeColor : e.CellStyle.ForeColor;
            var state = e.Graphics.Save();
            e.Graphics.SetClip(e.CellBounds);
            try
            {
                using (var brush = new SolidBrush(fore))
                {
                    var args = new DrawGridAreaEventArgs(e.Graphics, e.CellBounds, Font, brush, row, column, area, () => PaintBack(e, back));
                    DrawGridArea(this, args);
                    e.Handled = args.Handled;
                }
            }
            finally { e.Graphics.Restore(state); }
            return e.Handled;
        }

        private void PaintBack(DataGridViewCellPaintingEventArgs e, Color back)
        {
            var r = e.CellBounds;
            using (var brush = new SolidBrush(back)) e.Graphics.FillRectangle(brush, r);
            using (var pen = new Pen(dgv.GridColor))
            {
                e.Graphics.DrawLine(pen, r.Left, r.Bottom - 1, r.Right - 1, r.Bottom - 1);
                e.Graphics.DrawLine(pen, r.Right - 1, r.Top, r.Right - 1, r.Bottom - 1);
            }
        }
    }
}
