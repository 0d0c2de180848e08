// Stand-in for the layout side of Infragistics.Win.UltraWinGrid: the layout of a grid, its bands
// (one per level of the bound data), their columns and headers, the override settings, sorting,
// column filters and summaries. Settings are kept as values; the grid shows them through the
// DataGridView it hosts (see UltraGridBase).
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Text.RegularExpressions;
using Infragistics.Shared;

namespace Infragistics.Win.UltraWinGrid
{
    /// <summary>Makes appearances on demand and tells the grid when one of them changes.</summary>
    internal static class Appearances
    {
        public static Appearance Get(ref Appearance field, Action changed)
        {
            if (field == null) Set(ref field, new Appearance(), changed);
            return field;
        }

        public static void Set(ref Appearance field, Appearance value, Action changed)
        {
            field = value;
            if (value != null && changed != null) value.SubObjectPropChanged += (s, e) => changed();
            changed?.Invoke();
        }
    }

    public class UltraGridLayout
    {
        private Appearance appearance;
        private AutoFitStyle autoFitStyle;
        private ViewStyle viewStyle = ViewStyle.MultiBand;

        internal UltraGridLayout(UltraGridBase grid)
        {
            Grid = grid;
            Override = new UltraGridOverride(this);
            Bands = new BandsCollection(this);
            // Like the real grid, the layout has its first band before any data is bound.
            Bands.Add(new UltraGridBand("", -1));
            Bands.FirstIsPlaceholder = true;
        }

        internal UltraGridBase Grid { get; }
        internal void Changed() => Grid?.OnLayoutChanged();

        public UltraGridOverride Override { get; }
        public BandsCollection Bands { get; }
        /// <summary>Where designers put the bands they were laid out with.</summary>
        public BandsCollection BandsSerializer => Bands;
        public GroupByBox GroupByBox { get; } = new GroupByBox();
        public ValueListsCollection ValueLists { get; } = new ValueListsCollection();
        public Appearance Appearance { get => Appearances.Get(ref appearance, Changed); set => Appearances.Set(ref appearance, value, Changed); }
        public ScrollBounds ScrollBounds { get; set; }
        public ScrollStyle ScrollStyle { get; set; }
        public int MaxColScrollRegions { get; set; }
        public int MaxRowScrollRegions { get; set; }
        public int MaxBandDepth { get; set; } = 100;
        public DefaultableBoolean CaptionVisible { get; set; }
        public UIElementBorderStyle BorderStyle { get; set; }
        public ViewStyleBand ViewStyleBand { get; set; }
        public TabNavigation TabNavigation { get; set; }
        public bool UseFixedHeaders { get; set; }
        public Color DefaultSelectedBackColor { get; set; }
        public Color DefaultSelectedForeColor { get; set; }
        public AutoFitStyle AutoFitStyle { get => autoFitStyle; set { autoFitStyle = value; Changed(); } }
        /// <summary>SingleBand shows only the rows of the first band; MultiBand shows child rows under their parents.</summary>
        public ViewStyle ViewStyle { get => viewStyle; set { viewStyle = value; Grid?.OnDataShapeChanged(); } }
    }

    /// <summary>Settings of a band, or of every band when set on the layout; a band's own setting wins.</summary>
    public class UltraGridOverride
    {
        private readonly Action changed;
        private Appearance headerAppearance, rowAppearance, cellAppearance, activeCellAppearance, activeRowAppearance,
            cardAreaAppearance, groupByRowAppearance, templateAddRowAppearance, fixedCellAppearance, summaryValueAppearance,
            rowAlternateAppearance, rowSelectorHeaderAppearance, selectedRowAppearance;
        private DefaultableBoolean allowUpdate, allowDelete, rowSelectors, allowRowFiltering, summaryFooterCaptionVisible;
        private AllowAddNew allowAddNew;
        private HeaderClickAction headerClickAction;
        private CellClickAction cellClickAction;
        private SelectType selectTypeRow, selectTypeCell, selectTypeCol;
        private AllowColSizing allowColSizing;
        private RowSelectorHeaderStyle rowSelectorHeaderStyle;
        private int defaultRowHeight, minRowHeight, rowSelectorWidth;

        internal UltraGridOverride(UltraGridLayout layout) { changed = layout.Changed; }
        internal UltraGridOverride(UltraGridBand band) { changed = () => band.Layout?.Changed(); }

