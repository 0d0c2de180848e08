// Stand-in for the enumerations of Infragistics.Win.UltraWinGrid: the settings of the grid, its
// layout, columns and rows that the program names.
namespace Infragistics.Win.UltraWinGrid
{
    public enum Activation { AllowEdit, ActivateOnly, NoEdit, Disabled }
    public enum AllowAddNew { Default, No, Yes, TemplateOnBottom, TemplateOnTop, TemplateOnTopWithTabRepeat, FixedAddRowOnTop, FixedAddRowOnBottom }
    public enum AllowColMoving { Default, NotAllowed, WithinBand, WithinGroup }
    public enum AllowColSizing { Default, None, Free, Synchronized }
    public enum AllowGroupMoving { Default, NotAllowed, WithinBand }
    public enum AutoFitStyle { None, ResizeAllColumns, ExtendLastColumn }
    public enum CellClickAction { Default, Edit, RowSelect, CellSelect, EditAndSelectText }
    public enum ChildRow { First, Last }
    public enum ColumnStyle { Default, Edit, CheckBox, DropDown, DropDownList, DropDownValidate }
    public enum ExcludeFromColumnChooser { Default, True, False }
    public enum FilterComparisionOperator { Equals, NotEquals, Match, DoesNotContain, StartsWith }
    public enum FilterLogicalOperator { And, Or }
    public enum FilterUIType { Default, HeaderIcons, FilterRow }
    public enum FixedHeaderIndicator { Default, Button, None }
    public enum HeaderClickAction { Default, Select, SortSingle, SortMulti }
    public enum HeaderPlacement { Default, RepeatOnBreak, FixedOnTop, OncePerGroupedRowIsland, OncePerRowIsland }
    public enum RowFilterMode { Default, AllRowsInBand, SiblingRowsOnly }
    public enum RowSelectorHeaderStyle { Default, None, SeparateElement, ExtendFirstColumn, ColumnChooserButton }
    public enum ScrollBounds { ScrollToLastItem, ScrollToFill }
    public enum ScrollStyle { Default, Deferred, Immediate }
    public enum SelectType { Default, None, Single, Extended }
    public enum ShowExpansionIndicator { Default, Always, Never, CheckOnExpand, CheckOnDisplay }
    public enum SortIndicator { None, Ascending, Descending, Disabled }
    public enum SummaryPosition { Default, Left, Right, Center, UseSummaryPositionColumn }
    public enum SummaryType { Sum, Count, Average, Minimum, Maximum, Custom }
    public enum TabNavigation { NextCell, NextControl, NextControlOnLastCell }
    public enum UltraComboAction { Dropdown, CloseDropdown }
    public enum UltraComboStyle { Default, DropDown, DropDownList }
    public enum UltraGridAction { ExitEditMode, EnterEditMode, ToggleCellSel, CommitRowIfChanged }
    public enum UpdateMode { OnRowChange, OnCellChange, OnUpdate, OnRowChangeOrLostFocus, OnCellChangeOrLostFocus }
    public enum ViewStyle { SingleBand, MultiBand }
    public enum ViewStyleBand { Vertical, Horizontal, OutlookGroupBy }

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
