// Stand-in for the data side of Infragistics.Win.UltraWinGrid: rows (each standing for one item of
// the bound list, or one child data row), their cells, the row collections, the selection, the
// scroll region and the event manager. Reads and writes go to the bound data through the grid.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Globalization;

namespace Infragistics.Win.UltraWinGrid
{
    public class UltraGridRow
    {
        private CellsCollection cells;
        private Appearance appearance;
        private bool hidden;
        private Dictionary<UltraGridColumn, object> unbound;
        private List<RowsCollection> childRows;

        internal UltraGridRow(UltraGridBase grid, UltraGridBand band, object item, UltraGridRow parentRow)
        {
            Grid = grid;
            Band = band;
            Item = item;
            ParentRow = parentRow;
        }

        internal UltraGridBase Grid { get; }
        /// <summary>What the row stands for: an item of the bound list, or a data row (child rows, rows being added).</summary>
        internal object Item { get; set; }
        internal DataRow DataRow => Item as DataRow ?? (Item as DataRowView)?.Row;
        internal RowsCollection ParentCollection { get; set; }
        internal int ListIndex { get; set; }
        internal bool IsFilteredOut { get; set; }
        internal bool IsTemplate { get; set; }
        /// <summary>The row at the top where the user types what the rows must start with.</summary>
        internal bool IsFilter { get; set; }
        internal bool IsSpecial => IsTemplate || IsFilter;
        internal bool Expanded { get; set; }
        internal bool Initialized { get; set; }
        /// <summary>True while the row holds edits that are not yet written to its data.</summary>
        internal bool Dirty { get; set; }

        public UltraGridBand Band { get; }
        public UltraGridRow ParentRow { get; }
        public CellsCollection Cells => cells ?? (cells = new CellsCollection(this));
        public Appearance Appearance { get => Appearances.Get(ref appearance, () => Grid.InvalidateRow(this)); set => Appearances.Set(ref appearance, value, () => Grid.InvalidateRow(this)); }
        internal Appearance AppearanceOrNull => appearance;

        public int Index => ParentCollection?.IndexOf(this) ?? -1;
        public bool HasParent() => ParentRow != null;
        /// <summary>True for a row the user or code is adding that is not yet in the data.</summary>
        public bool IsAddRow { get; internal set; }
        public bool IsDataRow => !IsSpecial;
        /// <summary>The item of the bound list the row shows (for a table, its DataRowView).</summary>
        public object ListObject => Item;
        public bool Hidden { get => hidden; set { hidden = value; Grid.OnRowsShownChanged(); } }

        public bool Selected
        {
            get => Grid.IsSelected(this);
            set => Grid.SelectRow(this, value);
        }

        public bool Activated
        {
            get => Grid.ActiveRow == this;
            set
            {
                if (value) Grid.ActiveRow = this;
                else if (Grid.ActiveRow == this) Grid.ActiveRow = null;
            }
        }

        public bool Activate()
        {
            Grid.ActiveRow = this;
            return Grid.ActiveRow == this;
        }

        /// <summary>Writes the row's pending edits to its data (BeforeRowUpdate may refuse).</summary>
        public bool Update() => Grid.CommitRow(this);

        /// <summary>Drops the row's pending edits, putting back the values it had before them.</summary>
        public void CancelUpdate() => Grid.CancelRow(this);

        /// <summary>Deletes the row from its data, raising BeforeRowsDeleted and AfterRowsDeleted.</summary>
        public bool Delete() => Grid.DeleteRows(new[] { this }, true);

        public object GetCellValue(UltraGridColumn column) => GetValue(column);

        internal object GetValue(UltraGridColumn column)
        {
            if (column.Descriptor == null || Item == null)
                return unbound != null && unbound.TryGetValue(column, out var v) ? v : column.DefaultCellValue;
            DataRow row = DataRow;
            if (row != null)
            {
                if (row.RowState == DataRowState.Deleted) return row.Table.Columns.Contains(column.Key) ? row[column.Key, DataRowVersion.Original] : null;
                return row.Table.Columns.Contains(column.Key) ? row[column.Key] : null;
            }
            return column.Descriptor.GetValue(Item);
        }

        /// <summary>The value before the row's pending edits.</summary>
        internal object GetOriginalValue(UltraGridColumn column)
        {
            DataRow row = DataRow;
            // A row being added had no value before the user's (e.g. a deposit line's amount adds all of it to the total).
            if (column.Descriptor != null && row != null && row.RowState == DataRowState.Detached) return DBNull.Value;
            if (column.Descriptor != null && row != null && row.HasVersion(DataRowVersion.Current) && row.Table.Columns.Contains(column.Key))
                return row[column.Key, DataRowVersion.Current];
            return GetValue(column);
        }