        private void Set<T>(ref T field, T value) { field = value; changed(); }

        public Appearance HeaderAppearance { get => Appearances.Get(ref headerAppearance, changed); set => Appearances.Set(ref headerAppearance, value, changed); }
        public Appearance RowAppearance { get => Appearances.Get(ref rowAppearance, changed); set => Appearances.Set(ref rowAppearance, value, changed); }
        public Appearance CellAppearance { get => Appearances.Get(ref cellAppearance, changed); set => Appearances.Set(ref cellAppearance, value, changed); }
        public Appearance ActiveCellAppearance { get => Appearances.Get(ref activeCellAppearance, changed); set => Appearances.Set(ref activeCellAppearance, value, changed); }
        public Appearance ActiveRowAppearance { get => Appearances.Get(ref activeRowAppearance, changed); set => Appearances.Set(ref activeRowAppearance, value, changed); }
        public Appearance CardAreaAppearance { get => Appearances.Get(ref cardAreaAppearance, changed); set => Appearances.Set(ref cardAreaAppearance, value, changed); }
        public Appearance GroupByRowAppearance { get => Appearances.Get(ref groupByRowAppearance, changed); set => Appearances.Set(ref groupByRowAppearance, value, changed); }
        public Appearance TemplateAddRowAppearance { get => Appearances.Get(ref templateAddRowAppearance, changed); set => Appearances.Set(ref templateAddRowAppearance, value, changed); }
        public Appearance FixedCellAppearance { get => Appearances.Get(ref fixedCellAppearance, changed); set => Appearances.Set(ref fixedCellAppearance, value, changed); }
        public Appearance SummaryValueAppearance { get => Appearances.Get(ref summaryValueAppearance, changed); set => Appearances.Set(ref summaryValueAppearance, value, changed); }
        public Appearance RowAlternateAppearance { get => Appearances.Get(ref rowAlternateAppearance, changed); set => Appearances.Set(ref rowAlternateAppearance, value, changed); }
        public Appearance RowSelectorHeaderAppearance { get => Appearances.Get(ref rowSelectorHeaderAppearance, changed); set => Appearances.Set(ref rowSelectorHeaderAppearance, value, changed); }
        public Appearance SelectedRowAppearance { get => Appearances.Get(ref selectedRowAppearance, changed); set => Appearances.Set(ref selectedRowAppearance, value, changed); }

        public DefaultableBoolean AllowUpdate { get => allowUpdate; set => Set(ref allowUpdate, value); }
        public DefaultableBoolean AllowDelete { get => allowDelete; set => Set(ref allowDelete, value); }
        public AllowAddNew AllowAddNew { get => allowAddNew; set => Set(ref allowAddNew, value); }
        public DefaultableBoolean RowSelectors { get => rowSelectors; set => Set(ref rowSelectors, value); }
        public DefaultableBoolean AllowRowFiltering { get => allowRowFiltering; set => Set(ref allowRowFiltering, value); }
        public DefaultableBoolean SummaryFooterCaptionVisible { get => summaryFooterCaptionVisible; set => Set(ref summaryFooterCaptionVisible, value); }
        public HeaderClickAction HeaderClickAction { get => headerClickAction; set => Set(ref headerClickAction, value); }
        public CellClickAction CellClickAction { get => cellClickAction; set => Set(ref cellClickAction, value); }
        public SelectType SelectTypeRow { get => selectTypeRow; set => Set(ref selectTypeRow, value); }
        public SelectType SelectTypeCell { get => selectTypeCell; set => Set(ref selectTypeCell, value); }
        public SelectType SelectTypeCol { get => selectTypeCol; set => Set(ref selectTypeCol, value); }
        public AllowColSizing AllowColSizing { get => allowColSizing; set => Set(ref allowColSizing, value); }
        public RowSelectorHeaderStyle RowSelectorHeaderStyle { get => rowSelectorHeaderStyle; set => Set(ref rowSelectorHeaderStyle, value); }
        public int DefaultRowHeight { get => defaultRowHeight; set => Set(ref defaultRowHeight, value); }
        public int MinRowHeight { get => minRowHeight; set => Set(ref minRowHeight, value); }
        public int RowSelectorWidth { get => rowSelectorWidth; set => Set(ref rowSelectorWidth, value); }

