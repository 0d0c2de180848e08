// Stand-in for Infragistics.Win.UltraWinGrid.UltraGridBase, the grid shared by UltraGrid, UltraCombo
// and UltraDropDown: binds to a DataTable, DataView, DataSet (its first table, with the tables its
// relations lead to as child bands) or any list through the form's BindingContext, keeps the
// layout's bands and columns in step with the bound fields, keeps one row object per data item,
// writes cell edits to the data (a data row is held in edit until the row is updated) and raises
// the grid's events. What is shown is drawn by a DataGridView (UltraGridBase.View.cs).
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinGrid
{
    public partial class UltraGridBase : UltraControlBase
    {
        private object dataSource;
        private BindingContext ownContext;
        private CurrencyManager manager;
        private IList list;
        private IBindingList bindingList;
        private RowsCollection rows;
        private UltraGridRow activeRow;
        private UltraGridCell activeCell;
        private bool binding, syncingPosition;
        private int updateDepth;
        private readonly HashSet<UltraGridRow> initializing = new HashSet<UltraGridRow>();
        private readonly HashSet<RowsCollection> syncing = new HashSet<RowsCollection>();

        public UltraGridBase()
        {
            DisplayLayout = new UltraGridLayout(this);
            Selected = new Selected(this);
            rows = new RowsCollection(this, null, null);
            CreateView();
        }

        public UltraGridLayout DisplayLayout { get; }
        public GridEventManager EventManager { get; } = new GridEventManager();
        public Selected Selected { get; }
        public UpdateMode UpdateMode { get; set; } = UpdateMode.OnRowChangeOrLostFocus;
        public RowScrollRegion ActiveRowScrollRegion => new RowScrollRegion(this);

        public RowsCollection Rows => rows;

        public event InitializeLayoutEventHandler InitializeLayout;
        public event InitializeRowEventHandler InitializeRow;
        public event InitializeTemplateAddRowEventHandler InitializeTemplateAddRow;
        public event BeforeCellUpdateEventHandler BeforeCellUpdate;
        public event CellEventHandler AfterCellUpdate;
        public event CellEventHandler CellChange;
        public event CancelableCellEventHandler BeforeCellActivate;
        public event EventHandler AfterCellActivate;
        public event CancelEventHandler BeforeCellDeactivate;
        public event CancelableCellEventHandler BeforeCellListDropDown;
        public event CellEventHandler AfterCellListCloseUp;
        public event BeforeExitEditModeEventHandler BeforeExitEditMode;
        public event ClickCellEventHandler ClickCell;
        public event CellEventHandler ClickCellButton;
        public event DoubleClickCellEventHandler DoubleClickCell;
        public event CancelableRowEventHandler BeforeRowUpdate;
        public event RowEventHandler AfterRowUpdate;
        public event BeforeRowsDeletedEventHandler BeforeRowsDeleted;
        public event EventHandler AfterRowsDeleted;
        public event EventHandler AfterRowActivate;
        public event DoubleClickRowEventHandler DoubleClickRow;
        public event AfterSelectChangeEventHandler AfterSelectChange;
        public event BandEventHandler AfterSortChange;
        public event AfterRowFilterChangedEventHandler AfterRowFilterChanged;
        public event BeforeColumnChooserDisplayedEventHandler BeforeColumnChooserDisplayed;
        public event ErrorEventHandler Error;

        internal bool On(GridEventIds id) => EventManager.IsEnabled(id);

        /// <summary>Grids other than drop-downs activate their first row when bound, as the form's binding position says.</summary>
        internal virtual bool FollowsPosition => true;

        #region Binding

        /// <summary>The data shown: a DataTable, DataView, DataSet (its first table), BindingSource or list.</summary>
        public object DataSource
        {
            get => dataSource;
            set
            {
                // Setting the source the grid already shows does not bind it again (DataBind does).
                if (value != null && ReferenceEquals(value, dataSource)) return;
                dataSource = value; SetDataBinding();
            }
        }

        private void SetDataBinding()
        {
            if (View.IsCurrentCellInEditMode) View.CancelEdit();
            if (bindingList != null) bindingList.ListChanged -= OnListChanged;
            if (manager != null) manager.PositionChanged -= OnPositionChanged;
            manager = null; list = null; bindingList = null;
            activeRow = null; activeCell = null;
            Selected.Rows.List.Clear();
            TemplateRow = null;

            binding = true;
            try
            {
                if (dataSource != null)
                {
                    string member = dataSource is DataSet ds && ds.Tables.Count > 0 ? ds.Tables[0].TableName : "";
                    manager = (BindingContext ?? (ownContext ?? (ownContext = new BindingContext())))[dataSource, member] as CurrencyManager;
                    list = manager?.List ?? dataSource as IList ?? (dataSource as IListSource)?.GetList();
                    bindingList = list as IBindingList;
                    if (bindingList != null) bindingList.ListChanged += OnListChanged;
                    if (manager != null) manager.PositionChanged += OnPositionChanged;
                    BuildBands();
                }
                rows = new RowsCollection(this, DisplayLayout.Bands.Count > 0 ? DisplayLayout.Bands[0] : null, null);
            }
            finally { binding = false; }

            if (dataSource != null && On(GridEventIds.InitializeLayout))
                InitializeLayout?.Invoke(this, new InitializeLayoutEventArgs(DisplayLayout));
            MakeTemplateRow();
            ApplyLayout();
            RefreshDisplay();
            if (FollowsPosition && manager != null && manager.Count > 0 && manager.Position >= 0)
                SetActiveRow(RowAtListIndex(manager.Position), false);
            OnBound();
        }

        /// <summary>Called when the grid has bound its data source.</summary>
        internal virtual void OnBound() { }

        protected override void OnBindingContextChanged(EventArgs e)
        {
            base.OnBindingContextChanged(e);
            // Bound before the control was on its form: take the form's binding position now.
            if (dataSource != null && ownContext != null && BindingContext != null && BindingContext != ownContext)
            {
                ownContext = null;
                if (manager != null) manager.PositionChanged -= OnPositionChanged;
                string member = dataSource is DataSet ds && ds.Tables.Count > 0 ? ds.Tables[0].TableName : "";
                if (BindingContext[dataSource, member] is CurrencyManager cm && cm.List == list)
                {
                    manager = cm;
                    manager.PositionChanged += OnPositionChanged;
                }
            }
        }

        private void BuildBands()
        {
            var bands = DisplayLayout.Bands;
            PropertyDescriptorCollection props = manager != null ? manager.GetItemProperties()
                : (list as ITypedList)?.GetItemProperties(null) ?? ListItemProperties(list);
            // A list of strings, numbers or dates shows its items themselves, in one column.
            Type itemType = list is ITypedList ? null : ListBindingHelper.GetListItemType(list);
            if (itemType != null && (itemType == typeof(string) || itemType.IsPrimitive || itemType == typeof(decimal) || itemType == typeof(DateTime)))
                props = new PropertyDescriptorCollection(new PropertyDescriptor[] { new ItemDescriptor(itemType) });
            UltraGridBand root;
            if (bands.Count == 0) bands.Add(root = new UltraGridBand("", -1));
            else root = bands[0];
            root.Key = (list as DataView)?.Table?.TableName ?? (list as ITypedList)?.GetListName(null) ?? "";
            SyncColumns(root, props);
            int count = 1;
            DataTable table = (list as DataView)?.Table;
            if (table != null) count = AddChildBands(root, table, 1, count);
            bands.Truncate(count);
        }

        private static PropertyDescriptorCollection ListItemProperties(IList items)
        {
            if (items == null || items.Count == 0) return new PropertyDescriptorCollection(null);
            return TypeDescriptor.GetProperties(items[0]);
        }

        /// <summary>The column of a list of simple values: the item itself, read-only.</summary>
        private sealed class ItemDescriptor : PropertyDescriptor
        {
            private readonly Type type;
            public ItemDescriptor(Type type) : base("Value", null) { this.type = type; }
            public override Type ComponentType => typeof(object);
            public override bool IsReadOnly => true;
            public override Type PropertyType => type;
            public override object GetValue(object component) => component;
            public override void SetValue(object component, object value) => throw new NotSupportedException("The items of a list of values cannot be changed in place.");
            public override bool CanResetValue(object component) => false;
            public override void ResetValue(object component) { }
            public override bool ShouldSerializeValue(object component) => false;
        }

        private int AddChildBands(UltraGridBand parent, DataTable table, int depth, int count)
        {
            if (depth >= DisplayLayout.MaxBandDepth || depth > 20) return count;
            foreach (DataRelation relation in table.ChildRelations)
            {
                UltraGridBand band;
                if (count < DisplayLayout.Bands.Count) band = DisplayLayout.Bands[count];
                else DisplayLayout.Bands.Add(band = new UltraGridBand(relation.RelationName, parent.Index));
                band.Key = relation.RelationName;
                band.ParentBand = parent;
                band.Relation = relation;
                count++;
                SyncColumns(band, ((ITypedList)relation.ChildTable.DefaultView).GetItemProperties(null));
                count = AddChildBands(band, relation.ChildTable, depth + 1, count);
            }
            return count;
        }

        private static void SyncColumns(UltraGridBand band, PropertyDescriptorCollection props)
        {
            var names = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            foreach (PropertyDescriptor p in props)
            {
                // Properties that hold lists are skipped, so a list inside each item gets no band
                // or column in this stub, unlike the Infragistics grid, which shows such a
                // property as a child band.
                if (typeof(IList).IsAssignableFrom(p.PropertyType) && p.PropertyType != typeof(string) && p.PropertyType != typeof(byte[])) continue;
                names.Add(p.Name);
                int i = band.Columns.IndexOf(p.Name);
                if (i >= 0) band.Columns[i].Descriptor = p;
                else band.Columns.AddColumn(new UltraGridColumn(band, p.Name, p));
            }
            foreach (var c in band.Columns.ToList())
                if (c.Descriptor != null && !names.Contains(c.Key)) band.Columns.RemoveColumn(c);
        }

        private static object KeyOf(object item) => (item as DataRowView)?.Row ?? item;

        private DataTable AddTable(UltraGridBand band) => band.Relation?.ChildTable ?? (list as DataView)?.Table;

        /// <summary>Brings a row collection up to date with the data, keeping the row objects of items still there.</summary>
        internal void SyncRows(RowsCollection coll)
        {
            if (!syncing.Add(coll)) return;
            var fresh = new List<UltraGridRow>();
            try
            {
                var old = new Dictionary<object, UltraGridRow>();
                var adding = new List<UltraGridRow>();
                foreach (var r in coll.CurrentItems)
                {
                    if (r.IsAddRow) adding.Add(r);
                    else if (r.Item != null) old[KeyOf(r.Item)] = r;
                }
                var result = new List<UltraGridRow>();
                UltraGridBand band = coll.Band;
                if (band != null)
                {
                    IList items = null;
                    if (coll.ParentRow == null) items = list;
                    else
                    {
                        DataRow parent = coll.ParentRow.DataRow;
                        if (parent != null && band.Relation != null && parent.RowState != DataRowState.Deleted && parent.RowState != DataRowState.Detached)
                            items = parent.GetChildRows(band.Relation);
                    }
                    for (int i = 0; items != null && i < items.Count; i++)
                    {
                        object item = items[i];
                        if (item is DataRowView drv && drv.IsNew) continue;
                        if (!old.TryGetValue(KeyOf(item), out var row))
                        {
                            row = new UltraGridRow(this, band, item, coll.ParentRow);
                            fresh.Add(row);
                        }
                        row.Item = item;
                        row.ListIndex = i;
                        result.Add(row);
                    }
                    if (band.SortedColumns.Count > 0) result.Sort(band.CompareRows);
                    result.AddRange(adding);
                    foreach (var r in result) r.IsFilteredOut = !band.ColumnFilters.Matches(r);
                }
                coll.SetItems(result);
                // Rows whose items left the data (a reload makes new items) are no longer selected or active.
                var kept = new HashSet<UltraGridRow>(result);
                foreach (var gone in old.Values)
                {
                    if (kept.Contains(gone)) continue;
                    Selected.Rows.List.Remove(gone);
                    if (gone == activeRow) { activeRow = null; activeCell = null; }
                }
            }
            finally { syncing.Remove(coll); }
            foreach (var r in fresh) FireInitializeRow(r, false);
        }

        private static bool IsOnTop(AllowAddNew style) =>
            style == AllowAddNew.TemplateOnTop || style == AllowAddNew.TemplateOnTopWithTabRepeat || style == AllowAddNew.FixedAddRowOnTop;

        /// <summary>Rows in the order shown: rows being added come last in the rows, as in the data, but show on top where AllowAddNew puts the add row.</summary>
        private static IEnumerable<UltraGridRow> InShownOrder(List<UltraGridRow> items) =>
            items.Count > 0 && IsOnTop(items[0].Band.AddNewStyle) ? items.Where(r => r.IsAddRow).Concat(items.Where(r => !r.IsAddRow)) : items;

        internal void FireInitializeRow(UltraGridRow row, bool reInitialize)
        {
            row.Initialized = true;
            if (!On(GridEventIds.InitializeRow) || !initializing.Add(row)) return;
            try { InitializeRow?.Invoke(this, new InitializeRowEventArgs(row, reInitialize)); }
            finally { initializing.Remove(row); }
        }

        private void OnListChanged(object sender, ListChangedEventArgs e)
        {
            switch (e.ListChangedType)
            {
                case ListChangedType.ItemChanged:
                    var row = e.NewIndex >= 0 && e.NewIndex < list.Count ? RowAtListIndex(e.NewIndex) : null;
                    if (row != null && !row.IsFilteredOut && row.Initialized) FireInitializeRow(row, true);
                    ScheduleDisplay();
                    break;
                case ListChangedType.PropertyDescriptorAdded:
                case ListChangedType.PropertyDescriptorDeleted:
                case ListChangedType.PropertyDescriptorChanged:
                    binding = true;
                    try { BuildBands(); } finally { binding = false; }
                    OnDataShapeChanged();
                    break;
                default:
                    MarkStale(rows);
                    // A row whose data went while one of its cells was edited takes the edit with it.
                    var edited = View.IsCurrentCellInEditMode ? CellAt(View.CurrentCell)?.Row : null;
                    var state = edited?.DataRow?.RowState;
                    if (edited != null && !edited.IsAddRow && (state == DataRowState.Detached || state == DataRowState.Deleted))
                    {
                        bool wasQuiet = quiet;
                        quiet = true;
                        try { View.CancelEdit(); View.EndEdit(); } finally { quiet = wasQuiet; }
                    }
                    ScheduleDisplay();
                    break;
            }
        }

        private static void MarkStale(RowsCollection coll)
        {
            coll.Stale = true;
            foreach (var r in coll.CurrentItems)
                foreach (var c in r.ExistingChildRows) MarkStale(c);
        }

        private UltraGridRow RowAtListIndex(int index)
        {
            if (list == null || index < 0 || index >= list.Count) return null;
            object key = KeyOf(list[index]);
            return rows.Items.Find(r => r.Item != null && Equals(KeyOf(r.Item), key));
        }

        private void OnPositionChanged(object sender, EventArgs e)
        {
            if (syncingPosition || !FollowsPosition) return;
            var row = RowAtListIndex(manager.Position);
            if (row != null && row != activeRow) SetActiveRow(row, false);
        }

        #endregion

        #region Rows and cells

        public UltraGridRow ActiveRow
        {
            get => activeRow;
            set => SetActiveRow(value, true);
        }

        public UltraGridCell ActiveCell
        {
            get => activeCell;
            set
            {
                if (value != null && value.Row != activeRow) SetActiveRow(value.Row, true);
                if (value != null && activeRow != value.Row) return;
                // Code activating a cell raises the activation events as the user moving there does.
                bool moved = value != null && value != activeCell;
                if (moved && !FireBeforeCellActivate(value)) return;
                activeCell = value;
                ShowActiveCell();
                if (moved) FireAfterCellActivate();
            }
        }

        /// <summary>Makes a row the active one: the row being left is updated first, as the user moving would do.</summary>
        internal bool SetActiveRow(UltraGridRow row, bool commitOld)
        {
            if (row == activeRow) return true;
            if (activeRow != null && commitOld)
            {
                if (View.IsCurrentCellInEditMode && !View.EndEdit()) return false;
                if (activeRow.Dirty && !CommitRow(activeRow)) return false;
            }
            activeRow = row;
            activeCell = null;
            if (row != null)
            {
                for (var p = row.ParentRow; p != null; p = p.ParentRow)
                    if (!p.Expanded) { p.Expanded = true; displayDirty = true; }
                if (displayDirty) RefreshDisplay();
                if (manager != null && row.ParentRow == null && !row.IsAddRow && !row.IsSpecial && list != null)
                {
                    int i = list.IndexOf(row.Item);
                    if (i >= 0 && i != manager.Position)
                    {
                        syncingPosition = true;
                        try { manager.Position = i; } finally { syncingPosition = false; }
                    }
                }
            }
            ShowActiveCell();
            if (row != null && On(GridEventIds.AfterRowActivate)) AfterRowActivate?.Invoke(this, EventArgs.Empty);
            return true;
        }

        /// <summary>Sets a cell's value as code or the user does: BeforeCellUpdate may refuse it, AfterCellUpdate follows.</summary>
        internal bool SetCellValue(UltraGridCell cell, object value, bool byUser = false)
        {
            var row = cell.Row;
            if (value == null) value = DBNull.Value;
            if (row.IsTemplate)
            {
                // Code fills the template with the values a new row starts with; the user's
                // first value turns it into a row being added.
                if (!byUser)
                {
                    row.StoreValue(cell.Column, value, false);
                    InvalidateRow(row);
                    return true;
                }
                StartAdding(row);
                // InitializeRow may have dropped the new row again (CancelUpdate).
                if (!rows.Items.Contains(row)) return false;
            }
            if (On(GridEventIds.BeforeCellUpdate))
            {
                var e = new BeforeCellUpdateEventArgs(cell, value);
                BeforeCellUpdate?.Invoke(this, e);
                if (e.Cancel) return false;
            }
            // Code's values for rows other than the active one (and those set while a row is
            // initialised) go straight to the data; the active row holds its edits until updated.
            bool hold = row == activeRow && !initializing.Contains(row) || row.IsAddRow;
            try
            {
                row.StoreValue(cell.Column, value, hold);
            }
            catch (Exception ex) when (ex is ArgumentException || ex is FormatException || ex is InvalidCastException || ex is OverflowException || ex is DataException)
            {
                ReportError("Unable to update the data value: " + ex.Message, ex);
                return false;
            }
            if (hold && cell.Column.Descriptor != null) row.Dirty = true;
            if (On(GridEventIds.AfterCellUpdate)) AfterCellUpdate?.Invoke(this, new CellEventArgs(cell));
            if (row.Dirty && !row.IsAddRow && UpdateMode == UpdateMode.OnCellChangeOrLostFocus)
                CommitRow(row);
            InvalidateRow(row);
            if (row.Band.Summaries.Count > 0) OnSummariesChanged();
            return true;
        }

        /// <summary>Writes a row's pending edits to its data; a row being added goes into its table.</summary>
        internal bool CommitRow(UltraGridRow row)
        {
            if (row == null) return true;
            if (row == activeRow && !pushing && View.IsCurrentCellInEditMode && !View.EndEdit()) return false;
            if (!row.Dirty && !row.IsAddRow) return true;
            if (On(GridEventIds.BeforeRowUpdate))
            {
                var e = new CancelableRowEventArgs(row);
                BeforeRowUpdate?.Invoke(this, e);
                if (e.Cancel) return false;
            }
            DataRow dr = row.DataRow;
            try
            {
                if (row.IsAddRow && dr != null && dr.RowState == DataRowState.Detached)
                {
                    row.IsAddRow = false;
                    dr.Table.Rows.Add(dr);
                }
                else if (dr != null && dr.HasVersion(DataRowVersion.Proposed)) dr.EndEdit();
                else if (row.Item is IEditableObject edit) edit.EndEdit();
            }
            catch (Exception ex) when (ex is DataException || ex is ArgumentException || ex is InvalidOperationException)
            {
                if (dr != null && dr.RowState == DataRowState.Detached) row.IsAddRow = true;
                ReportError("Unable to update the row: " + ex.Message, ex);
                return false;
            }
            row.IsAddRow = false;
            row.Dirty = false;
            if (On(GridEventIds.AfterRowUpdate)) AfterRowUpdate?.Invoke(this, new RowEventArgs(row));
            MarkStale(rows);
            ScheduleDisplay();
            return true;
        }

        /// <summary>Drops a row's pending edits; a row being added that nothing was written to goes away.</summary>
        internal void CancelRow(UltraGridRow row)
        {
            if (row == null) return;
            if (row == activeRow && View.IsCurrentCellInEditMode) View.CancelEdit();
            DataRow dr = row.DataRow;
            if (dr != null && dr.HasVersion(DataRowVersion.Proposed) && dr.RowState != DataRowState.Detached) dr.CancelEdit();
            else if (row.Item is IEditableObject edit && dr == null) edit.CancelEdit();
            row.Dirty = false;
            if (row.IsAddRow)
            {
                row.ParentCollection?.CurrentItems.Remove(row);
                if (activeRow == row) activeRow = null;
                Selected.Rows.List.Remove(row);
            }
            ScheduleDisplay();
        }

        /// <summary>Deletes rows from their data: BeforeRowsDeleted may refuse or take over the prompt.</summary>
        internal bool DeleteRows(UltraGridRow[] toDelete, bool prompt)
        {
            toDelete = toDelete.Where(r => r != null && !r.IsSpecial).ToArray();
            if (toDelete.Length == 0) return false;
            if (View.IsCurrentCellInEditMode) View.CancelEdit();
            var e = new BeforeRowsDeletedEventArgs(toDelete, prompt);
            if (On(GridEventIds.BeforeRowsDeleted)) BeforeRowsDeleted?.Invoke(this, e);
            if (e.Cancel) return false;
            if (e.DisplayPromptMsg && MessageBox.Show(
                    "You have selected " + toDelete.Length + " row(s) for deletion.\nChoose Yes to delete the row(s) or No to exit.",
                    "Delete Rows", MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
                return false;
            foreach (var row in toDelete)
            {
                Selected.Rows.List.Remove(row);
                if (row == activeRow) { activeRow = null; activeCell = null; }
                DataRow dr = row.DataRow;
                try
                {
                    if (row.IsAddRow || dr?.RowState == DataRowState.Detached) row.ParentCollection?.CurrentItems.Remove(row);
                    else if (row.Item is DataRowView drv) drv.Delete();
                    else if (dr != null) dr.Delete();
                    else list?.Remove(row.Item);
                }
                catch (Exception ex) when (ex is DataException || ex is InvalidOperationException || ex is NotSupportedException)
                {
                    ReportError("Unable to delete the row: " + ex.Message, ex);
                }
                row.Dirty = false;
            }
            MarkStale(rows);
            RefreshDisplay();
            if (On(GridEventIds.AfterRowsDeleted)) AfterRowsDeleted?.Invoke(this, EventArgs.Empty);
            return true;
        }

        /// <summary>Deletes the selected rows, asking the user first unless BeforeRowsDeleted turns that off.</summary>
        public void DeleteSelectedRows()
        {
            DeleteRows(Selected.Rows.List.ToArray(), true);
        }

        /// <summary>Makes the (empty) row the user fills to add a row, shown where AllowAddNew puts it.</summary>
        private void MakeTemplateRow()
        {
            TemplateRow = null;
            var band = rows.Band;
            if (band == null || AddTable(band) == null || !band.AllowsUpdate) return;
            var style = band.AddNewStyle;
            if (style == AllowAddNew.Default || style == AllowAddNew.No) return;
            TemplateRow = new UltraGridRow(this, band, AddTable(band).NewRow(), null) { IsTemplate = true };
            if (On(GridEventIds.InitializeTemplateAddRow))
                InitializeTemplateAddRow?.Invoke(this, new InitializeTemplateAddRowEventArgs(TemplateRow));
        }

        /// <summary>The template row takes the user's first value: it becomes a row being added and a new template appears.</summary>
        private void StartAdding(UltraGridRow template)
        {
            template.IsTemplate = false;
            template.IsAddRow = true;
            template.Initialized = true;
            rows.Items.Add(template);
            template.ParentCollection = rows;
            MakeTemplateRow();
            displayDirty = true;
            if (activeRow == null || activeRow.IsTemplate) activeRow = template;
            FireInitializeRow(template, false);
        }

        /// <summary>Adds a row to a band's data (kept out of the table until it is updated) and activates it.</summary>
        internal UltraGridRow AddNewRow(UltraGridBand band)
        {
            DataTable table = AddTable(band);
            // Rows can be added only to the first band, and only when it is bound to a table, in
            // this stub; any other band throws. The Infragistics grid instead adds a row to a
            // child band under the active row of its parent band.
            if (table == null || band.ParentBand != null) throw new NotSupportedException("Rows can be added only to a bound table's first band.");
            if (activeRow != null && !SetActiveRow(null, true)) return null;
            var row = new UltraGridRow(this, band, table.NewRow(), null) { IsAddRow = true, Initialized = true };
            rows.Items.Add(row);
            row.ParentCollection = rows;
            FireInitializeRow(row, false);
            RefreshDisplay();
            SetActiveRow(row, false);
            return row;
        }

        /// <summary>The first row as shown (a row being added, where it shows on top) or the last row of the band.</summary>
        public UltraGridRow GetRow(ChildRow child)
        {
            var items = rows.Items;
            if (items.Count == 0) return null;
            return child == ChildRow.First ? InShownOrder(items).First() : items[items.Count - 1];
        }

        internal virtual bool IsSelected(UltraGridRow row) => Selected.Rows.Contains(row);

        internal virtual void SelectRow(UltraGridRow row, bool select)
        {
            var list = Selected.Rows.List;
            if (select == list.Contains(row)) return;
            if (select) list.Add(row); else list.Remove(row);
            OnSelectionChanged();
        }

        /// <summary>Writes the cell being edited and the active row's edits to the data.</summary>
        public void UpdateData()
        {
            if (View.IsCurrentCellInEditMode && !View.EndEdit()) return;
            foreach (var row in AllRows().Where(r => r.Dirty || (r.IsAddRow && r == activeRow)).ToList())
                if (!CommitRow(row)) return;
        }

        private IEnumerable<UltraGridRow> AllRows()
        {
            var stack = new Stack<RowsCollection>();
            stack.Push(rows);
            while (stack.Count > 0)
            {
                foreach (var r in stack.Pop().CurrentItems)
                {
                    yield return r;
                    foreach (var c in r.ExistingChildRows) stack.Push(c);
                }
            }
        }

        public bool PerformAction(UltraGridAction actionCode)
        {
            switch (actionCode)
            {
                case UltraGridAction.ExitEditMode:
                    if (!View.IsCurrentCellInEditMode) return false;
                    return View.EndEdit() || CancelEditIfInvalid();
                case UltraGridAction.EnterEditMode:
                    if (activeCell == null && activeRow != null) activeCell = FirstEditableCell(activeRow);
                    ShowActiveCell();
                    // The cell's editor takes the focus, as the real grid's does (Mono's BeginEdit leaves it).
                    if (View.CurrentCell != null && !View.ContainsFocus) View.Focus();
                    return View.CurrentCell != null && View.BeginEdit(true);
                case UltraGridAction.ToggleCellSel:
                    if (activeRow == null) return false;
                    SelectRow(activeRow, !activeRow.Selected);
                    return true;
                case UltraGridAction.CommitRowIfChanged:
                    if (View.IsCurrentCellInEditMode && !View.EndEdit()) return false;
                    return activeRow == null || !activeRow.Dirty && !activeRow.IsAddRow || CommitRow(activeRow);
            }
            // Any other action code does nothing and returns false in this stub, whereas the
            // Infragistics grid carries out the rest of its actions, such as moving to the next
            // row or cell.
            return false;
        }

        private bool CancelEditIfInvalid()
        {
            View.CancelEdit();
            return View.EndEdit();
        }

        private UltraGridCell FirstEditableCell(UltraGridRow row)
        {
            foreach (var c in row.Band.VisibleOrder)
                if (!c.Hidden && c.CellActivation == Activation.AllowEdit) return row.Cells[c];
            return null;
        }

        public void BeginUpdate() { updateDepth++; }

        public void EndUpdate()
        {
            if (updateDepth > 0) updateDepth--;
            if (updateDepth == 0) { ApplyLayout(); RefreshDisplay(); }
        }

        /// <summary>Shows the data again: rows, their filters and sort, and the summaries.</summary>
        public override void Refresh()
        {
            MarkStale(rows);
            RefreshDisplay();
            base.Refresh();
        }

        internal void ReportError(string text, Exception ex)
        {
            var e = new ErrorEventArgs(text, ex);
            if (On(GridEventIds.Error)) Error?.Invoke(this, e);
            if (e.Cancel) return;
            // Keys the user goes on typing don't reach the box: Mono's message box fails on some letters
            // (an 'i' where it has no Ignore button) and the program ends.
            var noKeys = new TypedCharsFilter();
            Application.AddMessageFilter(noKeys);
            try { MessageBox.Show(e.ErrorText, "Data Error", MessageBoxButtons.OK, MessageBoxIcon.Error); }
            finally { Application.RemoveMessageFilter(noKeys); }
        }

        /// <summary>Drops typed characters (Enter, Escape and Space still answer a box).</summary>
        private sealed class TypedCharsFilter : IMessageFilter
        {
            public bool PreFilterMessage(ref Message m) => m.Msg == 0x102; // WM_CHAR
        }

        #endregion

        #region What the layout and rows tell the grid

        internal void OnLayoutChanged()
        {
            if (binding) return;
            layoutDirty = true;
            ScheduleDisplay();
        }

        internal void OnDataShapeChanged()
        {
            if (binding) return;
            layoutDirty = true;
            MarkStale(rows);
            ScheduleDisplay();
        }

        internal void OnActivationChanged(UltraGridColumn column) => InvalidateColumn(column);

        internal void OnSortChanged(UltraGridBand band, bool byUser)
        {
            if (binding) return;
            MarkStale(rows);
            RefreshDisplay();
            if (byUser && On(GridEventIds.AfterSortChange)) AfterSortChange?.Invoke(this, new BandEventArgs(band));
        }

        internal void OnFiltersChanged()
        {
            if (binding) return;
            MarkStale(rows);
            RefreshDisplay();
        }

        internal void OnFilterChangedByUser(UltraGridColumn column)
        {
            if (On(GridEventIds.AfterRowFilterChanged)) AfterRowFilterChanged?.Invoke(this, new AfterRowFilterChangedEventArgs(column));
        }

        internal void OnRowsShownChanged()
        {
            displayDirty = true;
            ScheduleDisplay();
        }

        internal virtual void OnSelectionChanged()
        {
            ShowSelection();
        }

        internal void FireAfterSelectChange()
        {
            if (On(GridEventIds.AfterSelectChange)) AfterSelectChange?.Invoke(this, new AfterSelectChangeEventArgs());
        }

        #endregion

        #region Raising the cell events for the view

        internal bool FireBeforeCellActivate(UltraGridCell cell)
        {
            if (!On(GridEventIds.BeforeCellActivate)) return true;
            var e = new CancelableCellEventArgs(cell);
            BeforeCellActivate?.Invoke(this, e);
            return !e.Cancel;
        }

        internal void FireAfterCellActivate() { if (On(GridEventIds.AfterCellActivate)) AfterCellActivate?.Invoke(this, EventArgs.Empty); }

        internal bool FireBeforeCellDeactivate()
        {
            if (!On(GridEventIds.BeforeCellDeactivate)) return true;
            var e = new CancelEventArgs();
            BeforeCellDeactivate?.Invoke(this, e);
            return !e.Cancel;
        }

        internal void FireCellChange(UltraGridCell cell) { if (On(GridEventIds.CellChange)) CellChange?.Invoke(this, new CellEventArgs(cell)); }

        internal bool FireBeforeExitEditMode()
        {
            if (!On(GridEventIds.BeforeExitEditMode)) return true;
            var e = new BeforeExitEditModeEventArgs();
            BeforeExitEditMode?.Invoke(this, e);
            return !e.Cancel;
        }

        internal bool FireBeforeCellListDropDown(UltraGridCell cell)
        {
            if (!On(GridEventIds.BeforeCellListDropDown)) return true;
            var e = new CancelableCellEventArgs(cell);
            BeforeCellListDropDown?.Invoke(this, e);
            return !e.Cancel;
        }

        internal void FireAfterCellListCloseUp(UltraGridCell cell) { if (On(GridEventIds.AfterCellListCloseUp)) AfterCellListCloseUp?.Invoke(this, new CellEventArgs(cell)); }
        internal void FireClickCell(UltraGridCell cell) { if (On(GridEventIds.ClickCell)) ClickCell?.Invoke(this, new ClickCellEventArgs(cell)); }
        internal void FireClickCellButton(UltraGridCell cell) { if (On(GridEventIds.ClickCellButton)) ClickCellButton?.Invoke(this, new CellEventArgs(cell)); }
        internal void FireDoubleClickCell(UltraGridCell cell) { if (On(GridEventIds.DoubleClickCell)) DoubleClickCell?.Invoke(this, new DoubleClickCellEventArgs(cell)); }
        internal void FireDoubleClickRow(UltraGridRow row) { if (On(GridEventIds.DoubleClickRow)) DoubleClickRow?.Invoke(this, new DoubleClickRowEventArgs(row)); }

        internal bool FireBeforeColumnChooserDisplayed()
        {
            if (!On(GridEventIds.BeforeColumnChooserDisplayed)) return true;
            var e = new BeforeColumnChooserDisplayedEventArgs();
            BeforeColumnChooserDisplayed?.Invoke(this, e);
            return !e.Cancel;
        }

        #endregion
    }
}