        /// <summary>Stores a value in the row's data; when the edit is held, a data row is put into edit first so it can be undone.</summary>
        internal void StoreValue(UltraGridColumn column, object value, bool holdEdit)
        {
            if (column.Descriptor == null || Item == null)
            {
                (unbound ?? (unbound = new Dictionary<UltraGridColumn, object>()))[column] = value;
                return;
            }
            DataRow row = DataRow;
            if (row != null)
            {
                if (!row.Table.Columns.Contains(column.Key)) return;
                DataColumn dc = row.Table.Columns[column.Key];
                if (holdEdit && row.RowState != DataRowState.Detached && !row.HasVersion(DataRowVersion.Proposed)) row.BeginEdit();
                row[dc] = ToColumnType(value, dc.DataType);
                return;
            }
            column.Descriptor.SetValue(Item, value);
        }

        internal static object ToColumnType(object value, Type type)
        {
            if (value == null || value is DBNull) return DBNull.Value;
            if (type.IsInstanceOfType(value)) return value;
            if (value is string s && s.Trim().Length == 0 && type != typeof(string)) return DBNull.Value;
            if (type == typeof(Guid)) return value is Guid ? value : new Guid(Convert.ToString(value, CultureInfo.InvariantCulture));
            if (type == typeof(bool) && !(value is string))
                return Convert.ToDouble(value, CultureInfo.CurrentCulture) != 0;
            try { return Convert.ChangeType(value, type, CultureInfo.CurrentCulture); }
            catch (InvalidCastException) { return value; }
        }

        /// <summary>The rows of a child band under this row.</summary>
        internal RowsCollection ChildRows(UltraGridBand childBand)
        {
            if (childRows == null) childRows = new List<RowsCollection>();
            var rows = childRows.Find(r => r.Band == childBand);
            if (rows == null) childRows.Add(rows = new RowsCollection(Grid, childBand, this));
            return rows;
        }

        internal IEnumerable<RowsCollection> ExistingChildRows => childRows ?? (IEnumerable<RowsCollection>)Array.Empty<RowsCollection>();
        internal void ForgetChildRows() => childRows = null;
    }

    public class UltraGridCell
    {
        private Appearance appearance;

        internal UltraGridCell(UltraGridRow row, UltraGridColumn column)
        {
            Row = row;
            Column = column;
        }

        public UltraGridRow Row { get; }
        public UltraGridColumn Column { get; }

        /// <summary>The cell's value in the row's data; setting it raises BeforeCellUpdate and AfterCellUpdate.</summary>
        public object Value
        {
            get => Row.GetValue(Column);
            set => Row.Grid.SetCellValue(this, value);
        }

        /// <summary>The text shown in the cell; while the user edits it, the text being typed.</summary>
        public string Text => Row.Grid.EditText(this) ?? Column.FormatValue(Value);

        public object OriginalValue => Row.GetOriginalValue(Column);
        public int Width => Column.Width;
        public Appearance Appearance { get => Appearances.Get(ref appearance, () => Row.Grid.InvalidateRow(Row)); set => Appearances.Set(ref appearance, value, () => Row.Grid.InvalidateRow(Row)); }
        internal Appearance AppearanceOrNull => appearance;

        /// <summary>Whether the cell's value list is dropped down; setting it opens or closes the list.</summary>
        public bool DroppedDown
        {
            get => Row.Grid.IsCellDroppedDown(this);
            set => Row.Grid.DropDownCell(this, value);
        }

        public override string ToString() => Text;
    }

    public class CellsCollection : IEnumerable<UltraGridCell>
    {
        private readonly UltraGridRow row;
        private readonly Dictionary<UltraGridColumn, UltraGridCell> cells = new Dictionary<UltraGridColumn, UltraGridCell>();

        internal CellsCollection(UltraGridRow row) { this.row = row; }

        public int Count => row.Band.Columns.Count;
        public UltraGridCell this[int index] => this[row.Band.Columns[index]];
        public UltraGridCell this[string key] => this[row.Band.Columns[key]];
        public UltraGridCell this[object keyOrIndex] => keyOrIndex is string s ? this[s] : keyOrIndex is UltraGridColumn c ? this[c] : this[Convert.ToInt32(keyOrIndex)];

        public UltraGridCell this[UltraGridColumn column]
        {
            get
            {
                if (!cells.TryGetValue(column, out var cell)) cells[column] = cell = new UltraGridCell(row, column);
                return cell;
            }
        }