        public UIElementBorderStyle BorderStyleRow { get; set; }
        public UIElementBorderStyle BorderStyleCell { get; set; }
        public int CellPadding { get; set; }
        public HeaderStyle HeaderStyle { get; set; }
        public FilterUIType FilterUIType { get; set; }
        public AllowColMoving AllowColMoving { get; set; }
        public AllowGroupMoving AllowGroupMoving { get; set; }
        public ShowExpansionIndicator ExpansionIndicator { get; set; }
        public FixedHeaderIndicator FixedHeaderIndicator { get; set; }
        public HeaderPlacement HeaderPlacement { get; set; }
        public RowFilterMode RowFilterMode { get; set; }

        internal Appearance RowAppearanceOrNull => rowAppearance;
        internal Appearance CellAppearanceOrNull => cellAppearance;
        internal Appearance HeaderAppearanceOrNull => headerAppearance;
        internal Appearance ActiveRowAppearanceOrNull => activeRowAppearance;
        internal Appearance RowAlternateAppearanceOrNull => rowAlternateAppearance;
        internal Appearance TemplateAddRowAppearanceOrNull => templateAddRowAppearance;
        internal Appearance SelectedRowAppearanceOrNull => selectedRowAppearance;
        internal Appearance SummaryValueAppearanceOrNull => summaryValueAppearance;
    }

    public class GroupByBox
    {
        public Appearance Appearance { get; set; }
        public Appearance BandLabelAppearance { get; set; }
        public Appearance PromptAppearance { get; set; }
        public UIElementBorderStyle BorderStyle { get; set; }
        public bool Hidden { get; set; }
    }

    public class BandsCollection : IEnumerable<UltraGridBand>
    {
        private readonly List<UltraGridBand> bands = new List<UltraGridBand>();
        internal BandsCollection(UltraGridLayout layout) { Layout = layout; }
        internal UltraGridLayout Layout { get; }

        public int Count => bands.Count;
        public UltraGridBand this[int index] => bands[index];
        public UltraGridBand this[string key] => bands.Find(b => string.Equals(b.Key, key, StringComparison.OrdinalIgnoreCase))
            ?? throw new ArgumentException("Key not found: " + key, nameof(key));
        public UltraGridBand this[object keyOrIndex] => keyOrIndex is string s ? this[s] : this[Convert.ToInt32(keyOrIndex)];

        internal bool FirstIsPlaceholder;

        /// <summary>Takes a band laid out in a designer; binding later fills it with the bound columns.</summary>
        public void Add(UltraGridBand band)
        {
            band.Layout = Layout;
            if (FirstIsPlaceholder && bands.Count == 1 && bands[0].Columns.Count == 0) bands.Clear();
            FirstIsPlaceholder = false;
            bands.Add(band);
        }

        internal void Truncate(int count)
        {
            if (bands.Count > count) bands.RemoveRange(count, bands.Count - count);
        }

        public IEnumerator<UltraGridBand> GetEnumerator() => bands.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    /// <summary>One level of the bound data: the columns of its rows and how they are shown.</summary>
    public class UltraGridBand : KeyedSubObjectBase
    {
        private bool colHeadersVisible = true;

        public UltraGridBand(string key, int parentIndex) : base(key)
        {
            Columns = new ColumnsCollection(this);
            Override = new UltraGridOverride(this);
            ColumnFilters = new ColumnFiltersCollection(this);
            Summaries = new SummarySettingsCollection(this);
        }

        internal UltraGridLayout Layout { get; set; }
        internal UltraGridBand ParentBand { get; set; }
        /// <summary>The relation whose child rows this band shows (null for the first band).</summary>
        internal System.Data.DataRelation Relation { get; set; }
        internal PropertyDescriptor ChildListProperty { get; set; }

        internal int Index => Layout == null ? -1 : IndexIn(Layout.Bands);
        private int IndexIn(BandsCollection bands) { for (int i = 0; i < bands.Count; i++) if (bands[i] == this) return i; return -1; }

        public ColumnsCollection Columns { get; }
        public UltraGridOverride Override { get; }
        public ColumnFiltersCollection ColumnFilters { get; }
        public SummarySettingsCollection Summaries { get; }
        public SortedColumnsCollection SortedColumns { get; } = new SortedColumnsCollection();
        public bool ColHeadersVisible { get => colHeadersVisible; set { colHeadersVisible = value; Layout?.Changed(); } }
        public bool GroupHeadersVisible { get; set; }
        public int ColHeaderLines { get; set; } = 1;
        public bool Expandable { get; set; } = true;
        public int Indentation { get; set; } = -1;
        public string ScrollTipField { get; set; }

