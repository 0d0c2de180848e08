// Stand-in for the enumerations of Infragistics.Win.UltraWinGrid: the settings of the grid, its
// layout, columns and rows that the program names.
namespace Infragistics.Win.UltraWinGrid
{
    public enum Activation { AllowEdit, ActivateOnly, NoEdit, Disabled }
    public enum AllowAddNew { Default, No, TemplateOnBottom, TemplateOnTop, TemplateOnTopWithTabRepeat, FixedAddRowOnTop }
    public enum AllowColMoving { Default, NotAllowed, WithinGroup }
    public enum AllowColSizing { Default, None, Free }
    public enum AllowGroupMoving { Default, NotAllowed }
    public enum AutoFitStyle { None, ResizeAllColumns, ExtendLastColumn }
    public enum CellClickAction { Default, Edit, RowSelect, EditAndSelectText }
    public enum ChildRow { First, Last }
    public enum ColumnStyle { Default, CheckBox, DropDownValidate }
    public enum ExcludeFromColumnChooser { Default, True, False }
    /// <summary>
    /// The library's enumeration has more operators than these five (LessThan and GreaterThan among
    /// them), so the numeric values here need not match the library's.
    /// </summary>
    public enum FilterComparisionOperator { Equals, NotEquals, Match, DoesNotContain, StartsWith }
    public enum FilterLogicalOperator { And, Or }
    public enum FilterUIType { Default, HeaderIcons, FilterRow }
    public enum FixedHeaderIndicator { Default, Button }
    public enum HeaderClickAction { Default, SortSingle, SortMulti }
    public enum HeaderPlacement { Default, FixedOnTop }
    public enum RowFilterMode { Default, AllRowsInBand }
    public enum RowSelectorHeaderStyle { Default, SeparateElement, ColumnChooserButton }
    public enum ScrollBounds { ScrollToLastItem, ScrollToFill }
    public enum ScrollStyle { Default, Immediate }
    public enum SelectType { Default, None, Single, Extended }
    public enum ShowExpansionIndicator { Default, CheckOnExpand }
    public enum SortIndicator { None, Ascending, Descending }
    public enum SummaryPosition { Default, Right, UseSummaryPositionColumn }
    /// <summary>
    /// The library's SummaryType also offers more kinds, such as Average, Count, Minimum and
    /// Maximum, which this stub leaves out.
    /// </summary>
    public enum SummaryType { Sum, Custom }
    public enum TabNavigation { NextCell, NextControl }
    public enum UltraComboAction { Dropdown, CloseDropdown }
    public enum UltraComboStyle { Default, DropDown, DropDownList }
    public enum UltraGridAction { ExitEditMode, EnterEditMode, ToggleCellSel, CommitRowIfChanged }
    public enum UpdateMode { OnRowChange, OnUpdate, OnRowChangeOrLostFocus, OnCellChangeOrLostFocus }
    public enum ViewStyle { SingleBand, MultiBand }
    public enum ViewStyleBand { Vertical, OutlookGroupBy }

    /// <summary>The grid's events, as the event manager switches them on and off one by one.</summary>
    public enum GridEventIds
    {
        InitializeLayout, InitializeRow, InitializeTemplateAddRow,
        BeforeCellUpdate, AfterCellUpdate, CellChange, BeforeCellActivate, AfterCellActivate, BeforeCellDeactivate,
        BeforeCellListDropDown, AfterCellListCloseUp, BeforeExitEditMode, ClickCell, ClickCellButton, DoubleClickCell,
        BeforeRowUpdate, AfterRowUpdate, BeforeRowsDeleted, AfterRowsDeleted, AfterRowActivate, DoubleClickRow,
        AfterSelectChange, AfterSortChange, AfterRowFilterChanged, BeforeColumnChooserDisplayed, Error,
    }
}
