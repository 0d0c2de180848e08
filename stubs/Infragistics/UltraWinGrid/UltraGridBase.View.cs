// Stand-in for how Infragistics' grid shows itself: a DataGridView in virtual mode draws the rows of
// UltraGridBase (child rows under their expanded parents, the template add row where AllowAddNew
// puts it), takes the user's edits, clicks, sorting and selection back to the grid, paints cells
// through the grid's draw filter, and a footer shows the band's summaries.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinGrid
{
    /// <summary>The DataGridView a grid draws with.</summary>
    internal class GridView : DataGridView
    {
        /// <summary>Keys the grid's own KeyDown handlers take before the view moves the current cell.</summary>
        public Func<KeyEventArgs, bool> PreviewKey;
        /// <summary>Asked before the current cell moves (row, column); false keeps it where it is.</summary>
        public Func<int, int, bool> CellChanging;

        /// <summary>True while the view ends its edit because the focus leaves it.</summary>
        public bool Leaving { get; private set; }

        protected override void OnLeave(EventArgs e)
        {
            Leaving = true;
            try { base.OnLeave(e); } finally { Leaving = false; }
        }

        protected override bool ProcessDataGridViewKey(KeyEventArgs e) => (PreviewKey != null && PreviewKey(e)) || base.ProcessDataGridViewKey(e);

        protected override bool SetCurrentCellAddressCore(int columnIndex, int rowIndex, bool setAnchorCellAddress, bool validateCurrentCell, bool throughMouseClick)
        {
            if (CellChanging != null && !CellChanging(rowIndex, columnIndex)) return false;
            return base.SetCurrentCellAddressCore(columnIndex, rowIndex, setAnchorCellAddress, validateCurrentCell, throughMouseClick);
        }
    }

    public partial class UltraGridBase
    {
        internal GridView View { get; private set; }
        internal UltraGridRow TemplateRow;
        private UltraGridRow filterRow;
        private readonly List<UltraGridRow> display = new List<UltraGridRow>();
        private List<UltraGridColumn> shownColumns = new List<UltraGridColumn>();
        private readonly Dictionary<UltraGridBand, List<UltraGridColumn>> bandColumns = new Dictionary<UltraGridBand, List<UltraGridColumn>>();
        private bool layoutDirty, displayDirty, scheduled, quiet, pushing;
        /// <summary>The cell and text of the last value the view could not take that was reported.</summary>
        private string reportedEdit;
        /// <summary>The text a cell's editor started with, to tell whether the user changed it.</summary>
        private string editStartText;
        private const int IndentStep = 16;

        private void CreateView()
        {
            View = new GridView
            {
                Dock = DockStyle.Fill,
                VirtualMode = true,
                AllowUserToAddRows = false,
                AllowUserToDeleteRows = false,
                AllowUserToOrderColumns = false,
                SelectionMode = DataGridViewSelectionMode.FullRowSelect,
                EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2,
                BorderStyle = BorderStyle.None,
                BackgroundColor = SystemColors.Window,
                RowHeadersWidth = 20,
            };
            View.CellValueNeeded += OnCellValueNeeded;
            View.CellValuePushed += OnCellValuePushed;
            View.CellFormatting += OnCellFormatting;
            View.CellBeginEdit += OnCellBeginEdit;
            View.CellEndEdit += (s, e) =>
            {
                if (displayDirty || layoutDirty) ScheduleDisplay();
                // The edit ended because the user went to another control (a memo, a box beside the grid): that
                // control takes the keys. Mono ends the edit while handing it the focus and leaves none focused.
                if (View.Leaving && IsHandleCreated) BeginInvoke(new Action(FocusActiveControl));
            };
            View.CellValidating += (s, e) => { if (!quiet && View.IsCurrentCellInEditMode && !FireBeforeExitEditMode()) e.Cancel = true; };
            View.EditingControlShowing += OnEditingControlShowing;
            View.CellChanging = OnViewCellChanging;
            View.CellMouseDown += OnCellMouseDown;
            View.Leave += (s, e) => { if (!quiet && (UpdateMode == UpdateMode.OnCellChangeOrLostFocus || UpdateMode == UpdateMode.OnRowChangeOrLostFocus)) UpdateActiveRow(); };
            View.CurrentCellChanged += OnCurrentCellChanged;
            View.CellClick += OnCellClick;
            View.CellDoubleClick += OnCellDoubleClick;
            View.CellContentClick += (s, e) =>
            {
                if (quiet || !(CellAt(e.RowIndex, e.ColumnIndex) is UltraGridCell c)) return;
                if (View.Columns[e.ColumnIndex] is DataGridViewCheckBoxColumn && CanEdit(c)) FireCellChange(c);
            };
            View.ColumnHeaderMouseClick += OnColumnHeaderMouseClick;
            View.DataError += (s, e) =>
            {
                e.ThrowException = false;
                // Leaving the grid with a value it can't take drops the value, and a value already reported
                // is not reported again: the box takes the focus, and Mono's view, given it back, leaves the
                // grid again (which would report it again, and again).
                string edit = e.RowIndex + "," + e.ColumnIndex + ":" + e.Exception?.Message;
                bool leaving = View.Leaving;
                if (leaving && IsHandleCreated)
                    BeginInvoke(new Action(() => { if (View.IsCurrentCellInEditMode) { View.CancelEdit(); View.EndEdit(); } }));
                if (leaving && edit == reportedEdit) return;
                reportedEdit = edit;
                ReportError("Unable to update the data value: " + e.Exception?.Message, e.Exception);
            };
            View.CellPainting += OnCellPainting;
            View.PreviewKey = OnPreviewKey;
            View.KeyDown += (s, e) =>
            {
                raisedKey = e;
                OnKeyDown(e);
                if (!e.Handled) OnViewKeyDown(e);
            };
            View.KeyPress += (s, e) => OnKeyPress(e);
            View.KeyUp += (s, e) => OnKeyUp(e);
            View.MouseDown += (s, e) =>
            {
                OnViewMouseDown(e);
                OnMouseDown(Translate(e));
            };
            View.MouseUp += (s, e) =>
            {
                OnMouseUp(Translate(e));
                var band = rows.Band;
                // The row selectors' header is the column chooser button when the band says so.
                if (e.Button == MouseButtons.Left && band != null && View.HitTest(e.X, e.Y).Type == DataGridViewHitTestType.TopLeftHeader
                    && (RowSelectorHeaderStyle)band.Resolve(o => (int)o.RowSelectorHeaderStyle, 0) == RowSelectorHeaderStyle.ColumnChooserButton)
                    ShowColumnChooser(band);
            };
            View.Click += (s, e) => OnClick(e);
            View.DoubleClick += (s, e) => OnDoubleClick(e);
            View.GotFocus += (s, e) => OnGotFocus(e);
            View.LostFocus += (s, e) => OnLostFocus(e);
            View.Scroll += (s, e) => { KeepColumnsInView(); ShowFooter(); };
            View.ColumnWidthChanged += (s, e) => ShowFooter();
        }

        /// <summary>Mono's DataGridView keeps the first column it shows in this field.</summary>
        private static readonly System.Reflection.FieldInfo firstColumnShown = typeof(DataGridView).GetField("first_col_index", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);

        /// <summary>
        /// Columns sized to the grid have nowhere to scroll: Mono still scrolls a cell of the last column
        /// into view when the fill widths round a pixel past the view, which hid the first column.
        /// </summary>
        private void KeepColumnsInView()
        {
            if (DisplayLayout.AutoFitStyle != AutoFitStyle.ResizeAllColumns) return;
            if (View.HorizontalScrollingOffset != 0) View.HorizontalScrollingOffset = 0;
            if (firstColumnShown != null && firstColumnShown.GetValue(View) is int first && first > 0)
            {
                firstColumnShown.SetValue(View, 0);
                View.Invalidate();
            }
        }

        private MouseEventArgs Translate(MouseEventArgs e)
        {
            Point p = PointToClient(View.PointToScreen(e.Location));
            return new MouseEventArgs(e.Button, e.Clicks, p.X, p.Y, e.Delta);
        }

        #region Refreshing what is shown

        internal void ScheduleDisplay()
        {
            displayDirty = true;
            if (scheduled || !IsHandleCreated) return;
            scheduled = true;
            BeginInvoke(new Action(() =>
            {
                scheduled = false;
                if (displayDirty || layoutDirty) RefreshDisplay();
            }));
        }

        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
            if (displayDirty || layoutDirty) ScheduleDisplay();
            Form form = FindForm();
            if (form != null && form != closingForm)
            {
                if (closingForm != null) closingForm.FormClosing -= OnFormClosing;
                closingForm = form;
                form.FormClosing += OnFormClosing;
            }
        }

        private Form closingForm;

        /// <summary>Closing its form takes the focus from the grid, which updates the row being edited (Mono raises no Leave then).</summary>
        private void OnFormClosing(object sender, FormClosingEventArgs e)
        {
            if (!quiet && ContainsFocus && (UpdateMode == UpdateMode.OnCellChangeOrLostFocus || UpdateMode == UpdateMode.OnRowChangeOrLostFocus)) UpdateActiveRow();
        }

        /// <summary>Puts the layout's columns onto the view.</summary>
        internal void ApplyLayout()
        {
            layoutDirty = false;
            if (updateDepth > 0) { layoutDirty = true; return; }
            var layout = DisplayLayout;
            UltraGridBand band = rows.Band ?? (layout.Bands.Count > 0 ? layout.Bands[0] : null);
            bandColumns.Clear();
            foreach (var b in layout.Bands) bandColumns[b] = b.VisibleOrder.Where(c => !c.Hidden).ToList();
            var cols = band == null ? new List<UltraGridColumn>() : bandColumns[band];
            bool wasQuiet = quiet;
            quiet = true;
            try
            {
                if (View.IsCurrentCellInEditMode) View.EndEdit();
                bool same = cols.Count == View.Columns.Count && cols.Count == shownColumns.Count;
                for (int i = 0; same && i < cols.Count; i++)
                    same = cols[i] == shownColumns[i] && Equals(View.Columns[i].Tag, KindOf(cols[i]));
                if (!same)
                {
                    View.RowCount = 0;
                    View.Columns.Clear();
                    foreach (var c in cols) View.Columns.Add(MakeColumn(c));
                    displayDirty = true;
                }
                shownColumns = cols;
                var fit = layout.AutoFitStyle;
                for (int i = 0; i < cols.Count; i++)
                {
                    var c = cols[i];
                    var v = View.Columns[i];
                    v.HeaderText = c.Header.Caption;
                    v.ToolTipText = c.Header.ToolTipText ?? "";
                    v.SortMode = DataGridViewColumnSortMode.Programmatic;
                    v.HeaderCell.SortGlyphDirection = c.SortIndicator == SortIndicator.Ascending ? SortOrder.Ascending
                        : c.SortIndicator == SortIndicator.Descending ? SortOrder.Descending : SortOrder.None;
                    int width = c.SetWidth > 0 ? c.SetWidth : 100;
                    bool fill = fit == AutoFitStyle.ResizeAllColumns || (fit == AutoFitStyle.ExtendLastColumn && i == cols.Count - 1);
                    v.AutoSizeMode = fill ? DataGridViewAutoSizeColumnMode.Fill : DataGridViewAutoSizeColumnMode.None;
                    if (fill) { v.FillWeight = Math.Max(1, width); v.MinimumWidth = fit == AutoFitStyle.ExtendLastColumn ? width : 5; }
                    else { v.MinimumWidth = 5; v.Width = width; }
                    // A fixed column is frozen only while every column before it is fixed too, so
                    // a fixed header further right still scrolls with the rest. Infragistics moves
                    // fixed headers into the fixed area at the left.
                    v.Frozen = layout.UseFixedHeaders && c.Header.Fixed && cols.Take(i).All(p => p.Header.Fixed);
                    var headerAlign = Align(c.Header.AppearanceOrNull?.TextHAlign ?? HAlign.Default, band.Override.HeaderAppearanceOrNull, layout.Override.HeaderAppearanceOrNull);
                    if (headerAlign.HasValue) v.HeaderCell.Style.Alignment = headerAlign.Value;
                    var cellAlign = Align(c.CellAppearanceOrNull?.TextHAlign ?? HAlign.Default, band.Override.CellAppearanceOrNull, layout.Override.CellAppearanceOrNull);
                    if (cellAlign.HasValue) v.DefaultCellStyle.Alignment = cellAlign.Value;
                    v.DefaultCellStyle.WrapMode = DataGridViewTriState.False;
                }
                // Mono shares the width out among fill columns when it lays the view out, not when a weight
                // changes, and may round the shares a pixel over: columns sized to the grid never scroll sideways.
                if (fit == AutoFitStyle.ResizeAllColumns || fit == AutoFitStyle.ExtendLastColumn) View.PerformLayout();
                View.ScrollBars = fit == AutoFitStyle.ResizeAllColumns ? ScrollBars.Vertical : ScrollBars.Both;
                if (band != null)
                {
                    View.ColumnHeadersVisible = band.ColHeadersVisible;
                    if (band.ColHeaderLines > 1)
                    {
                        View.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True;
                        View.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
                        View.ColumnHeadersHeight = 6 + band.ColHeaderLines * Font.Height;
                    }
                    var selectors = (DefaultableBoolean)band.Resolve(o => (int)o.RowSelectors, 0);
                    View.RowHeadersVisible = selectors == DefaultableBoolean.True || (selectors == DefaultableBoolean.Default && FollowsPosition);
                    int selectorWidth = band.Resolve(o => o.RowSelectorWidth, 0);
                    View.RowHeadersWidth = selectorWidth > 3 ? selectorWidth : 20;
                    View.MultiSelect = false;
                    View.AllowUserToResizeColumns = (AllowColSizing)band.Resolve(o => (int)o.AllowColSizing, 0) != AllowColSizing.None;
                    int height = Math.Max(band.Resolve(o => o.DefaultRowHeight, 0), band.Resolve(o => o.MinRowHeight, 0));
                    if (height > 0) View.RowTemplate.Height = height;
                    View.ReadOnly = !band.AllowsUpdate;
                    var back = layout.Appearance.BackColor;
                    if (!back.IsEmpty) View.BackgroundColor = back;
                    var headerAppearance = layout.Override.HeaderAppearanceOrNull;
                    if (headerAppearance != null)
                    {
                        var headerStyle = View.ColumnHeadersDefaultCellStyle;
                        if (!headerAppearance.BackColor.IsEmpty) { View.EnableHeadersVisualStyles = false; headerStyle.BackColor = headerAppearance.BackColor; }
                        if (!headerAppearance.ForeColor.IsEmpty) headerStyle.ForeColor = headerAppearance.ForeColor;
                        var headerFont = headerAppearance.FontData.ToFont(headerStyle.Font ?? Font);
                        if (headerFont != null) headerStyle.Font = headerFont;
                    }
                }
            }
            finally { quiet = wasQuiet; }
            ShowFooter();
        }

        private static DataGridViewContentAlignment? Align(HAlign own, Appearance band, Appearance layout)
        {
            HAlign a = own != HAlign.Default ? own : band != null && band.TextHAlign != HAlign.Default ? band.TextHAlign : layout?.TextHAlign ?? HAlign.Default;
            switch (a)
            {
                case HAlign.Left: return DataGridViewContentAlignment.MiddleLeft;
                case HAlign.Center: return DataGridViewContentAlignment.MiddleCenter;
                case HAlign.Right: return DataGridViewContentAlignment.MiddleRight;
            }
            return null;
        }

        private static bool IsCheckBox(UltraGridColumn c) => c.Style == ColumnStyle.CheckBox || (c.DataType == typeof(bool) && c.ValueList == null);
        private static string KindOf(UltraGridColumn c) => IsCheckBox(c) ? "check" : c.ValueList != null ? "list" : "text";

        private static DataGridViewColumn MakeColumn(UltraGridColumn c)
        {
            DataGridViewColumn v;
            switch (KindOf(c))
            {
                case "check": v = new DataGridViewCheckBoxColumn { ValueType = typeof(bool) }; break;
                case "list": v = new DataGridViewColumn(new ValueListCell()) { ValueType = typeof(object) }; break;
                default: v = new DataGridViewTextBoxColumn { ValueType = typeof(object) }; break;
            }
            v.Name = c.Key;
            v.Tag = KindOf(c);
            return v;
        }

        /// <summary>Shows the rows again: which rows show, in what order, and the active and selected ones.</summary>
        internal void RefreshDisplay()
        {
            if (updateDepth > 0 || View.IsCurrentCellInEditMode) { displayDirty = true; return; }
            if (layoutDirty) ApplyLayout();
            displayDirty = false;
            display.Clear();
            var band = rows.Band;
            if (band != null && (FilterUIType)band.Resolve(o => (int)o.FilterUIType, 0) == FilterUIType.FilterRow)
            {
                if (filterRow == null || filterRow.Band != band) filterRow = new UltraGridRow(this, band, null, null) { IsFilter = true };
                display.Add(filterRow);
            }
            bool top = TemplateRow != null && IsOnTop(TemplateRow.Band.AddNewStyle);
            if (top) display.Add(TemplateRow);
            AddShown(rows.Items, 0);
            if (TemplateRow != null && !top) display.Add(TemplateRow);
            bool wasQuiet = quiet;
            quiet = true;
            try
            {
                int count = View.Columns.Count == 0 ? 0 : display.Count;
                if (View.RowCount != count) View.RowCount = count;
                ShowActiveCell();
                ShowSelection();
            }
            finally { quiet = wasQuiet; }
            View.Invalidate();
            ShowFooter();
        }

        private void AddShown(List<UltraGridRow> items, int depth)
        {
            foreach (var r in InShownOrder(items))
            {
                if (r.Hidden || r.IsFilteredOut) continue;
                display.Add(r);
                if (r.Expanded && DisplayLayout.ViewStyle == ViewStyle.MultiBand)
                    foreach (var child in ChildBands(r.Band)) AddShown(r.ChildRows(child).Items, depth + 1);
            }
        }

        private IEnumerable<UltraGridBand> ChildBands(UltraGridBand band) => DisplayLayout.Bands.Where(b => b.ParentBand == band);

        private static int Depth(UltraGridRow r) { int d = 0; for (var p = r.ParentRow; p != null; p = p.ParentRow) d++; return d; }

        private bool HasChildRows(UltraGridRow r)
        {
            // Only a row backed by a DataRow that has child rows through a band's DataRelation
            // gets an expansion box, and ToggleArea depends on it too. A row of any other kind can
            // still be opened by code setting Expanded. Infragistics can also expand rows whose
            // child bands come from list properties of bound objects.
            if (DisplayLayout.ViewStyle != ViewStyle.MultiBand || !r.Band.Expandable) return false;
            DataRow dr = r.DataRow;
            if (dr == null || dr.RowState == DataRowState.Detached || dr.RowState == DataRowState.Deleted) return false;
            return ChildBands(r.Band).Any(b => b.Relation != null && dr.GetChildRows(b.Relation).Length > 0);
        }

        internal int DisplayIndexOf(UltraGridRow row) { int i = display.IndexOf(row); return i < 0 ? int.MaxValue : i; }

        internal void ShowActiveCell()
        {
            if (View == null) return;
            bool wasQuiet = quiet;
            quiet = true;
            try
            {
                int r = activeRow == null ? -1 : display.IndexOf(activeRow);
                if (r < 0 || View.Columns.Count == 0)
                {
                    if (View.CurrentCell != null && !View.IsCurrentCellInEditMode) View.CurrentCell = null;
                    return;
                }
                int c = activeCell != null ? ColumnsOf(activeRow).IndexOf(activeCell.Column) : -1;
                if (c < 0 || c >= View.Columns.Count) c = View.CurrentCell != null ? View.CurrentCell.ColumnIndex : FirstVisibleColumn();
                if (c < 0) return;
                if (View.CurrentCell == null || View.CurrentCell.RowIndex != r || View.CurrentCell.ColumnIndex != c)
                {
                    View.CurrentCell = View[c, r];
                    // A click that saved a row which then moved (the rows re-sorted) leaves Mono's view
                    // selecting the place clicked: the selection follows the current row once it is done.
                    if (IsHandleCreated) BeginInvoke(new Action(() =>
                    {
                        var current = View.CurrentRow;
                        if (current == null || current.Selected) return;
                        View.ClearSelection();
                        current.Selected = true;
                    }));
                }
            }
            catch (InvalidOperationException) { }
            finally { quiet = wasQuiet; }
        }

        private int FirstVisibleColumn()
        {
            foreach (DataGridViewColumn v in View.Columns) if (v.Visible) return v.Index;
            return -1;
        }

        internal void ShowSelection() => View?.Invalidate();

        internal void InvalidateRow(UltraGridRow row)
        {
            int i = display.IndexOf(row);
            if (i >= 0 && i < View.RowCount) View.InvalidateRow(i);
        }

        internal void InvalidateColumn(UltraGridColumn column) => View.Invalidate();

        internal void OnSummariesChanged() => ShowFooter();

        internal int? ShownColumnWidth(UltraGridColumn column)
        {
            int i = shownColumns.IndexOf(column);
            return i >= 0 && i < View.Columns.Count ? View.Columns[i].Width : (int?)null;
        }

        internal void ScrollRowIntoView(UltraGridRow row)
        {
            if (displayDirty) RefreshDisplay();
            int i = display.IndexOf(row);
            if (i < 0 || i >= View.RowCount) return;
            if (i < View.FirstDisplayedScrollingRowIndex || i >= View.FirstDisplayedScrollingRowIndex + View.DisplayedRowCount(false))
                View.FirstDisplayedScrollingRowIndex = i;
        }

        #endregion

        #region Cells of the view

        /// <summary>
        /// A row of a child band fills the view's columns by position, using its own band's visible
        /// columns, under the top band's header captions. Infragistics gives each child band's rows
        /// their own column headers.
        /// </summary>
        private List<UltraGridColumn> ColumnsOf(UltraGridRow row) =>
            row.Band == rows.Band || !bandColumns.TryGetValue(row.Band, out var cols) ? shownColumns : cols;

        private UltraGridRow RowAt(int rowIndex) => rowIndex >= 0 && rowIndex < display.Count ? display[rowIndex] : null;

        private UltraGridCell CellAt(int rowIndex, int columnIndex)
        {
            var row = RowAt(rowIndex);
            if (row == null || columnIndex < 0) return null;
            var cols = ColumnsOf(row);
            return columnIndex < cols.Count ? row.Cells[cols[columnIndex]] : null;
        }

        private UltraGridCell CellAt(DataGridViewCell c) => c == null ? null : CellAt(c.RowIndex, c.ColumnIndex);

        private void OnCellValueNeeded(object sender, DataGridViewCellValueEventArgs e)
        {
            var cell = CellAt(e.RowIndex, e.ColumnIndex);
            if (cell == null) return;
            if (cell.Row.IsFilter) { e.Value = View.Columns[e.ColumnIndex] is DataGridViewCheckBoxColumn ? (object)false : FilterText(cell.Column); return; }
            object value;
            try { value = cell.Value; }
            catch (Exception ex) when (ex is DataException || ex is ArgumentException) { return; }
            e.Value = View.Columns[e.ColumnIndex] is DataGridViewCheckBoxColumn ? ToBool(value) : value;
        }

        private static bool ToBool(object value)
        {
            if (value == null || value is DBNull) return false;
            if (value is bool b) return b;
            if (value is string s) return bool.TryParse(s, out b) ? b : double.TryParse(s, out double d) && d != 0;
            try { return Convert.ToDouble(value, CultureInfo.InvariantCulture) != 0; } catch (InvalidCastException) { return false; }
        }

        private void OnCellValuePushed(object sender, DataGridViewCellValueEventArgs e)
        {
            var cell = CellAt(e.RowIndex, e.ColumnIndex);
            if (cell == null || !CanEdit(cell)) return;
            if (cell.Row.IsFilter) { SetFilterText(cell.Column, Convert.ToString(e.Value, CultureInfo.CurrentCulture)); return; }
            object value = e.Value;
            if (View.EditingControl is ListEditingControl list && list.TryGetPickedValue(out object picked)) value = picked;
            // Tabbing or clicking through the template add-row leaves it a template: only what the user types or picks adds a row.
            else if (cell.Row.IsTemplate && View.EditingControl != null && Convert.ToString(value, CultureInfo.CurrentCulture) == editStartText) return;
            else if (value is string text && !(View.Columns[e.ColumnIndex] is DataGridViewCheckBoxColumn))
            {
                if (!TryParse(cell.Column, text, out value))
                {
                    ReportError("Unable to update the data value: '" + text + "' is not a valid " + cell.Column.DataType.Name + ".", null);
                    return;
                }
            }
            if (cell.Column.Style == ColumnStyle.DropDownValidate && !(value is DBNull) && !InList(cell.Column.ValueList, value))
            {
                ReportError("Unable to update the data value: it is not in the list.", null);
                return;
            }
            if (value is bool b && cell.Column.DataType != typeof(bool))
            {
                object old = cell.Value;
                bool negative = old != null && !(old is DBNull) && !(old is bool) && Convert.ToDouble(old, CultureInfo.InvariantCulture) < 0;
                value = b ? (negative ? -1 : 1) : 0;
            }
            if (!Equals(value, cell.Value) || cell.Row.IsTemplate)
            {
                pushing = true;
                try { SetCellValue(cell, value, true); } finally { pushing = false; }
            }
        }

        private static bool InList(IValueList list, object value) =>
            list is ValueList values ? values.FindByDataValue(value) != null : !(list is UltraDropDownBase rows) || rows.FindRowByValue(value) != null;

        /// <summary>Whether the user may change a cell: the band allows updates and the column's activation allows
        /// editing (never in the list of a drop-down, whose rows are only picked).</summary>
        internal bool CanEdit(UltraGridCell cell) => !(this is UltraDropDownBase) && (cell.Row.IsFilter
            ? cell.Column.AllowRowFiltering != DefaultableBoolean.False && !IsCheckBox(cell.Column)
            : cell.Row.Band.AllowsUpdate && cell.Column.CellActivation == Activation.AllowEdit);

        /// <summary>What the filter row shows for a column: the text its rows must start with.</summary>
        private static string FilterText(UltraGridColumn column)
        {
            foreach (var c in column.Band.ColumnFilters[column].FilterConditions)
                if (c.ComparisionOperator == FilterComparisionOperator.StartsWith) return Convert.ToString(c.CompareValue, CultureInfo.CurrentCulture);
            return "";
        }

        /// <summary>Text typed in the filter row: the column's rows must start with it.</summary>
        private void SetFilterText(UltraGridColumn column, string text)
        {
            var filter = column.Band.ColumnFilters[column];
            filter.ClearFilterConditions();
            // The filter row here can set only a starts-with condition on each column, and any
            // other conditions on that column are cleared first. Infragistics' filter row also
            // lets the user pick other comparison operators.
            if (!string.IsNullOrEmpty(text)) filter.FilterConditions.Add(FilterComparisionOperator.StartsWith, text);
            OnFilterChangedByUser(column);
        }

        private void OnCellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            var cell = CellAt(e.RowIndex, e.ColumnIndex);
            if (cell == null) return;
            var row = cell.Row;
            var band = row.Band;
            var o = band.Override;
            var lo = DisplayLayout.Override;
            var style = e.CellStyle;
            if (row.IsFilter)
            {
                style.BackColor = SystemColors.Info;
                if (!(View.Columns[e.ColumnIndex] is DataGridViewCheckBoxColumn)) { e.Value = Convert.ToString(e.Value, CultureInfo.CurrentCulture); e.FormattingApplied = true; }
                return;
            }
            Apply(style, lo.RowAppearanceOrNull, o.RowAppearanceOrNull);
            if (e.RowIndex % 2 == 1) Apply(style, lo.RowAlternateAppearanceOrNull, o.RowAlternateAppearanceOrNull);
            Apply(style, lo.CellAppearanceOrNull, o.CellAppearanceOrNull, cell.Column.CellAppearanceOrNull);
            if (row.IsTemplate || row.IsAddRow) Apply(style, lo.TemplateAddRowAppearanceOrNull, o.TemplateAddRowAppearanceOrNull);
            Apply(style, row.AppearanceOrNull, cell.AppearanceOrNull);
            if (row == activeRow) ApplySelection(style, lo.ActiveRowAppearanceOrNull, o.ActiveRowAppearanceOrNull);
            if (Selected.Rows.List.Contains(row))
            {
                style.BackColor = style.SelectionBackColor = SystemColors.Highlight;
                style.ForeColor = style.SelectionForeColor = SystemColors.HighlightText;
                Apply(style, lo.SelectedRowAppearanceOrNull, o.SelectedRowAppearanceOrNull);
                ApplySelection(style, lo.SelectedRowAppearanceOrNull, o.SelectedRowAppearanceOrNull);
            }
            if (cell.Column.CellActivation == Activation.Disabled) style.ForeColor = SystemColors.GrayText;
            if (e.ColumnIndex == 0 && (row.ParentRow != null || DisplayLayout.Bands.Count > 1 && DisplayLayout.ViewStyle == ViewStyle.MultiBand))
                style.Padding = new Padding(Depth(row) * IndentStep + IndentStep, 0, 0, 0);
            if (View.Columns[e.ColumnIndex] is DataGridViewCheckBoxColumn) return;
            object value = e.Value;
            if (cell.Column.ValueList is ValueList vl && vl.DisplayStyle == ValueListDisplayStyle.Picture && vl.FindByDataValue(value)?.Appearance.GetImage() != null)
                e.Value = "";
            else e.Value = cell.Column.FormatValue(value);
            e.FormattingApplied = true;
        }

        private static void Apply(DataGridViewCellStyle style, params Appearance[] appearances)
        {
            foreach (var a in appearances)
            {
                if (a == null) continue;
                if (!a.BackColor.IsEmpty) style.BackColor = a.BackColor;
                if (!a.ForeColor.IsEmpty) style.ForeColor = a.ForeColor;
                var font = a.FontData.ToFont(style.Font);
                if (font != null) style.Font = font;
                var align = Align(a.TextHAlign, null, null);
                if (align.HasValue) style.Alignment = align.Value;
            }
        }

        private static void ApplySelection(DataGridViewCellStyle style, params Appearance[] appearances)
        {
            foreach (var a in appearances)
            {
                if (a == null) continue;
                if (!a.BackColor.IsEmpty) style.SelectionBackColor = a.BackColor;
                if (!a.ForeColor.IsEmpty) style.SelectionForeColor = a.ForeColor;
                var font = a.FontData.ToFont(style.Font);
                if (font != null) style.Font = font;
            }
        }

        /// <summary>Turns typed text into a value of the column's type (through its value list first).</summary>
        internal static bool TryParse(UltraGridColumn column, string text, out object value)
        {
            value = DBNull.Value;
            if (column.ValueList != null && !string.IsNullOrEmpty(text)) text = Convert.ToString(column.ValueList.GetValue(text), CultureInfo.CurrentCulture);
            if (string.IsNullOrWhiteSpace(text)) return column.DataType != typeof(string) || (value = "") != null;
            Type type = column.DataType;
            var culture = column.FormatInfo ?? CultureInfo.CurrentCulture;
            try
            {
                if (type == typeof(string)) value = text;
                else if (type == typeof(Guid)) value = new Guid(text);
                else if (type == typeof(DateTime)) value = DateTime.Parse(text, culture);
                else if (type == typeof(bool)) value = bool.TryParse(text, out bool b) ? b : decimal.Parse(text, NumberStyles.Any, culture) != 0;
                else if (type == typeof(decimal)) value = decimal.Parse(text, NumberStyles.Any, culture);
                else if (type == typeof(double) || type == typeof(float)) value = Convert.ChangeType(double.Parse(text, NumberStyles.Any, culture), type, culture);
                else if (type.IsPrimitive) value = Convert.ChangeType(decimal.Parse(text, NumberStyles.Any, culture), type, culture);
                else value = Convert.ChangeType(text, type, culture);
                return true;
            }
            catch (Exception ex) when (ex is FormatException || ex is OverflowException || ex is InvalidCastException) { return false; }
        }

        private void OnCellBeginEdit(object sender, DataGridViewCellCancelEventArgs e)
        {
            var cell = CellAt(e.RowIndex, e.ColumnIndex);
            if (cell == null || !CanEdit(cell)) e.Cancel = true;
            else reportedEdit = null;
        }

        private void OnEditingControlShowing(object sender, DataGridViewEditingControlShowingEventArgs e)
        {
            var cell = CellAt(View.CurrentCell);
            if (cell == null) return;
            var control = e.Control;
            control.KeyDown -= OnEditorKeyDown;
            control.KeyDown += OnEditorKeyDown;
            control.KeyPress -= OnEditorKeyPress;
            control.KeyPress += OnEditorKeyPress;
            var box0 = control as TextBox ?? (control as ListEditingControl)?.Box;
            if (box0 != null) { box0.TextChanged -= OnEditorTextChanged; box0.TextChanged += OnEditorTextChanged; }
            if (control is TextBox box)
            {
                box.MaxLength = cell.Column.MaxLength > 0 ? cell.Column.MaxLength : 32767;
                object value = cell.Value;
                // Numbers and dates are edited as plain values, not in their display format.
                if (cell.Column.ValueList == null && (value is IFormattable) && !(value is Enum))
                    box.Text = Convert.ToString(value, cell.Column.FormatInfo ?? CultureInfo.CurrentCulture);
            }
            if (control is ListEditingControl list) list.Setup(this, cell);
            editStartText = box0?.Text;
        }

        /// <summary>Keys typed in a cell's editor: the grid's handlers see them first; Tab, Enter and Escape
        /// then end the edit (Mono's view leaves them to the editor).</summary>
        private void OnEditorKeyDown(object sender, KeyEventArgs e)
        {
            if (e.Handled) return;
            OnKeyDown(e);
            if (e.Handled || !View.IsCurrentCellInEditMode) return;
            switch (e.KeyCode)
            {
                case Keys.Tab: MoveFromEditor(e.Shift ? -1 : 1, 0); break;
                case Keys.Enter: MoveFromEditor(0, 1); break;
                case Keys.Escape: View.CancelEdit(); View.EndEdit(); break;
                default: return;
            }
            e.Handled = true;
        }

        /// <summary>Ends the edit and moves on; false when there is no cell to move to.</summary>
        private bool MoveFromEditor(int columnStep, int rowStep)
        {
            if (View.CurrentCell == null) return false;
            if (!View.EndEdit()) return true;
            // The value may have started a row in the template add-row, which moves the rows: show them first.
            if (displayDirty || layoutDirty) RefreshDisplay();
            var current = View.CurrentCell;
            if (current == null) return false;
            int r = current.RowIndex, c = current.ColumnIndex;
            if (columnStep != 0)
            {
                do
                {
                    c += columnStep;
                    if (c >= View.ColumnCount) { c = 0; r++; }
                    else if (c < 0) { c = View.ColumnCount - 1; r--; }
                } while (r >= 0 && r < View.RowCount && !View.Columns[c].Visible);
            }
            else r += rowStep;
            if (r < 0 || r >= View.RowCount) return false;
            try { View.CurrentCell = View[c, r]; } catch (InvalidOperationException) { }
            return true;
        }
        private void OnEditorTextChanged(object sender, EventArgs e) { if (!quiet && View.IsCurrentCellInEditMode && CellAt(View.CurrentCell) is UltraGridCell c) FireCellChange(c); }
        private void OnEditorKeyPress(object sender, KeyPressEventArgs e) => OnKeyPress(e);

        /// <summary>The last key the grid's KeyDown handlers saw, so that no key reaches them twice.</summary>
        private KeyEventArgs raisedKey;

        private bool OnPreviewKey(KeyEventArgs e)
        {
            if (quiet) return false;
            var editor = View.EditingControl;
            // A key the editor takes reaches the handlers through the editor's own KeyDown.
            if (editor != null && editor.ContainsFocus && ((IDataGridViewEditingControl)editor).EditingControlWantsInputKey(e.KeyData, true)) return false;
            var list = editor as ListEditingControl;
            if (e != raisedKey)
            {
                raisedKey = e;
                bool wasOpen = list != null && list.DroppedDown;
                OnKeyDown(e);
                // A handler that opened or closed the list has dealt with the key (Tab still moves on).
                if (list != null && wasOpen != list.DroppedDown && (e.KeyCode != Keys.Tab || e.Handled)) return true;
            }
            if (e.Handled) return true;
            // F4 or Alt+Down in a cell with a list that is not being edited drops its list down.
            if (editor == null && (e.KeyCode == Keys.F4 || e.KeyCode == Keys.Down && e.Alt) && CellAt(View.CurrentCell) is UltraGridCell cell
                && cell.Column.ValueList != null && CanEdit(cell))
            {
                DropDownCell(cell, true);
                return true;
            }
            // The keys of an open value list go to it even when the view, not its editor, has the focus.
            if (list != null && list.HandleListKey(e.KeyData)) return true;
            // Tab out of a cell being edited ends the edit before the next cell is found, as the view's own Tab would not.
            return e.KeyCode == Keys.Tab && !e.Control && View.IsCurrentCellInEditMode && MoveFromEditor(e.Shift ? -1 : 1, 0);
        }

        private void OnViewKeyDown(KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Delete && !View.IsCurrentCellInEditMode && Selected.Rows.Count > 0 && rows.Band != null && rows.Band.AllowsDelete)
            {
                DeleteSelectedRows();
                e.Handled = true;
            }
        }

        internal string EditText(UltraGridCell cell)
        {
            if (View == null || !View.IsCurrentCellInEditMode || CellAt(View.CurrentCell) != cell) return null;
            return View.EditingControl is IDataGridViewEditingControl editor
                ? Convert.ToString(editor.GetEditingControlFormattedValue(DataGridViewDataErrorContexts.Formatting), CultureInfo.CurrentCulture)
                : Convert.ToString(View.CurrentCell.EditedFormattedValue, CultureInfo.CurrentCulture);
        }

        internal bool IsCellDroppedDown(UltraGridCell cell) =>
            View.IsCurrentCellInEditMode && CellAt(View.CurrentCell) == cell && View.EditingControl is ListEditingControl list && list.DroppedDown;

        internal void DropDownCell(UltraGridCell cell, bool drop)
        {
            if (drop)
            {
                if (cell.Column.ValueList == null) return;
                ActiveCell = cell;
                if (!View.IsCurrentCellInEditMode) View.BeginEdit(true);
                if (View.EditingControl is ListEditingControl list) list.DroppedDown = true;
            }
            else if (View.EditingControl is ListEditingControl list && CellAt(View.CurrentCell) == cell) list.DroppedDown = false;
        }

        #endregion

        #region The user moving, clicking, sorting and selecting

        /// <summary>The user moving to another row updates the row being left first; a refused update keeps the user there.</summary>
        private bool OnViewCellChanging(int rowIndex, int columnIndex)
        {
            if (quiet) return true;
            var row = RowAt(rowIndex);
            if (activeRow == null || row == activeRow) return true;
            if (View.IsCurrentCellInEditMode && !View.EndEdit()) return false;
            if (!FireBeforeCellDeactivate()) return false;
            // With OnUpdate, edits wait for UpdateData.
            return UpdateMode == UpdateMode.OnUpdate || !(activeRow.Dirty || activeRow.IsAddRow) || CommitRow(activeRow);
        }

        private void FocusActiveControl()
        {
            Control c = FindForm();
            while (c is ContainerControl container && container.ActiveControl != null) c = container.ActiveControl;
            if (c != null && !(c is Form) && !Contains(c) && !c.Focused && c.CanFocus) c.Focus();
        }

        private void UpdateActiveRow()
        {
            if (activeRow == null) return;
            if (View.IsCurrentCellInEditMode && !View.EndEdit()) return;
            if (activeRow.Dirty || activeRow.IsAddRow) CommitRow(activeRow);
        }

        private void OnCurrentCellChanged(object sender, EventArgs e)
        {
            if (quiet) return;
            var current = View.CurrentCell;
            if (current == null) return;
            var row = RowAt(current.RowIndex);
            if (row != null && row.IsFilter) return;
            if (row != activeRow)
            {
                if (row != null && row.IsTemplate)
                {
                    activeRow = row; activeCell = null;
                    // The rows selected before are no longer the ones worked on.
                    if (Selected.Rows.Count > 0) { Selected.Rows.Clear(); FireAfterSelectChange(); }
                }
                else SetActiveRow(row, false);
            }
            ActivateCurrentCell();
        }

        /// <summary>The view's current cell becomes the active cell, with the activation events.</summary>
        private void ActivateCurrentCell()
        {
            var current = View.CurrentCell;
            var cell = CellAt(current);
            if (cell != null && cell != activeCell)
            {
                activeCell = cell;
                if (FireBeforeCellActivate(cell)) FireAfterCellActivate();
            }
            // A check box the user may not change (e.g. its column disabled on activation) takes no click
            // or space: Mono's view toggles any that is not read-only.
            if (cell != null && current is DataGridViewCheckBoxCell && !View.ReadOnly) current.ReadOnly = !CanEdit(cell);
        }

        private void OnCellClick(object sender, DataGridViewCellEventArgs e)
        {
            if (quiet) return;
            var cell = CellAt(e.RowIndex, e.ColumnIndex);
            if (cell == null) return;
            if (e.ColumnIndex == 0 && ToggleArea(cell.Row, e.RowIndex)) return;
            FireClickCell(cell);
            var action = cell.Row.Band.CellClick;
            // Default is Edit; RowSelect leaves editing to the keyboard.
            if (action != CellClickAction.RowSelect && CanEdit(cell)
                && !(View.Columns[e.ColumnIndex] is DataGridViewCheckBoxColumn) && !View.IsCurrentCellInEditMode)
                View.BeginEdit(true);
        }

        /// <summary>A click on the expansion box of a row with child rows opens or closes them.</summary>
        private bool ToggleArea(UltraGridRow row, int rowIndex)
        {
            if (!HasChildRows(row) && !row.Expanded) return false;
            Point p = View.PointToClient(Cursor.Position);
            Rectangle r = View.GetCellDisplayRectangle(0, rowIndex, false);
            int x = r.X + Depth(row) * IndentStep;
            if (p.X < x || p.X > x + IndentStep) return false;
            row.Expanded = !row.Expanded;
            RefreshDisplay();
            return true;
        }

        private void OnCellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            if (quiet) return;
            var row = RowAt(e.RowIndex);
            if (row == null || row.IsSpecial) return;
            var cell = CellAt(e.RowIndex, e.ColumnIndex);
            if (cell != null) FireDoubleClickCell(cell);
            FireDoubleClickRow(row);
        }

        private void OnColumnHeaderMouseClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            var band = rows.Band;
            if (band == null || e.Button != MouseButtons.Left || e.ColumnIndex < 0 || e.ColumnIndex >= shownColumns.Count) return;
            var action = band.HeaderClick;
            var column = shownColumns[e.ColumnIndex];
            var next = column.SortIndicator == SortIndicator.Ascending ? SortIndicator.Descending : SortIndicator.Ascending;
            if (action != HeaderClickAction.SortMulti || (ModifierKeys & Keys.Control) == 0)
                foreach (var other in band.SortedColumns.ToList()) if (other != column) other.SortIndicatorQuiet(SortIndicator.None);
            column.SortIndicatorQuiet(next);
            ApplyLayout();
            OnSortChanged(band, true);
        }

        /// <summary>Clicks on a row selector (or anywhere, when clicks select rows) select rows; Ctrl adds, Shift extends.</summary>
        private void OnCellMouseDown(object sender, DataGridViewCellMouseEventArgs e)
        {
            if (e.Button == MouseButtons.Left && e.ColumnIndex >= 0) ClickRow(e.RowIndex, false);
            // A click on the cell the view already had current (put there by code) activates it as well.
            var current = View.CurrentCell;
            if (!quiet && e.Button == MouseButtons.Left && current != null && current.RowIndex == e.RowIndex && current.ColumnIndex == e.ColumnIndex) ActivateCurrentCell();
        }

        /// <summary>A click on a row selector (Mono's view raises no CellMouseDown for it).</summary>
        private void OnViewMouseDown(MouseEventArgs e)
        {
            var hit = View.HitTest(e.X, e.Y);
            if (e.Button == MouseButtons.Left && hit.Type == DataGridViewHitTestType.RowHeader) ClickRow(hit.RowIndex, true);
        }

        private void ClickRow(int rowIndex, bool onSelector)
        {
            if (quiet || rowIndex < 0) return;
            var row = RowAt(rowIndex);
            if (row == null || row.IsSpecial) return;
            if (onSelector && row != activeRow && FirstVisibleColumn() >= 0)
            {
                // A click on a row selector activates the row as well as selecting it.
                try { View.CurrentCell = View[FirstVisibleColumn(), rowIndex]; } catch (InvalidOperationException) { }
                if (row != activeRow) return;
            }
            var type = row.Band.RowSelectType;
            if (type == SelectType.None) return;
            var list = Selected.Rows.List;
            bool ctrl = (ModifierKeys & Keys.Control) != 0, shift = (ModifierKeys & Keys.Shift) != 0;
            bool selects = onSelector || row.Band.CellClick == CellClickAction.RowSelect || ctrl || shift;
            if (!selects)
            {
                if (list.Count == 0) return;
                list.Clear();
            }
            else if (type == SelectType.Single || (!ctrl && !shift))
            {
                list.Clear();
                list.Add(row);
                selectionAnchor = row;
            }
            else if (ctrl)
            {
                if (!list.Remove(row)) list.Add(row);
                selectionAnchor = row;
            }
            else
            {
                int a = selectionAnchor == null ? rowIndex : Math.Max(0, display.IndexOf(selectionAnchor));
                list.Clear();
                for (int i = Math.Min(a, rowIndex); i <= Math.Max(a, rowIndex); i++)
                    if (!display[i].IsSpecial) list.Add(display[i]);
            }
            View.Invalidate();
            FireAfterSelectChange();
        }

        private UltraGridRow selectionAnchor;

        private void ShowColumnChooser(UltraGridBand band)
        {
            if (!FireBeforeColumnChooserDisplayed()) return;
            var box = new CheckedListBox { CheckOnClick = true, BorderStyle = BorderStyle.None, IntegralHeight = false };
            var columns = band.VisibleOrder.Where(c => c.ExcludeFromColumnChooser != ExcludeFromColumnChooser.True).ToList();
            foreach (var c in columns) box.Items.Add(c.ColumnChooserCaption ?? c.Header.Caption, !c.Hidden);
            box.ItemCheck += (s, e) => columns[e.Index].Hidden = e.NewValue != CheckState.Checked;
            box.Size = new Size(180, Math.Min(300, 4 + columns.Count * box.ItemHeight));
            Popup popup = null;
            popup = new Popup(box, () => BeginInvoke(new Action(() => popup.Dispose())));
            popup.Show(View, box.Size, new Point(0, View.ColumnHeadersHeight));
        }

        #endregion

        #region Painting

        private void OnCellPainting(object sender, DataGridViewCellPaintingEventArgs e)
        {
            // Column headers skip the draw filter and go to PaintHeader. Only the cells of rows
            // reach the filter, each as a CellUIElement that carries only its bounds, the graphics
            // and the grid colour. The row selectors and the summary strip are never passed to it.
            // Infragistics passes its draw filter the grid's headers, row selectors and other UI
            // elements as well as its cells.
            if (e.RowIndex == -1 && e.ColumnIndex >= 0) { PaintHeader(e); return; }
            var cell = CellAt(e.RowIndex, e.ColumnIndex);
            if (cell == null) return;
            var filter = DrawFilter;
            var parts = e.PaintParts;
            var p = default(UIElementDrawParams);
            var phases = DrawPhase.None;
            if (filter != null)
            {
                p = new UIElementDrawParams(new CellUIElement(e.CellBounds), e.Graphics, View.GridColor);
                phases = filter.GetPhasesToFilter(ref p);
                // A filter that handles the element's drawing takes over all of it; one that
                // handles the borders takes over only those.
                if ((phases & DrawPhase.BeforeDrawElement) != 0 && filter.DrawElement(DrawPhase.BeforeDrawElement, ref p))
                {
                    e.Handled = true;
                    return;
                }
                if ((phases & DrawPhase.BeforeDrawBorders) != 0 && filter.DrawElement(DrawPhase.BeforeDrawBorders, ref p))
                    parts &= ~DataGridViewPaintParts.Border;
                if ((phases & DrawPhase.BeforeDrawFocus) != 0 && filter.DrawElement(DrawPhase.BeforeDrawFocus, ref p))
                    parts &= ~DataGridViewPaintParts.Focus;
            }
            e.Paint(e.ClipBounds, parts & (DataGridViewPaintParts.Background | DataGridViewPaintParts.SelectionBackground));
            var back = cell.AppearanceOrNull?.ImageBackground;
            if (back != null)
                using (var brush = new TextureBrush(back)) e.Graphics.FillRectangle(brush, Rectangle.Inflate(e.CellBounds, -1, -1));
            // Text is drawn literally: an '&' in it is no mnemonic (Mono's view would underline the next letter).
            bool text = !(View.Columns[e.ColumnIndex] is DataGridViewCheckBoxColumn) && (parts & DataGridViewPaintParts.ContentForeground) != 0;
            if (text) parts &= ~DataGridViewPaintParts.ContentForeground;
            e.Paint(e.ClipBounds, parts & ~(DataGridViewPaintParts.Background | DataGridViewPaintParts.SelectionBackground));
            if (text) PaintText(e);
            PaintImage(e, cell);
            if (e.ColumnIndex == 0) PaintExpansion(e, cell.Row);
            if ((phases & DrawPhase.AfterDrawFocus) != 0) filter.DrawElement(DrawPhase.AfterDrawFocus, ref p);
            if ((phases & DrawPhase.AfterDrawElement) != 0) filter.DrawElement(DrawPhase.AfterDrawElement, ref p);
            e.Handled = true;
        }

        /// <summary>Draws a column header whose caption has an alignment (Mono's view draws every caption at the left).</summary>
        private void PaintHeader(DataGridViewCellPaintingEventArgs e)
        {
            var header = View.Columns[e.ColumnIndex].HeaderCell;
            var align = header.Style.Alignment;
            if (align == DataGridViewContentAlignment.NotSet) return;
            e.Paint(e.ClipBounds, e.PaintParts & ~DataGridViewPaintParts.ContentForeground);
            Rectangle r = Rectangle.Inflate(e.CellBounds, -3, 0);
            var glyph = header.SortGlyphDirection;
            if (glyph != SortOrder.None) r.Width -= 12;
            var flags = TextFormatFlags.NoPrefix | TextFormatFlags.VerticalCenter | TextFormatFlags.WordBreak | TextFormatFlags.EndEllipsis | HorizontalFlags(align);
            TextRenderer.DrawText(e.Graphics, Convert.ToString(e.FormattedValue, CultureInfo.CurrentCulture), e.CellStyle.Font, r, e.CellStyle.ForeColor, flags);
            if (glyph != SortOrder.None)
            {
                int x = r.Right + 6, y = e.CellBounds.Y + e.CellBounds.Height / 2, d = glyph == SortOrder.Ascending ? -1 : 1;
                e.Graphics.FillPolygon(SystemBrushes.ControlText, new[] { new Point(x - 4, y - 2 * d), new Point(x + 4, y - 2 * d), new Point(x, y + 2 * d) });
            }
            e.Handled = true;
        }

        /// <summary>The text flags of an alignment's horizontal part.</summary>
        private static TextFormatFlags HorizontalFlags(DataGridViewContentAlignment align) =>
            align == DataGridViewContentAlignment.MiddleRight || align == DataGridViewContentAlignment.TopRight || align == DataGridViewContentAlignment.BottomRight ? TextFormatFlags.Right
            : align == DataGridViewContentAlignment.MiddleCenter || align == DataGridViewContentAlignment.TopCenter || align == DataGridViewContentAlignment.BottomCenter ? TextFormatFlags.HorizontalCenter : TextFormatFlags.Left;

        private static void PaintText(DataGridViewCellPaintingEventArgs e)
        {
            string value = Convert.ToString(e.FormattedValue, CultureInfo.CurrentCulture);
            if (string.IsNullOrEmpty(value)) return;
            var style = e.CellStyle;
            Rectangle r = e.CellBounds;
            r = new Rectangle(r.X + style.Padding.Left, r.Y + style.Padding.Top, r.Width - style.Padding.Horizontal - 2, r.Height - style.Padding.Vertical - 1);
            var align = style.Alignment;
            var flags = TextFormatFlags.NoPrefix | TextFormatFlags.SingleLine | TextFormatFlags.VerticalCenter | TextFormatFlags.PreserveGraphicsClipping | HorizontalFlags(align);
            var color = (e.State & DataGridViewElementStates.Selected) != 0 ? style.SelectionForeColor : style.ForeColor;
            TextRenderer.DrawText(e.Graphics, value, style.Font, r, color, flags);
        }

        private static void PaintImage(DataGridViewCellPaintingEventArgs e, UltraGridCell cell)
        {
            Image image = null;
            HAlign align = HAlign.Left;
            if (cell.Column.ValueList is ValueList vl && vl.DisplayStyle != ValueListDisplayStyle.DisplayText && vl.DisplayStyle != ValueListDisplayStyle.DataValue)
            {
                var item = vl.FindByDataValue(cell.Value);
                image = item?.Appearance.GetImage();
                align = item?.Appearance.ImageHAlign ?? HAlign.Left;
            }
            if (image == null) image = cell.AppearanceOrNull?.GetImage();
            if (image == null) return;
            Rectangle r = e.CellBounds;
            int h = Math.Min(image.Height, r.Height - 2), w = image.Width * h / Math.Max(1, image.Height);
            int x = align == HAlign.Center ? r.X + (r.Width - w) / 2 : align == HAlign.Right ? r.Right - w - 2 : r.X + 2;
            e.Graphics.DrawImage(image, new Rectangle(x, r.Y + (r.Height - h) / 2, w, h));
        }

        private void PaintExpansion(DataGridViewCellPaintingEventArgs e, UltraGridRow row)
        {
            if (!HasChildRows(row) && !row.Expanded) return;
            Rectangle r = e.CellBounds;
            int x = r.X + Depth(row) * IndentStep + 3, y = r.Y + (r.Height - 9) / 2;
            var g = e.Graphics;
            g.FillRectangle(SystemBrushes.Window, x, y, 8, 8);
            g.DrawRectangle(SystemPens.ControlDark, x, y, 8, 8);
            g.DrawLine(SystemPens.ControlText, x + 2, y + 4, x + 6, y + 4);
            if (!row.Expanded) g.DrawLine(SystemPens.ControlText, x + 4, y + 2, x + 4, y + 6);
        }

        #endregion

        #region Summary footer

        private Panel footer;

        /// <summary>Shows the first band's summaries in a strip under the rows (grids only).</summary>
        internal void AddFooter()
        {
            footer = new Panel { Dock = DockStyle.Bottom, Height = Font.Height + 8, Visible = false };
            footer.Paint += PaintFooter;
            Controls.Add(footer);
        }

        private void PaintFooter(object sender, PaintEventArgs e)
        {
            var band = rows.Band;
            if (band == null) return;
            var summaryAppearance = band.Override.SummaryValueAppearanceOrNull ?? DisplayLayout.Override.SummaryValueAppearanceOrNull;
            if (summaryAppearance != null && !summaryAppearance.BackColor.IsEmpty)
                using (var brush = new SolidBrush(summaryAppearance.BackColor)) e.Graphics.FillRectangle(brush, footer.ClientRectangle);
            var values = rows.SummaryValues;
            var color = summaryAppearance != null && !summaryAppearance.ForeColor.IsEmpty ? summaryAppearance.ForeColor : SystemColors.ControlText;
            foreach (var v in values)
            {
                var column = v.SummarySettings.SummaryPositionColumn ?? v.SummarySettings.SourceColumn;
                int i = shownColumns.IndexOf(column);
                Rectangle cellRect = i >= 0 ? View.GetColumnDisplayRectangle(i, false) : Rectangle.Empty;
                if (cellRect.Width == 0) cellRect = new Rectangle(footer.Width - 160, 0, 156, footer.Height);
                var r = new Rectangle(cellRect.X, 0, cellRect.Width, footer.Height);
                var flags = TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | TextFormatFlags.Right;
                TextRenderer.DrawText(e.Graphics, v.SummaryText, Font, r, color, flags);
            }
        }

        internal void ShowFooter()
        {
            if (footer == null) return;
            // One strip for the whole grid shows only the summaries of the top rows' band, under
            // all the rows. Infragistics shows a summary footer beneath each set of rows that has
            // summaries, child rows included.
            bool any = rows.Band != null && rows.Band.Summaries.Count > 0;
            if (footer.Visible != any) footer.Visible = any;
            footer.Invalidate();
        }

        #endregion
    }
}