        /// <summary>Adds a row to this band's data, activates it and returns it.</summary>
        public UltraGridRow AddNew() => Layout?.Grid?.AddNewRow(this);

        internal T Resolve<T>(Func<UltraGridOverride, T> pick, T unset) where T : IEquatable<T>
        {
            T own = pick(Override);
            if (!own.Equals(unset)) return own;
            return Layout == null ? own : pick(Layout.Override);
        }

        internal bool AllowsUpdate => Resolve(o => (int)o.AllowUpdate, 0) != (int)DefaultableBoolean.False;
        internal bool AllowsDelete => Resolve(o => (int)o.AllowDelete, 0) != (int)DefaultableBoolean.False;
        internal AllowAddNew AddNewStyle => (AllowAddNew)Resolve(o => (int)o.AllowAddNew, 0);
        internal HeaderClickAction HeaderClick => (HeaderClickAction)Resolve(o => (int)o.HeaderClickAction, 0);
        internal CellClickAction CellClick => (CellClickAction)Resolve(o => (int)o.CellClickAction, 0);
        internal SelectType RowSelectType => (SelectType)Resolve(o => (int)o.SelectTypeRow, 0);

        /// <summary>The columns in the order they are shown.</summary>
        internal List<UltraGridColumn> VisibleOrder => Columns.Ordered;

        /// <summary>Sorts rows by the band's sorted columns.</summary>
        internal int CompareRows(UltraGridRow x, UltraGridRow y)
        {
            for (int i = 0; i < SortedColumns.Count; i++)
            {
                var col = SortedColumns[i];
                int c = CompareValues(x.Cells[col].Value, y.Cells[col].Value);
                if (c != 0) return col.SortIndicator == SortIndicator.Descending ? -c : c;
            }
            return x.ListIndex.CompareTo(y.ListIndex);
        }

        internal static int CompareValues(object a, object b)
        {
            bool an = a == null || a is DBNull, bn = b == null || b is DBNull;
            if (an || bn) return an == bn ? 0 : an ? -1 : 1;
            if (a.GetType() == b.GetType() && a is IComparable ca) return ca.CompareTo(b);
            return string.Compare(Convert.ToString(a, CultureInfo.CurrentCulture), Convert.ToString(b, CultureInfo.CurrentCulture), StringComparison.CurrentCultureIgnoreCase);
        }
    }

    public class ColumnsCollection : KeyedSubObjectsCollectionBase<UltraGridColumn>
    {
        /// <summary>The columns in the order they are shown (header visible positions).</summary>
        internal readonly List<UltraGridColumn> Ordered = new List<UltraGridColumn>();

        internal ColumnsCollection(UltraGridBand band) { Band = band; }
        internal UltraGridBand Band { get; }

        /// <summary>Adds a column that no data field backs; its cells keep their own values.</summary>
        public UltraGridColumn Add(string key)
        {
            if (Exists(key)) throw new ArgumentException("A column with key '" + key + "' already exists.", nameof(key));
            return AddColumn(new UltraGridColumn(Band, key, null));
        }

        internal UltraGridColumn AddColumn(UltraGridColumn column)
        {
            Ordered.Add(column);
            InternalAdd(column);
            return column;
        }

        internal void RemoveColumn(UltraGridColumn column)
        {
            Ordered.Remove(column);
            List.Remove(column);
        }

        protected override void OnChanged() { base.OnChanged(); Band.Layout?.Grid?.OnDataShapeChanged(); }
    }

    public class UltraGridColumn : KeyedSubObjectBase
    {
        private bool hidden;
        private int width;
        private IValueList valueList;
        private Appearance cellAppearance;
        private Activation cellActivation;
        private string format;
        private IFormatProvider formatInfo;
        private ColumnStyle style;
        private Type dataType;
        private SortIndicator sortIndicator;

        internal UltraGridColumn(UltraGridBand band, string key, PropertyDescriptor descriptor) : base(key)
        {
            Band = band;
            Descriptor = descriptor;
            Header = new ColumnHeader(this);
        }

        internal PropertyDescriptor Descriptor { get; set; }
        internal void Changed() => Band.Layout?.Changed();