        public bool Exists(string key) => row.Band.Columns.Exists(key);

        public IEnumerator<UltraGridCell> GetEnumerator()
        {
            foreach (var c in row.Band.Columns) yield return this[c];
        }
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    /// <summary>The rows of one band under one parent (or the top rows), in the order shown.</summary>
    public class RowsCollection : IEnumerable<UltraGridRow>
    {
        private List<UltraGridRow> list = new List<UltraGridRow>();
        internal bool Stale = true;

        internal RowsCollection(UltraGridBase grid, UltraGridBand band, UltraGridRow parentRow)
        {
            Grid = grid;
            Band = band;
            ParentRow = parentRow;
        }

        internal UltraGridBase Grid { get; }
        internal UltraGridBand Band { get; set; }
        internal UltraGridRow ParentRow { get; }

        internal List<UltraGridRow> Items
        {
            get
            {
                if (Stale) Grid.SyncRows(this);
                return list;
            }
        }

        internal void SetItems(List<UltraGridRow> rows)
        {
            list = rows;
            Stale = false;
            foreach (var r in rows) r.ParentCollection = this;
        }

        internal List<UltraGridRow> CurrentItems => list;

        public int Count => Items.Count;
        public UltraGridRow this[int index] => Items[index];
        internal int IndexOf(UltraGridRow row) => Items.IndexOf(row);

        /// <summary>The band's filters; an unbound grid's rows have its first band's.</summary>
        public ColumnFiltersCollection ColumnFilters => (Band ?? Grid.DisplayLayout.Bands[0]).ColumnFilters;
        public SummaryValuesCollection SummaryValues => new SummaryValuesCollection(this);

        /// <summary>The rows that pass the filters.</summary>
        public int FilteredInRowCount => Items.FindAll(r => !r.IsFilteredOut).Count;
        /// <summary>The rows the user can see: not hidden and not filtered out.</summary>
        public int VisibleRowCount => Items.FindAll(r => !r.IsFilteredOut && !r.Hidden).Count;

        /// <summary>The row at a place among the rows the user can see.</summary>
        public UltraGridRow GetRowAtVisibleIndex(int visibleIndex)
        {
            int i = 0;
            foreach (var r in Items)
            {
                if (r.IsFilteredOut || r.Hidden) continue;
                if (i++ == visibleIndex) return r;
            }
            return null;
        }

        public IEnumerator<UltraGridRow> GetEnumerator() => new List<UltraGridRow>(Items).GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class Selected
    {
        internal Selected(UltraGridBase grid) { Rows = new SelectedRowsCollection(grid); }
        public SelectedRowsCollection Rows { get; }
    }

    public class SelectedRowsCollection : IEnumerable<UltraGridRow>
    {
        private readonly UltraGridBase grid;
        internal readonly List<UltraGridRow> List = new List<UltraGridRow>();

        internal SelectedRowsCollection(UltraGridBase grid) { this.grid = grid; }

        public int Count => List.Count;
        public UltraGridRow this[int index] => List[index];
        internal bool Contains(UltraGridRow row) => List.Contains(row);

        public void Clear()
        {
            if (List.Count == 0) return;
            List.Clear();
            grid.OnSelectionChanged();
        }

        /// <summary>Puts the selected rows in the order they are shown.</summary>
        public void Sort() => List.Sort((a, b) => grid.DisplayIndexOf(a).CompareTo(grid.DisplayIndexOf(b)));

        public IEnumerator<UltraGridRow> GetEnumerator() => new List<UltraGridRow>(List).GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class RowScrollRegion
    {
        private readonly UltraGridBase grid;
        internal RowScrollRegion(UltraGridBase grid) { this.grid = grid; }

        /// <summary>Scrolls the grid so the row shows.</summary>
        public void ScrollRowIntoView(UltraGridRow row) => grid.ScrollRowIntoView(row);
    }

    /// <summary>Switches the grid's events on and off, all together or one by one.</summary>
    public class GridEventManager
    {
        private readonly HashSet<GridEventIds> disabled = new HashSet<GridEventIds>();

        private bool allEnabled = true;

        /// <summary>False switches every event off; True switches every event on, those turned off one by one too.</summary>
        public bool AllEventsEnabled
        {
            get => allEnabled;
            set { allEnabled = value; if (value) disabled.Clear(); }
        }

        public void SetEnabled(GridEventIds eventId, bool enabled)
        {
            if (enabled) disabled.Remove(eventId); else disabled.Add(eventId);
        }

        internal bool IsEnabled(GridEventIds eventId) => allEnabled && !disabled.Contains(eventId);
    }
}
