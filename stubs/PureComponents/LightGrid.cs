// Stand-in for the vendor library PureComponents.EntrySet (namespace
// PureComponents.EntrySet.Lists): LightGrid, a data grid that wraps a DataGridView, with a
// header line, a simple filter row, a status line, and the style and localization objects the
// designers set.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace PureComponents.EntrySet.Lists
{
    public enum LightGridSelectionMode { Cell, FullRow }
    public enum LightGridStatusRowMode { Manual, Automatic }
    public enum LightGridTrackingMode { None, EntireListTracking }
    public enum LightGridTotalRowFunction { None, Max }
    public enum SortDirection { Ascending, Descending }
    /// <summary>The kind of data in a bound column.</summary>
    public enum LightGridColumnDataType { Text, Number, Date, Boolean, Other }

    public class LightGridImageResources { }
    public class LightGridLocalizationEditorValidation { }
    public class LightGridLocalizationFilterMenu { public string FxRow { get; set; } = "Fx Row"; }
    public class LightGridLocalizationFilterRow { }
    public class LightGridLocalizationListNavigatorRow { }
    public class LightGridLocalizationTotalRow { }

    public class LightGridLocalization
    {
        public LightGridLocalizationEditorValidation EditorValidation { get; set; } = new LightGridLocalizationEditorValidation();
        public LightGridLocalizationFilterMenu FilterMenu { get; set; } = new LightGridLocalizationFilterMenu();
        public LightGridLocalizationFilterRow FilterRow { get; set; } = new LightGridLocalizationFilterRow();
        public LightGridLocalizationListNavigatorRow ListNavigatorRow { get; set; } = new LightGridLocalizationListNavigatorRow();
        public LightGridLocalizationTotalRow TotalRow { get; set; } = new LightGridLocalizationTotalRow();
    }

    public class LightGridBackgroundStyle { }
    public class LightGridBandStyle { }
    public class LightGridColumnHeaderStyle { }
    public class LightGridFilterStyle { }
    public class LightGridFxRowStyle { public Color FxForeColor { get; set; } = Color.Gray; }
    public class LightGridHeaderStyle { }
    public class LightGridInsertStyle { public Color LineColor { get; set; } = Color.Silver; }
    public class LightGridListNavigatorStyle { }
    public class LightGridRowHeaderStyle { }
    public class LightGridStatusRowStyle { }
    public class LightGridTotalRowStyle { public int Width { get; set; } = 90; }

    public class LightGridListStyle
    {
        /// <summary>Back colour of every second row while ShowAlternateRows is on.</summary>
        public Color AlternatingRowBackColor { get; set; } = Color.WhiteSmoke;
        public LightGridTrackingMode TrackingMode { get; set; } = LightGridTrackingMode.None;
    }

    public class LightGridStyle
    {
        public LightGridBackgroundStyle BackgroundStyle { get; set; } = new LightGridBackgroundStyle();
        public LightGridBandStyle BandStyle { get; set; } = new LightGridBandStyle();
        public LightGridColumnHeaderStyle ColumnHeaderStyle { get; set; } = new LightGridColumnHeaderStyle();
        public LightGridFilterStyle FilterStyle { get; set; } = new LightGridFilterStyle();
        public LightGridFxRowStyle FxRowStyle { get; set; } = new LightGridFxRowStyle();
        public LightGridHeaderStyle GridHeaderStyle { get; set; } = new LightGridHeaderStyle();
        public LightGridInsertStyle InsertStyle { get; set; } = new LightGridInsertStyle();
        public LightGridListNavigatorStyle ListNavigatorStyle { get; set; } = new LightGridListNavigatorStyle();
        public LightGridListStyle ListStyle { get; set; } = new LightGridListStyle();
        public LightGridRowHeaderStyle RowHeaderStyle { get; set; } = new LightGridRowHeaderStyle();
        public LightGridStatusRowStyle StatusRowStyle { get; set; } = new LightGridStatusRowStyle();
        public LightGridTotalRowStyle TotalRowStyle { get; set; } = new LightGridTotalRowStyle();
    }

    /// <summary>A grid column; wraps one DataGridView column.</summary>
    public class LightGridColumn
    {
        private readonly LightGrid _grid;
        internal readonly DataGridViewColumn Inner;
        internal bool Sorted;
        internal SortDirection Direction = SortDirection.Ascending;

        internal LightGridColumn(LightGrid grid, DataGridViewColumn inner)
        {
            _grid = grid;
            Inner = inner;
            inner.Tag = this;
        }

        public int Index => Inner.Index;
        public string Text { get => Inner.HeaderText; set => Inner.HeaderText = value; }
        public int Width { get => Inner.Width; set => Inner.Width = value; }
        public bool Visible { get => Inner.Visible; set => Inner.Visible = value; }
        /// <summary>The display position among the columns.</summary>
        public int BandHorizontalIndex { get => Inner.DisplayIndex; set => Inner.DisplayIndex = value; }
        public int BandVerticalIndex { get; set; }
        public string BandName { get; set; } = "";
        public bool Expanded { get; set; } = true;
        public string Format { get => Inner.DefaultCellStyle.Format; set => Inner.DefaultCellStyle.Format = value; }

        public LightGridColumnDataType DataType
        {
            get
            {
                Type t = Inner.ValueType;
                if (t == null) return LightGridColumnDataType.Other;
                t = Nullable.GetUnderlyingType(t) ?? t;
                if (t == typeof(string) || t == typeof(char) || t == typeof(Guid)) return LightGridColumnDataType.Text;
                if (t == typeof(DateTime) || t == typeof(DateTimeOffset)) return LightGridColumnDataType.Date;
                if (t == typeof(bool)) return LightGridColumnDataType.Boolean;
                if (t.IsPrimitive || t == typeof(decimal)) return LightGridColumnDataType.Number;
                return LightGridColumnDataType.Other;
            }
        }

        public bool IsSorted
        {
            get => Sorted;
            set
            {
                if (value) _grid.SortBy(this, Direction);
                else if (Sorted) _grid.SortBy(null, SortDirection.Ascending);
            }
        }

        public SortDirection LastSortState
        {
            get => Direction;
            set
            {
                Direction = value;
                if (Sorted) _grid.SortBy(this, value);
            }
        }
    }

    public class LightGridColumnCollection : IEnumerable<LightGridColumn>
    {
        private readonly LightGrid _grid;
        internal LightGridColumnCollection(LightGrid grid) { _grid = grid; }

        public int Count => _grid.Inner.Columns.Count;
        public LightGridColumn this[int index] => _grid.Wrap(_grid.Inner.Columns[index]);
        public void Clear() => _grid.Inner.Columns.Clear();

        public IEnumerator<LightGridColumn> GetEnumerator()
        {
            for (int i = 0; i < Count; i++) yield return this[i];
        }
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    /// <summary>A grid row; wraps one DataGridView row.</summary>
    public class LightGridRow
    {
        internal readonly LightGrid Grid;
        internal readonly DataGridViewRow Inner;

        internal LightGridRow(LightGrid grid, DataGridViewRow inner)
        {
            Grid = grid;
            Inner = inner;
            Cells = new LightGridCellCollection(this);
        }

        public int Index => Inner.Index;
        public LightGridCellCollection Cells { get; }
    }

    public class LightGridRowCollection : IEnumerable<LightGridRow>
    {
        private readonly LightGrid _grid;
        internal LightGridRowCollection(LightGrid grid) { _grid = grid; }

        public int Count => _grid.Inner.Rows.Count;
        public LightGridRow this[int index] => new LightGridRow(_grid, _grid.Inner.Rows[index]);

        /// <summary>Indexes of the rows that hold a selected cell, in ascending order.</summary>
        public int[] SelectedIndicies
        {
            get
            {
                var set = new SortedSet<int>();
                foreach (DataGridViewCell c in _grid.Inner.SelectedCells) set.Add(c.RowIndex);
                foreach (DataGridViewRow r in _grid.Inner.SelectedRows) set.Add(r.Index);
                return set.ToArray();
            }
        }

        public IEnumerator<LightGridRow> GetEnumerator()
        {
            for (int i = 0; i < Count; i++) yield return this[i];
        }
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class LightGridCellCollection
    {
        private readonly LightGridRow _row;
        internal LightGridCellCollection(LightGridRow row) { _row = row; }

        public int Count => _row.Inner.Cells.Count;
        public LightGridCell this[int index] => new LightGridCell(_row, _row.Inner.Cells[index]);
    }

    /// <summary>Per-cell settings kept on the DataGridView cell.</summary>
    internal class CellState
    {
        public bool UseLocalStyle;
        public Color BackColor = Color.Empty;
    }

    public class LightGridCellStyle
    {
        private readonly LightGridCell _cell;
        internal LightGridCellStyle(LightGridCell cell) { _cell = cell; }

        /// <summary>Used while the cell's UseLocalStyle is on; Transparent shows the row colour.</summary>
        public Color BackColor
        {
            get => _cell.State.BackColor;
            set { _cell.State.BackColor = value; _cell.Apply(); }
        }
    }

    /// <summary>A grid cell; wraps one DataGridView cell.</summary>
    public class LightGridCell
    {
        private readonly DataGridViewCell _inner;

        internal LightGridCell(LightGridRow row, DataGridViewCell inner)
        {
            Row = row;
            _inner = inner;
        }

        public LightGridRow Row { get; }

        internal DataGridViewCell Inner => _inner;

        internal CellState State
        {
            get
            {
                if (!(_inner.Tag is CellState s)) { s = new CellState(); _inner.Tag = s; }
                return s;
            }
        }

        /// <summary>The cell value as text; empty for Nothing and DBNull.</summary>
        public string Text
        {
            get
            {
                object v = _inner.Value;
                if (v == null || v is DBNull) return "";
                string f = _inner.OwningColumn?.DefaultCellStyle.Format;
                if (!string.IsNullOrEmpty(f) && v is IFormattable fm) return fm.ToString(f, null);
                return Convert.ToString(v);
            }
        }

        public bool Selected { get => _inner.Selected; set => _inner.Selected = value; }

        public bool UseLocalStyle
        {
            get => State.UseLocalStyle;
            set { State.UseLocalStyle = value; Apply(); }
        }

        public LightGridCellStyle Style => new LightGridCellStyle(this);

        internal void Apply()
        {
            var s = State;
            Color c = s.UseLocalStyle && s.BackColor.A != 0 ? s.BackColor : Color.Empty;
            _inner.Style.BackColor = c;
        }
    }

    /// <summary>A data grid: binds a DataTable (or other list) and shows its rows and columns.</summary>
    public class LightGrid : UserControl, ISupportInitialize
    {
        public class CellClickEventArgs : EventArgs
        {
            public CellClickEventArgs(LightGridCell cell) { Cell = cell; }
            public LightGridCell Cell { get; }
        }

        public class ColumnBoundEventArgs : EventArgs
        {
            public ColumnBoundEventArgs(LightGridColumn column) { Column = column; }
            public LightGridColumn Column { get; }
        }

        public delegate void CellClickEventHandler(object sender, CellClickEventArgs e);
        public delegate void ColumnBoundEventHandler(object sender, ColumnBoundEventArgs e);

        public event CellClickEventHandler CellClick;
        public event ColumnBoundEventHandler ColumnBound;

        private class InnerGrid : DataGridView
        {
            private readonly LightGrid _owner;
            public InnerGrid(LightGrid owner) { _owner = owner; }

            protected override void OnMouseWheel(MouseEventArgs e)
            {
                base.OnMouseWheel(e);
                _owner.OnMouseWheel(e);
            }
        }

        internal readonly DataGridView Inner;
        private readonly System.Windows.Forms.Label _header;
        private readonly System.Windows.Forms.Label _status;
        private readonly Panel _filterPanel;
        private readonly ComboBox _filterColumn;
        private readonly TextBox _filterText;
        private object _dataSource;
        private DataView _view;
        private bool _autoBinding;
        private bool _allowSorting = true;
        private bool _allowEditing = true;
        private bool _showAlternateRows;
        private int _fixedColumns;
        private bool _autoResize;
        private LightGridStyle _style = new LightGridStyle();
        private LightGridSelectionMode _selectionMode = LightGridSelectionMode.Cell;

        public LightGrid()
        {
            Inner = new InnerGrid(this)
            {
                Dock = DockStyle.Fill,
                AllowUserToAddRows = false,
                AllowUserToDeleteRows = false,
                AutoGenerateColumns = true,
                BackgroundColor = SystemColors.Window,
                BindingContext = new BindingContext()
            };
            _header = new System.Windows.Forms.Label
            {
                Dock = DockStyle.Top,
                Height = 22,
                TextAlign = ContentAlignment.MiddleLeft,
                BackColor = SystemColors.ActiveCaption,
                ForeColor = SystemColors.ActiveCaptionText,
                Font = new Font(SystemFonts.DefaultFont, FontStyle.Bold)
            };
            _status = new System.Windows.Forms.Label
            {
                Dock = DockStyle.Bottom,
                Height = 20,
                TextAlign = ContentAlignment.MiddleLeft,
                BackColor = SystemColors.Control
            };
            _filterColumn = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Dock = DockStyle.Left, Width = 160 };
            _filterText = new TextBox { Dock = DockStyle.Fill };
            _filterPanel = new Panel { Dock = DockStyle.Top, Height = _filterText.PreferredHeight + 2, Visible = false };
            _filterPanel.Controls.Add(_filterText);
            _filterPanel.Controls.Add(_filterColumn);
            _filterText.TextChanged += (s, e) => ApplyFilter();
            _filterColumn.SelectedIndexChanged += (s, e) => ApplyFilter();

            Controls.Add(Inner);
            Controls.Add(_status);
            Controls.Add(_filterPanel);
            Controls.Add(_header);

            Inner.CellClick += Inner_CellClick;
            Inner.Sorted += (s, e) => SyncSortState();
            ApplyLook();
        }

        // ---- data binding ----

        public object DataSource
        {
            get => _dataSource;
            set
            {
                _dataSource = value;
                if (value == null) Unbind();
                else if (_autoBinding) DataBind();
            }
        }

        /// <summary>With AutoBinding on, setting DataSource binds at once.</summary>
        public bool AutoBinding
        {
            get => _autoBinding;
            set
            {
                _autoBinding = value;
                if (value && _dataSource != null) DataBind();
            }
        }

        public void DataBind()
        {
            Unbind();
            if (_dataSource == null) return;
            if (_dataSource is DataTable table) _view = new DataView(table);
            else if (_dataSource is DataView dv) _view = new DataView(dv.Table, dv.RowFilter, dv.Sort, dv.RowStateFilter);
            else _view = null;
            Inner.DataSource = (object)_view ?? _dataSource;

            foreach (DataGridViewColumn c in Inner.Columns.Cast<DataGridViewColumn>().ToList())
            {
                var col = Wrap(c);
                ColumnBound?.Invoke(this, new ColumnBoundEventArgs(col));
            }
            FillFilterColumns();
            ApplyLook();
            ApplyFilter();
        }

        private void Unbind()
        {
            Inner.DataSource = null;
            Inner.Columns.Clear();
            _view = null;
            _filterColumn.Items.Clear();
        }

        internal LightGridColumn Wrap(DataGridViewColumn c) => c.Tag as LightGridColumn ?? new LightGridColumn(this, c);

        public LightGridColumnCollection Columns => new LightGridColumnCollection(this);
        public LightGridRowCollection Rows => new LightGridRowCollection(this);

        public LightGridRow CurrentRow
        {
            get => Inner.CurrentRow == null ? null : new LightGridRow(this, Inner.CurrentRow);
            set
            {
                if (value == null) { Inner.CurrentCell = null; return; }
                DataGridViewCell first = value.Inner.Cells.Cast<DataGridViewCell>().FirstOrDefault(c => c.Visible);
                if (first != null) Inner.CurrentCell = first;
            }
        }

        /// <summary>The rows currently on screen.</summary>
        public LightGridRow[] DrawedRows
        {
            get
            {
                int first = Inner.FirstDisplayedScrollingRowIndex;
                if (first < 0) return new LightGridRow[0];
                int count = Inner.DisplayedRowCount(true);
                var list = new List<LightGridRow>();
                for (int i = first; i < Inner.Rows.Count && list.Count < count; i++)
                    if (Inner.Rows[i].Visible) list.Add(new LightGridRow(this, Inner.Rows[i]));
                return list.ToArray();
            }
        }

        /// <summary>Scrolls so that the given row is the first one shown.</summary>
        public void ScrollToRow(int rowIndex)
        {
            if (Inner.Rows.Count == 0) return;
            rowIndex = Math.Max(0, Math.Min(rowIndex, Inner.Rows.Count - 1));
            try { Inner.FirstDisplayedScrollingRowIndex = rowIndex; }
            catch (InvalidOperationException) { }
        }

        internal void SortBy(LightGridColumn column, SortDirection direction)
        {
            foreach (DataGridViewColumn c in Inner.Columns) if (c.Tag is LightGridColumn w) w.Sorted = false;
            if (column == null)
            {
                if (_view != null) _view.Sort = "";
                return;
            }
            column.Direction = direction;
            column.Sorted = true;
            Inner.Sort(column.Inner, direction == SortDirection.Descending ? ListSortDirection.Descending : ListSortDirection.Ascending);
        }

        private void SyncSortState()
        {
            foreach (DataGridViewColumn c in Inner.Columns)
            {
                var w = Wrap(c);
                w.Sorted = Inner.SortedColumn == c;
                if (w.Sorted) w.Direction = Inner.SortOrder == SortOrder.Descending ? SortDirection.Descending : SortDirection.Ascending;
            }
        }

        private void Inner_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex < 0 || e.ColumnIndex < 0) return;
            var row = new LightGridRow(this, Inner.Rows[e.RowIndex]);
            CellClick?.Invoke(this, new CellClickEventArgs(row.Cells[e.ColumnIndex]));
        }

        // ---- filter row: one text box for the chosen column (or all columns) ----

        private const string AllColumns = "(alle Spalten)";

        private void FillFilterColumns()
        {
            _filterColumn.Items.Clear();
            _filterColumn.Items.Add(AllColumns);
            foreach (DataGridViewColumn c in Inner.Columns)
                if (!string.IsNullOrEmpty(c.DataPropertyName)) _filterColumn.Items.Add(c.HeaderText);
            _filterColumn.SelectedIndex = 0;
        }

        /// <summary>Rows whose text starts with the input; a leading % finds it anywhere in the text.</summary>
        private void ApplyFilter()
        {
            if (_view == null) return;
            string text = ShowFilterRow ? _filterText.Text : "";
            if (string.IsNullOrEmpty(text)) { _view.RowFilter = ""; return; }
            bool anywhere = text.StartsWith("%");
            if (anywhere) text = text.Substring(1);
            var sb = new System.Text.StringBuilder();
            foreach (char ch in text)
            {
                if (ch == '\'') sb.Append("''");
                else if (ch == '*' || ch == '%' || ch == '[' || ch == ']') sb.Append('[').Append(ch).Append(']');
                else sb.Append(ch);
            }
            string pattern = (anywhere ? "'%" : "'") + sb + "%'";
            var terms = new List<string>();
            string chosen = _filterColumn.SelectedItem as string;
            foreach (DataGridViewColumn c in Inner.Columns)
            {
                if (string.IsNullOrEmpty(c.DataPropertyName)) continue;
                if (chosen != null && chosen != AllColumns && c.HeaderText != chosen) continue;
                string name = "[" + c.DataPropertyName.Replace("]", "\\]") + "]";
                if (c.ValueType != typeof(string)) name = "Convert(" + name + ", 'System.String')";
                terms.Add(name + " LIKE " + pattern);
            }
            try { _view.RowFilter = string.Join(" OR ", terms); }
            catch (Exception ex) when (ex is EvaluateException || ex is SyntaxErrorException) { _view.RowFilter = ""; }
        }

        // ---- look ----

        private void ApplyLook()
        {
            _header.Text = HeaderText;
            _header.Visible = ShowGridHeader;
            _status.Text = StatusRowText;
            _status.Visible = ShowStatusRow;
            _filterPanel.Visible = ShowFilterRow;
            Inner.RowHeadersVisible = ShowRowHeader;
            Inner.ReadOnly = !_allowEditing;
            Inner.AllowUserToDeleteRows = _allowEditing && AllowDeleting;
            Inner.AllowUserToResizeColumns = AllowColumnWidthChange;
            Inner.AllowUserToResizeRows = AllowRowHeightChange;
            Inner.SelectionMode = _selectionMode == LightGridSelectionMode.FullRow ? DataGridViewSelectionMode.FullRowSelect : DataGridViewSelectionMode.CellSelect;
            Inner.AutoSizeColumnsMode = _autoResize ? DataGridViewAutoSizeColumnsMode.Fill : DataGridViewAutoSizeColumnsMode.None;
            Inner.AlternatingRowsDefaultCellStyle.BackColor = _showAlternateRows && _style.ListStyle != null ? _style.ListStyle.AlternatingRowBackColor : Color.Empty;
            for (int i = 0; i < Inner.Columns.Count; i++)
            {
                var c = Inner.Columns[i];
                c.SortMode = _allowSorting ? DataGridViewColumnSortMode.Automatic : DataGridViewColumnSortMode.NotSortable;
                c.Frozen = c.DisplayIndex < _fixedColumns;
            }
        }

        public override void Refresh()
        {
            ApplyLook();
            base.Refresh();
        }

        private string _headerText = "";
        public string HeaderText { get => _headerText; set { _headerText = value ?? ""; _header.Text = _headerText; } }

        private string _statusRowText = "";
        public string StatusRowText { get => _statusRowText; set { _statusRowText = value ?? ""; _status.Text = _statusRowText; } }

        private bool _showGridHeader = true;
        public bool ShowGridHeader { get => _showGridHeader; set { _showGridHeader = value; _header.Visible = value; } }

        private bool _showStatusRow = true;
        public bool ShowStatusRow { get => _showStatusRow; set { _showStatusRow = value; _status.Visible = value; } }

        private bool _showFilterRow;
        public bool ShowFilterRow { get => _showFilterRow; set { _showFilterRow = value; _filterPanel.Visible = value; ApplyFilter(); } }

        private bool _showRowHeader = true;
        public bool ShowRowHeader { get => _showRowHeader; set { _showRowHeader = value; Inner.RowHeadersVisible = value; } }

        public bool AllowSorting { get => _allowSorting; set { _allowSorting = value; ApplyLook(); } }
        public bool AllowEditing { get => _allowEditing; set { _allowEditing = value; ApplyLook(); } }

        private bool _allowDeleting = true;
        public bool AllowDeleting { get => _allowDeleting; set { _allowDeleting = value; ApplyLook(); } }

        private bool _allowColumnWidthChange = true;
        public bool AllowColumnWidthChange { get => _allowColumnWidthChange; set { _allowColumnWidthChange = value; ApplyLook(); } }

        private bool _allowRowHeightChange = true;
        public bool AllowRowHeightChange { get => _allowRowHeightChange; set { _allowRowHeightChange = value; ApplyLook(); } }

        public bool AllowAutomaticColumnResizing { get => _autoResize; set { _autoResize = value; ApplyLook(); } }
        public bool ShowAlternateRows { get => _showAlternateRows; set { _showAlternateRows = value; ApplyLook(); } }
        public int FixedColumns { get => _fixedColumns; set { _fixedColumns = Math.Max(0, value); ApplyLook(); } }
        public LightGridSelectionMode SelectionMode { get => _selectionMode; set { _selectionMode = value; ApplyLook(); } }

        public LightGridStyle Style { get => _style; set { _style = value ?? new LightGridStyle(); ApplyLook(); } }
        public LightGridLocalization Localization { get; set; } = new LightGridLocalization();
        public LightGridImageResources ImageResources { get; set; } = new LightGridImageResources();

        // Settings of parts this grid does not have (bands, formula row, insert row, list
        // navigator, totals, cell merging); they are kept but change nothing.
        public bool AllowBanding { get; set; }
        public bool AllowCellMerge { get; set; }
        public bool AllowDataItem { get; set; }
        public bool AllowFixedColumnChange { get; set; }
        public bool ShowFxRow { get; set; }
        public bool ShowFxText { get; set; }
        public bool ShowInsertRow { get; set; }
        public bool ShowListNavigator { get; set; }
        public bool ShowSelectedCellBorder { get; set; }
        public bool ShowTotalRow { get; set; }
        public LightGridStatusRowMode StatusRowMode { get; set; }
        public LightGridTotalRowFunction TotalRowFunction { get; set; }
        public LightGridColumn TotalRowColumn { get; set; }

        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { ApplyLook(); }
    }
}