        public UltraGridBand Band { get; }
        public ColumnHeader Header { get; }
        public bool Hidden { get => hidden; set { hidden = value; Changed(); } }
        /// <summary>The width set by code; 0 until set, when the grid sizes the column itself.</summary>
        public int Width { get => width > 0 ? width : Band.Layout?.Grid?.ShownColumnWidth(this) ?? 100; set { width = value; Changed(); } }
        internal int SetWidth => width;
        public IValueList ValueList { get => valueList; set { valueList = value; Changed(); } }
        public Appearance CellAppearance { get => Appearances.Get(ref cellAppearance, Changed); set => Appearances.Set(ref cellAppearance, value, Changed); }
        internal Appearance CellAppearanceOrNull => cellAppearance;
        public Activation CellActivation { get => cellActivation; set { cellActivation = value; Band.Layout?.Grid?.OnActivationChanged(this); } }
        public string Format { get => format; set { format = value; Changed(); } }
        public IFormatProvider FormatInfo { get => formatInfo; set { formatInfo = value; Changed(); } }
        public ColumnStyle Style { get => style; set { style = value; Changed(); } }
        public ExcludeFromColumnChooser ExcludeFromColumnChooser { get; set; }
        public DefaultableBoolean AllowRowFiltering { get; set; }
        public int MaxLength { get; set; }
        public object MaxValue { get; set; }
        public object MinValue { get; set; }
        public string ColumnChooserCaption { get; set; }
        public char PromptChar { get; set; }
        public object DefaultCellValue { get; set; }
        public bool TabStop { get; set; } = true;

        /// <summary>The type of the column's values: the bound field's type, or what code set for an unbound column.</summary>
        public Type DataType
        {
            get => Descriptor != null ? Nullable.GetUnderlyingType(Descriptor.PropertyType) ?? Descriptor.PropertyType : dataType ?? typeof(string);
            set { dataType = value; Changed(); }
        }

        /// <summary>Setting it sorts the band's rows by this column.</summary>
        public SortIndicator SortIndicator
        {
            get => sortIndicator;
            set
            {
                SortIndicatorQuiet(value);
                Band.Layout?.Grid?.OnSortChanged(Band, false);
            }
        }

        /// <summary>Sets the sort indicator without sorting yet (the user's header click sorts once for all columns).</summary>
        internal void SortIndicatorQuiet(SortIndicator value)
        {
            sortIndicator = value;
            bool sorts = value == SortIndicator.Ascending || value == SortIndicator.Descending;
            if (!sorts) Band.SortedColumns.Remove(this);
            else if (!Band.SortedColumns.Contains(this)) Band.SortedColumns.Add(this);
        }

        /// <summary>The text a value shows in this column: through its value list, then its format.</summary>
        internal string FormatValue(object value)
        {
            if (value == null || value is DBNull) return "";
            if (valueList != null)
            {
                string text = valueList.GetText(value);
                if (text != null) return text;
            }
            if (!string.IsNullOrEmpty(format) && value is IFormattable f)
            {
                try { return f.ToString(format, formatInfo ?? CultureInfo.CurrentCulture); } catch (FormatException) { }
            }
            if (value is DateTime date && string.IsNullOrEmpty(format))
                return date.TimeOfDay == TimeSpan.Zero ? date.ToString("d", formatInfo ?? CultureInfo.CurrentCulture) : date.ToString("g", formatInfo ?? CultureInfo.CurrentCulture);
            return Convert.ToString(value, CultureInfo.CurrentCulture);
        }
    }

    public class HeaderBase
    {
        private string caption;
        private Appearance appearance;
        private bool fix;
        protected readonly UltraGridColumn column;

        internal HeaderBase(UltraGridColumn column) { this.column = column; }

        public string Caption { get => caption ?? column.Key; set { caption = value; column.Changed(); } }
        public Appearance Appearance { get => Appearances.Get(ref appearance, column.Changed); set => Appearances.Set(ref appearance, value, column.Changed); }
        internal Appearance AppearanceOrNull => appearance;
        public bool Fixed { get => fix; set { fix = value; column.Changed(); } }
        public string ToolTipText { get; set; }

        /// <summary>The column's place among the band's columns; setting it moves the column there.</summary>
        public int VisiblePosition
        {
            get => column.Band.Columns.Ordered.IndexOf(column);
            set
            {
                var order = column.Band.Columns.Ordered;
                order.Remove(column);
                order.Insert(Math.Max(0, Math.Min(value, order.Count)), column);
                column.Changed();
            }
        }
    }

    public class ColumnHeader : HeaderBase
    {
        internal ColumnHeader(UltraGridColumn column) : base(column) { }
        public UltraGridColumn Column => column;
    }

    public class SortedColumnsCollection : IEnumerable<UltraGridColumn>
    {
        private readonly List<UltraGridColumn> list = new List<UltraGridColumn>();
        public int Count => list.Count;
        public UltraGridColumn this[int index] => list[index];
        public UltraGridColumn this[object keyOrIndex] => keyOrIndex is string s
            ? list.Find(c => string.Equals(c.Key, s, StringComparison.OrdinalIgnoreCase)) : list[Convert.ToInt32(keyOrIndex)];
        internal void Add(UltraGridColumn column) => list.Add(column);
        internal void Remove(UltraGridColumn column) => list.Remove(column);
        internal bool Contains(UltraGridColumn column) => list.Contains(column);
        internal void Clear() => list.Clear();
        public IEnumerator<UltraGridColumn> GetEnumerator() => list.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    /// <summary>A value to compare a filter with that stands for a kind of value; Nothing stands for blanks.</summary>
    public class SpecialFilterOperand
    {
        protected SpecialFilterOperand() { }
    }

    public class FilterConditionsCollection : IEnumerable<FilterCondition>
    {
        private readonly List<FilterCondition> list = new List<FilterCondition>();
        private readonly ColumnFilter filter;
        internal FilterConditionsCollection(ColumnFilter filter) { this.filter = filter; }

        public int Count => list.Count;
        public FilterCondition this[int index] => list[index];

        public int Add(FilterComparisionOperator comparisionOperator, object compareValue)
        {
            list.Add(new FilterCondition(comparisionOperator, compareValue));
            filter.Changed();
            return list.Count - 1;
        }

        internal void Clear() { list.Clear(); filter.Changed(); }
        public IEnumerator<FilterCondition> GetEnumerator() => list.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class FilterCondition
    {
        internal FilterCondition(FilterComparisionOperator comparisionOperator, object compareValue)
        {
            ComparisionOperator = comparisionOperator;
            CompareValue = compareValue;
        }

        public FilterComparisionOperator ComparisionOperator { get; }
        public object CompareValue { get; }

        internal bool Matches(object value, UltraGridColumn column)
        {
            bool blank = value == null || value is DBNull || (value is string s && s.Length == 0);
            string text = blank ? "" : Convert.ToString(value, CultureInfo.CurrentCulture);
            string compareText = CompareValue == null || CompareValue is DBNull ? "" : Convert.ToString(CompareValue, CultureInfo.CurrentCulture);
            // This stub tests only these five operators. Every other operator, such as
            // GreaterThan, LessThan, Contains or Like, reaches the final return true and lets each
            // value through, whereas Infragistics evaluates all of them. For example, a
            // GreaterThan 5 condition keeps a row whose cell holds 2. StartsWith compares the
            // shown text from FormatValue; the other cases use the plain value's text.
            switch (ComparisionOperator)
            {
                case FilterComparisionOperator.Equals: return AreEqual(value, blank);
                case FilterComparisionOperator.NotEquals: return !AreEqual(value, blank);
                case FilterComparisionOperator.Match: return Regex.IsMatch(text, compareText, RegexOptions.IgnoreCase);
                case FilterComparisionOperator.DoesNotContain: return text.IndexOf(compareText, StringComparison.CurrentCultureIgnoreCase) < 0;
                case FilterComparisionOperator.StartsWith: return column.FormatValue(value).StartsWith(compareText, StringComparison.CurrentCultureIgnoreCase);
            }
            return true;
        }

        private bool AreEqual(object value, bool blank)
        {
            // Here any special operand counts as a request for blanks, so it matches only a null,
            // DBNull or empty-string value. Infragistics gives each special operand its own test,
            // such as non-blanks or today's date.
            if (CompareValue == null || CompareValue is DBNull || CompareValue is SpecialFilterOperand) return blank;
            if (blank) return CompareValue is string cs && cs.Length == 0;
            if (value is bool b && IsNumber(CompareValue)) return b == (Convert.ToDouble(CompareValue) != 0);
            if (CompareValue is bool cb && IsNumber(value)) return cb == (Convert.ToDouble(value) != 0);
            if (IsNumber(value) && IsNumber(CompareValue)) return Convert.ToDecimal(value) == Convert.ToDecimal(CompareValue);
            if (IsNumber(value) && CompareValue is string s && decimal.TryParse(s, NumberStyles.Any, CultureInfo.CurrentCulture, out decimal d))
                return Convert.ToDecimal(value) == d;
            return string.Equals(Convert.ToString(value, CultureInfo.CurrentCulture), Convert.ToString(CompareValue, CultureInfo.CurrentCulture), StringComparison.CurrentCultureIgnoreCase);
        }

        private static bool IsNumber(object v) => v is byte || v is short || v is int || v is long || v is float || v is double || v is decimal;
    }

    /// <summary>The conditions a column's cells must meet for their rows to show.</summary>
    public class ColumnFilter
    {
        private FilterLogicalOperator logicalOperator;

        internal ColumnFilter(UltraGridColumn column)
        {
            Column = column;
            FilterConditions = new FilterConditionsCollection(this);
        }

        public UltraGridColumn Column { get; }
        public FilterConditionsCollection FilterConditions { get; }
        public FilterLogicalOperator LogicalOperator { get => logicalOperator; set { logicalOperator = value; Changed(); } }
        public void ClearFilterConditions() => FilterConditions.Clear();

        internal void Changed() => Column.Band.Layout?.Grid?.OnFiltersChanged();

        internal bool Matches(UltraGridRow row)
        {
            if (FilterConditions.Count == 0) return true;
            object value = row.Cells[Column].Value;
            foreach (var condition in FilterConditions)
            {
                bool m = condition.Matches(value, Column);
                if (logicalOperator == FilterLogicalOperator.Or && m) return true;
                if (logicalOperator == FilterLogicalOperator.And && !m) return false;
            }
            return logicalOperator == FilterLogicalOperator.And;
        }
    }

    public class ColumnFiltersCollection : IEnumerable<ColumnFilter>
    {
        private readonly Dictionary<UltraGridColumn, ColumnFilter> filters = new Dictionary<UltraGridColumn, ColumnFilter>();
        private readonly UltraGridBand band;
        internal ColumnFiltersCollection(UltraGridBand band) { this.band = band; }

        public int Count => band.Columns.Count;
        public ColumnFilter this[int index] => this[band.Columns[index]];
        public ColumnFilter this[string key] => this[band.Columns[key]];
        public ColumnFilter this[object keyOrIndex] => keyOrIndex is string s ? this[s] : keyOrIndex is UltraGridColumn c ? this[c] : this[Convert.ToInt32(keyOrIndex)];
        public ColumnFilter this[UltraGridColumn column]
        {
            get
            {
                if (!filters.TryGetValue(column, out var f)) filters[column] = f = new ColumnFilter(column);
                return f;
            }
        }

        public void ClearAllFilters()
        {
            foreach (var f in filters.Values) f.FilterConditions.Clear();
        }

        /// <summary>Whether a row meets every column's filter.</summary>
        internal bool Matches(UltraGridRow row)
        {
            foreach (var f in filters.Values)
                if (band.Columns.Contains(f.Column) && !f.Matches(row)) return false;
            return true;
        }

        public IEnumerator<ColumnFilter> GetEnumerator()
        {
            foreach (var c in band.Columns) yield return this[c];
        }
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    /// <summary>Code that works out a summary itself, row by row.</summary>
    public interface ICustomSummaryCalculator
    {
        void BeginCustomSummary(SummarySettings summarySettings, RowsCollection rows);
        void AggregateCustomSummary(SummarySettings summarySettings, UltraGridRow row);
        object EndCustomSummary(SummarySettings summarySettings, RowsCollection rows);
    }

    public class SummarySettings : KeyedSubObjectBase
    {
        private string displayFormat;

        internal SummarySettings(UltraGridBand band, string key, SummaryType summaryType, ICustomSummaryCalculator calculator,
            UltraGridColumn sourceColumn, SummaryPosition summaryPosition, UltraGridColumn summaryPositionColumn) : base(key)
        {
            Band = band;
            SummaryType = summaryType;
            CustomSummaryCalculator = calculator;
            SourceColumn = sourceColumn;
            SummaryPosition = summaryPosition;
            SummaryPositionColumn = summaryPositionColumn ?? sourceColumn;
        }

        public UltraGridBand Band { get; }
        public SummaryType SummaryType { get; set; }
        public ICustomSummaryCalculator CustomSummaryCalculator { get; set; }
        public UltraGridColumn SourceColumn { get; }
        public SummaryPosition SummaryPosition { get; set; }
        public UltraGridColumn SummaryPositionColumn { get; set; }
        /// <summary>How the value is written: "{0}" stands for the value, e.g. "{0:c0}".</summary>
        public string DisplayFormat { get => displayFormat; set { displayFormat = value; Refresh(); } }

        /// <summary>Works the summary out again and shows it.</summary>
        public void Refresh() => Band.Layout?.Grid?.OnSummariesChanged();

        /// <summary>The summary of the given rows (those that the filters let through).</summary>
        internal object Calculate(RowsCollection rows)
        {
            var shown = new List<UltraGridRow>();
            foreach (var row in rows) if (!row.IsFilteredOut && !row.IsAddRow) shown.Add(row);
            if (SummaryType == SummaryType.Custom)
            {
                if (CustomSummaryCalculator == null) return null;
                CustomSummaryCalculator.BeginCustomSummary(this, rows);
                foreach (var row in shown) CustomSummaryCalculator.AggregateCustomSummary(this, row);
                return CustomSummaryCalculator.EndCustomSummary(this, rows);
            }
            // This stub works out every summary type other than Custom as a sum, so Count,
            // Average, Minimum and Maximum all give the total; Infragistics computes each type as
            // its name says. For example, cells holding 2, DBNull and 5 give 7 whatever the type:
            // DBNull is skipped, and a value that fails to convert to decimal is ignored.
            decimal total = 0;
            foreach (var row in shown)
            {
                object v = row.Cells[SourceColumn].Value;
                if (v == null || v is DBNull) continue;
                try { total += Convert.ToDecimal(v, CultureInfo.CurrentCulture); }
                catch (Exception ex) when (ex is FormatException || ex is InvalidCastException) { }
            }
            return total;
        }

        internal string FormatText(object value)
        {
            IFormatProvider provider = SourceColumn?.FormatInfo ?? CultureInfo.CurrentCulture;
            if (displayFormat == null) return SourceColumn != null ? SourceColumn.FormatValue(value) : Convert.ToString(value, provider);
            try { return string.Format(provider, displayFormat, value); }
            catch (FormatException) { return Convert.ToString(value, provider); }
        }
    }

    public class SummarySettingsCollection : KeyedSubObjectsCollectionBase<SummarySettings>
    {
        private readonly UltraGridBand band;
        internal SummarySettingsCollection(UltraGridBand band) { this.band = band; }

        public SummarySettings Add(string key, SummaryType summaryType, ICustomSummaryCalculator customSummaryCalculator,
            UltraGridColumn sourceColumn, SummaryPosition summaryPosition, UltraGridColumn summaryPositionColumn)
        {
            return InternalAdd(new SummarySettings(band, key, summaryType, customSummaryCalculator, sourceColumn, summaryPosition, summaryPositionColumn));
        }

        protected override void OnChanged() { base.OnChanged(); band.Layout?.Grid?.OnSummariesChanged(); }
    }

    public class SummaryValue
    {
        internal SummaryValue(SummarySettings settings, object value)
        {
            SummarySettings = settings;
            Value = value;
        }

        public SummarySettings SummarySettings { get; }
        public object Value { get; }
        public string SummaryText => SummarySettings.FormatText(Value);
    }

    public class SummaryValuesCollection : IEnumerable<SummaryValue>
    {
        private readonly List<SummaryValue> values = new List<SummaryValue>();

        internal SummaryValuesCollection(RowsCollection rows)
        {
            if (rows.Band == null) return;
            foreach (var s in rows.Band.Summaries) values.Add(new SummaryValue(s, s.Calculate(rows)));
        }

        public int Count => values.Count;
        public SummaryValue this[int index] => values[index];
        public SummaryValue this[string key] => values.Find(v => string.Equals(v.SummarySettings.Key, key, StringComparison.OrdinalIgnoreCase));
        public SummaryValue this[object keyOrIndex] => keyOrIndex is string s ? this[s] : this[Convert.ToInt32(keyOrIndex)];
        public IEnumerator<SummaryValue> GetEnumerator() => values.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }
}
