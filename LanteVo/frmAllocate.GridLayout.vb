' Sets up the Infragistics grid and drop-down combos on the allocation form: captions, order,
' widths, formats, date limits and column-chooser access for the allocation grid, plus picture
' value lists that turn the -1/0 flag columns into icons. The View By combo picks the grid's
' layout. In employee view the grid shows the project column; otherwise it shows the employee
' column. The grid's layout handler applies that choice whenever the grid is laid out, and the
' RowSelected handler applies it again on each view change, then refreshes the dependent combos,
' the Gantt view and the dependencies. The combos used as cell editors get their own layouts, and
' the item drop-down pre-selects its "All Expenses" row for expense rows holding "ALL".
Imports System.Math
Imports System.Data.SqlClient
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

Partial Public Class frmAllocate
    Inherits System.Windows.Forms.Form

#Region "Event Handlers"

    ''' <summary>
    ''' Every column named below must exist in band 0 of the bound data. An unknown key throws out
    ''' of this handler, and all later settings stay unapplied, because only the IsExpense
    ''' value-list block has its own Try.
    ''' </summary>
    Private Sub gridEmployeeProjectData_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) _
        Handles gridEmployeeProjectData.InitializeLayout

        With e.Layout
            With .Bands(0)
                .Override.FilterUIType = UltraWinGrid.FilterUIType.FilterRow

                ' Duration is added as a column that the data source does not supply. It is hidden
                ' and left out of the chooser, so the user can never display it.
                .Columns.Add("Duration")
                .Columns("Duration").Hidden = True
                .Columns("Duration").ExcludeFromColumnChooser = UltraWinGrid.ExcludeFromColumnChooser.True

                ' The caption is built from the first custom label, so a label of "Staff" gives
                ' the header "Staff ID".
                .Columns("EmployeeID").Header.Caption = gs_Employee_CusLabels(0) & " ID"
                .Columns("EmployeeID").Width = 70
                .Columns("EmployeeID").Header.VisiblePosition = 0
                ' Attaching cmbEmployeeIDForGrid makes the cell a drop-down over that combo's
                ' rows. That combo shows and stores EmployeeID, so the cell keeps the ID itself.
                .Columns("EmployeeID").ValueList = cmbEmployeeIDForGrid
                .Columns("EmployeeID").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left

                .Columns("ProjectID").Header.Caption = gs_Project_CusLabels(0) & " ID"
                .Columns("ProjectID").Header.VisiblePosition = 1
                .Columns("ProjectID").ValueList = cmbProjectIDForGrid
                ' ProjectID starts hidden. The View By check at the end of this handler makes the
                ' final choice between ProjectID and EmployeeID.
                .Columns("ProjectID").Hidden = True
                .Columns("ProjectID").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left

                .Columns("ID").Header.VisiblePosition = 2
                .Columns("ID").Header.Caption = "Item"
                .Columns("ID").ValueList = cmbItemIDForGrid
                .Columns("ID").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left

                .Columns("Description").Header.Caption = "Description"
                .Columns("Description").Width = 150
                .Columns("Description").Header.VisiblePosition = 3
                .Columns("Description").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left

                .Columns("Units").Header.Caption = "Units"
                .Columns("Units").Header.VisiblePosition = 4
                .Columns("Units").Header.Appearance.TextHAlign = HAlign.Right
                .Columns("Units").CellAppearance.TextHAlign = HAlign.Right
                ' A null prompt character leaves empty positions blank while editing. The "n"
                ' format with the custom NumberFormatInfo decides the digits and separators shown.
                .Columns("Units").PromptChar = Global.Microsoft.VisualBasic.ChrW(0)
                .Columns("Units").Format = "n"
                .Columns("Units").FormatInfo = BQNumberFormatInfoUnits

                .Columns("StartDate").Header.Caption = "Start Date"
                .Columns("StartDate").Header.VisiblePosition = 5
                ' The upper limit is ten years after today, taken when the layout runs. It does
                ' not move forward while the form stays open.
                .Columns("StartDate").MinValue = gd_IntialDate
                .Columns("StartDate").MaxValue = DateAdd(DateInterval.Year, 10, Today)

                .Columns("EndDate").Header.Caption = "End Date"
                .Columns("EndDate").Header.VisiblePosition = 6
                .Columns("EndDate").MinValue = gd_IntialDate
                .Columns("EndDate").MaxValue = DateAdd(DateInterval.Year, 10, Today)

                .Columns("PredecessorTask").Header.Caption = "Predecessor Task"
                .Columns("PredecessorTask").Width = 150
                .Columns("PredecessorTask").Header.VisiblePosition = 7
                .Columns("PredecessorTask").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
                .Columns("PredecessorTask").ValueList = cmbPredecessorTask

                .Columns("PercentComplete").Header.Caption = "% Complete"
                .Columns("PercentComplete").Width = 75
                .Columns("PercentComplete").CellAppearance.TextHAlign = HAlign.Center
                .Columns("PercentComplete").CellAppearance.BackColor2 = Color.LightYellow
                .Columns("PercentComplete").CellAppearance.BackColor = Color.LightYellow
                ' Limits typed input to 9 characters, including any separators the user types.
                .Columns("PercentComplete").MaxLength = 9
                .Columns("PercentComplete").Format = "n"
                .Columns("PercentComplete").FormatInfo = BQNumberFormatInfo
                .Columns("PercentComplete").ColumnChooserCaption = "Percent Complete"
                .Columns("PercentComplete").Header.VisiblePosition = 9

                .Columns("TextMemo").Hidden = True
                .Columns("TextMemo").ExcludeFromColumnChooser = UltraWinGrid.ExcludeFromColumnChooser.True

                ' Columns excluded here never appear in the column chooser, so their visibility is
                ' set only by code. The user cannot change it.
                .Columns("LineID").ExcludeFromColumnChooser = UltraWinGrid.ExcludeFromColumnChooser.True
                .Columns("CreatedOn").ExcludeFromColumnChooser = UltraWinGrid.ExcludeFromColumnChooser.True
                .Columns("LastUpdated").ExcludeFromColumnChooser = UltraWinGrid.ExcludeFromColumnChooser.True
                .Columns("EmployeeID").ExcludeFromColumnChooser = UltraWinGrid.ExcludeFromColumnChooser.True
                .Columns("ProjectID").ExcludeFromColumnChooser = UltraWinGrid.ExcludeFromColumnChooser.True
                .Columns("ID").ExcludeFromColumnChooser = UltraWinGrid.ExcludeFromColumnChooser.True
                .Columns("Description").ExcludeFromColumnChooser = UltraWinGrid.ExcludeFromColumnChooser.True
                .Columns("StartDate").ExcludeFromColumnChooser = UltraWinGrid.ExcludeFromColumnChooser.True
                .Columns("EndDate").ExcludeFromColumnChooser = UltraWinGrid.ExcludeFromColumnChooser.True
                .Columns("Units").ExcludeFromColumnChooser = UltraWinGrid.ExcludeFromColumnChooser.True

                .Columns("Priority").ValueList = cmbPrioity
                .Columns("Priority").Header.VisiblePosition = 10

                .Columns("Delay").Header.VisiblePosition = 11
                .Columns("Delay").Header.Caption = "Delay(Days)"

                .Columns("IsExpense").Header.Caption = "Type"
                .Columns("IsExpense").Header.VisiblePosition = 12
                ' IsExpense is display-only. Its -1/0 value picks the icon below and also drives
                ' the item drop-down logic in cmbItemIDForGrid_AfterDropDown.
                .Columns("IsExpense").CellActivation = Activation.NoEdit
                .Columns("IsExpense").Width = 20

                Try
                    ' Any earlier list under the same key is removed first, so a repeated layout
                    ' pass doesn't try to add a second "IsExpense" list.
                    If e.Layout.ValueLists.Exists("IsExpense") Then e.Layout.ValueLists.Remove(e.Layout.ValueLists("IsExpense"))
                    Dim vl As Infragistics.Win.ValueList = e.Layout.ValueLists.Add("IsExpense")
                    vl.DisplayStyle = Infragistics.Win.ValueListDisplayStyle.Picture

                    ' -1 shows the expense icon and 0 shows the time icon. A value with no
                    ' matching item gets no picture.
                    Dim vli As Infragistics.Win.ValueListItem = vl.ValueListItems.Add(-1)
                    vli.Appearance.Image = My.Resources.expenselog16x16
                    vli.Appearance.ImageHAlign = Infragistics.Win.HAlign.Center

                    vli = vl.ValueListItems.Add(0)
                    vli.Appearance.Image = My.Resources.Time16x16
                    vli.Appearance.ImageHAlign = Infragistics.Win.HAlign.Center

                    .Columns("IsExpense").ValueList = vl
                Catch ex As Exception
                End Try

                ' Extended selection lets several rows be selected at once with Shift or Ctrl.
                .Override.SelectTypeRow = SelectType.Extended

                .Columns("LineID").Hidden = True
                .Columns("LastUpdated").Hidden = True
                .Columns("CreatedOn").Hidden = True

                ' IsItemGroup is a read-only check box, but it is both hidden and excluded from
                ' the chooser, so it is never shown.
                .Columns("IsItemGroup").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.CheckBox
                .Columns("IsItemGroup").Header.Caption = "Item Group"
                .Columns("IsItemGroup").Header.ToolTipText = "Checked rows indicates allocation to an " & gs_ActivityCode_CusLabels(0) & " or " & gs_ExpenseCode_CusLabels(0) & " Group "
                .Columns("IsItemGroup").CellActivation = UltraWinGrid.Activation.NoEdit
                .Columns("IsItemGroup").Width = 35
                .Columns("IsItemGroup").Header.VisiblePosition = 13
                .Columns("IsItemGroup").Hidden = True
                .Columns("IsItemGroup").ExcludeFromColumnChooser = UltraWinGrid.ExcludeFromColumnChooser.True

                .Columns("IsEmployeeGroup").Header.Caption = "Group"
                .Columns("IsEmployeeGroup").Header.ToolTipText = "Checked rows indicates allocation to an " & gs_Employee_CusLabels(0) & " or " & gs_Vendor_CusLabels(0) & " Group "
                .Columns("IsEmployeeGroup").CellActivation = UltraWinGrid.Activation.NoEdit
                .Columns("IsEmployeeGroup").Width = 20
                .Columns("IsEmployeeGroup").Header.VisiblePosition = 14
                ' IsEmployeeGroup is hidden in both views. Only its chooser exclusion changes with
                ' the view (below and in cmbViewBy_RowSelected), so in project view the user can
                ' bring it back through the chooser.
                .Columns("IsEmployeeGroup").Hidden = True

                If e.Layout.ValueLists.Exists("IsEmployeeGroup") Then e.Layout.ValueLists.Remove(e.Layout.ValueLists("IsEmployeeGroup"))
                Dim vlIsEmpGrp As Infragistics.Win.ValueList = e.Layout.ValueLists.Add("IsEmployeeGroup")
                vlIsEmpGrp.DisplayStyle = Infragistics.Win.ValueListDisplayStyle.Picture

                Dim vliIsEmpGrp As Infragistics.Win.ValueListItem
                ' 0 maps to no image and -1 to the group icon, so only group rows show a picture.
                vliIsEmpGrp = vlIsEmpGrp.ValueListItems.Add(0)
                vliIsEmpGrp.Appearance.Image = Nothing
                vliIsEmpGrp.Appearance.ImageHAlign = Infragistics.Win.HAlign.Center
                vliIsEmpGrp = vlIsEmpGrp.ValueListItems.Add(-1)
                vliIsEmpGrp.Appearance.Image = My.Resources.Group
                vliIsEmpGrp.Appearance.ImageHAlign = Infragistics.Win.HAlign.Center

                .Columns("IsEmployeeGroup").ValueList = vlIsEmpGrp

                .Override.SelectTypeRow = SelectType.Extended

                .Columns("HasNotification").Width = 20
                ' TabStop False makes tabbing skip this column. NoEdit keeps the value from being
                ' typed in.
                .Columns("HasNotification").TabStop = False
                .Columns("HasNotification").CellActivation = Activation.NoEdit
                .Columns("HasNotification").Header.Caption = "N"
                .Columns("HasNotification").Header.ToolTipText = "Set Task Notifications"
                .Columns("HasNotification").ColumnChooserCaption = "Notification (N)"
                .Columns("HasNotification").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
                ' Hidden by default, but not excluded from the chooser, so the user can show it
                ' there under "Notification (N)".
                .Columns("HasNotification").Hidden = True
                .Columns("HasNotification").Header.VisiblePosition = 15

                If e.Layout.ValueLists.Exists("HasNotification") Then e.Layout.ValueLists.Remove(e.Layout.ValueLists("HasNotification"))
                Dim vlHasNotify As Infragistics.Win.ValueList = e.Layout.ValueLists.Add("HasNotification")
                vlHasNotify.DisplayStyle = Infragistics.Win.ValueListDisplayStyle.Picture
                ' Only -1 gets an item, so rows with any other value show no notification icon.
                Dim vliHasNotify As Infragistics.Win.ValueListItem = vlHasNotify.ValueListItems.Add(-1)

                vliHasNotify.Appearance.Image = My.Resources.notification
                vliHasNotify.Appearance.ImageHAlign = Infragistics.Win.HAlign.Center

                .Columns("HasNotification").ValueList = vlHasNotify
            End With
        End With

        ' Employee view shows ProjectID and hides EmployeeID, and any other view does the reverse.
        ' This must stay in step with the matching branch in cmbViewBy_RowSelected, which applies
        ' the same swap when the view changes after loading.
        If cmbViewBy.Value = gs_Employee_CusLabels(0) Then
            gridEmployeeProjectData.DisplayLayout.Bands(0).Columns("ProjectID").Hidden = False
            gridEmployeeProjectData.DisplayLayout.Bands(0).Columns("EmployeeID").Hidden = True
            gridEmployeeProjectData.DisplayLayout.Bands(0).Columns("IsEmployeeGroup").Hidden = True
            ' In employee view the group column is kept out of the chooser. In the other view it
            ' is offered there.
            e.Layout.Bands(0).Columns("IsEmployeeGroup").ExcludeFromColumnChooser = UltraWinGrid.ExcludeFromColumnChooser.True
        Else
            gridEmployeeProjectData.DisplayLayout.Bands(0).Columns("ProjectID").Hidden = True
            gridEmployeeProjectData.DisplayLayout.Bands(0).Columns("EmployeeID").Hidden = False
            gridEmployeeProjectData.DisplayLayout.Bands(0).Columns("IsEmployeeGroup").Hidden = True
            e.Layout.Bands(0).Columns("IsEmployeeGroup").ExcludeFromColumnChooser = UltraWinGrid.ExcludeFromColumnChooser.False
        End If

        e.Layout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
        ' Turns the row-selector header into the column chooser button. This is the only way shown
        ' here for the user to reach the columns that aren't excluded.
        e.Layout.Override.RowSelectorHeaderStyle = Infragistics.Win.UltraWinGrid.RowSelectorHeaderStyle.ColumnChooserButton
        e.Layout.Override.RowSelectorHeaderAppearance.Image = My.Resources.ColumnChooser

        gp_SetColorScheme(sender, True, True, True, True, 10, 0)

        ' sender is typed Object, so DisplayLayout is resolved at run time. It is the same layout
        ' as e.Layout.
        With sender.DisplayLayout.Override
            .AllowColMoving = UltraWinGrid.AllowColMoving.WithinGroup
            ' Puts the add-new template row at the top. Tabbing out of a new row starts another
            ' new row.
            .AllowAddNew = UltraWinGrid.AllowAddNew.TemplateOnTopWithTabRepeat
            .HeaderClickAction = UltraWinGrid.HeaderClickAction.SortSingle
            ' Sets the filter row on the layout-wide override as well as on band 0's override at
            ' the start of the handler.
            .FilterUIType = UltraWinGrid.FilterUIType.FilterRow
        End With

        gp_SetGridSummary("Units", gridEmployeeProjectData, True, "")

    End Sub

    ''' <summary>
    ''' The View By combo shows one column without a header, and its selected value is compared
    ''' against the first employee label elsewhere.
    ''' </summary>
    Private Sub cmbViewBy_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) _
        Handles cmbViewBy.InitializeLayout

        e.Layout.Bands(0).ColHeadersVisible = False
        e.Layout.Bands(0).Columns(0).Width = 115
        e.Layout.Bands(0).Columns(0).Header.Caption = "View By"

        gp_SetColorScheme(sender, False, False, True, True, 10, 0)
    End Sub

    ''' <summary>
    ''' The order matters. The employee/project combo is refilled first, with True meaning employee
    ''' view, and then the columns, label and budget tool are adjusted. The grid combos are refilled
    ''' last, so they match the new view.
    ''' </summary>
    Private Sub cmbViewBy_RowSelected(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowSelectedEventArgs) _
        Handles cmbViewBy.RowSelected

        Try
            ' Passes whether the selected view equals the first employee label.
            fp_FillEmpPrjCombo(cmbViewBy.Value = gs_Employee_CusLabels(0))

            If cmbViewBy.Value = gs_Employee_CusLabels(0) Then

                ' Band columns are touched only when the grid is bound, because IsEmployeeGroup
                ' exists only once the data source supplies it.
                If (Not gridEmployeeProjectData.DataSource Is Nothing) Then
                    gridEmployeeProjectData.DisplayLayout.Bands(0).Columns("IsEmployeeGroup").ExcludeFromColumnChooser = UltraWinGrid.ExcludeFromColumnChooser.True
                End If

                lblEmpProj.Text = gs_Employee_CusLabels(0) & ":"
                ' The budget tool is always disabled in employee view. In the other view it
                ' follows fbAllowAddNew.
                TB.Tools("kBudget").SharedProps.Enabled = False

                ' While the form is loading, the column swap is left to the grid's
                ' InitializeLayout handler, which reads the same View By value.
                If Not blnIsLoading Then
                    gridEmployeeProjectData.DisplayLayout.Bands(0).Columns("ProjectID").Hidden = False
                    gridEmployeeProjectData.DisplayLayout.Bands(0).Columns("EmployeeID").Hidden = True
                    ' The predecessor drop-down gets the same ProjectID/EmployeeID swap as the
                    ' grid, so its columns match the grid's view.
                    cmbPredecessorTask.DisplayLayout.Bands(0).Columns("ProjectID").Hidden = False
                    cmbPredecessorTask.DisplayLayout.Bands(0).Columns("EmployeeID").Hidden = True
                End If
            Else
                If (Not gridEmployeeProjectData.DataSource Is Nothing) Then
                    gridEmployeeProjectData.DisplayLayout.Bands(0).Columns("IsEmployeeGroup").ExcludeFromColumnChooser = UltraWinGrid.ExcludeFromColumnChooser.False
                End If

                lblEmpProj.Text = gs_Project_CusLabels(0) & ":"
                TB.Tools("kBudget").SharedProps.Enabled = fbAllowAddNew

                If Not blnIsLoading Then
                    gridEmployeeProjectData.DisplayLayout.Bands(0).Columns("ProjectID").Hidden = True
                    gridEmployeeProjectData.DisplayLayout.Bands(0).Columns("EmployeeID").Hidden = False
                    cmbPredecessorTask.DisplayLayout.Bands(0).Columns("ProjectID").Hidden = True
                    cmbPredecessorTask.DisplayLayout.Bands(0).Columns("EmployeeID").Hidden = False
                End If
            End If

            If Not blnIsLoading Then
                ' The employee/project selection is cleared before the grid combos are refilled,
                ' so the refill gets no stale selection from the previous view.
                cmbEmpPrj.Value = Nothing
                fp_fillGridCombos(CStr(cmbEmpPrj.Value), (cmbViewBy.Value = gs_Employee_CusLabels(0)), False)
            End If

            ' The Gantt view and the dependencies are refreshed on every view change, including
            ' during loading. An exception anywhere above skips these calls.
            fp_UpdateGANTTView(Nothing)
            fp_UpdateDependencies()
        Catch ex As Exception
        End Try

    End Sub
#End Region

#Region "Grid Drop Down Combos Init"

    ''' <summary>
    ''' Lays out the employee drop-down used by the grid's EmployeeID cells. isSub and IsGroup are
    ''' flag columns shown as icons through value lists.
    ''' </summary>
    Private Sub cmbEmployeeIDForGrid_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) _
        Handles cmbEmployeeIDForGrid.InitializeLayout

        With e.Layout
            .ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToLastItem
            With .Bands(0)
                .Columns("EmployeeID").Header.Caption = "ID"
                .Columns("EmployeeID").Width = 80
                ' Only the "Name" caption is guarded. If that column is absent, the caption is
                ' skipped and the rest of the layout goes on.
                Try
                    .Columns("Name").Header.Caption = "First Name"
                Catch ex As Exception
                End Try
                .Columns("EmpLName").Header.Caption = "Last Name"
                .Columns("EmpMI").Header.Caption = "MI"
                .Columns("EmpMI").Hidden = True
                .Columns("isSub").Header.Caption = "Sub"
                .Columns("isSub").Width = 25
                .Columns("IsGroup").Header.Caption = "Group"
                .Columns("IsGroup").Width = 40

                ' clearUp the leftover values in ValueLists 
                If e.Layout.ValueLists.Count > 0 Then
                    ' When any lists exist, the first two are removed before isSub and IsGroup are
                    ' added again under the same keys.
                    e.Layout.ValueLists.Remove(0)
                    e.Layout.ValueLists.Remove(0)
                End If

                Dim vl As Infragistics.Win.ValueList = e.Layout.ValueLists.Add("isSub")
                vl.DisplayStyle = Infragistics.Win.ValueListDisplayStyle.Picture
                ' 0 shows nothing and -1 shows the vendor icon.
                Dim vli As Infragistics.Win.ValueListItem = vl.ValueListItems.Add(0)
                vli.Appearance.Image = Nothing
                vli.Appearance.ImageHAlign = Infragistics.Win.HAlign.Center
                vli = vl.ValueListItems.Add(-1)
                vli.Appearance.Image = My.Resources.vendor
                vli.Appearance.ImageHAlign = Infragistics.Win.HAlign.Center

                .Columns("isSub").ValueList = vl

                ' IsGroup uses the same 0/-1 scheme, with -1 showing the group icon.
                Dim vlIsGroup As Infragistics.Win.ValueList = e.Layout.ValueLists.Add("IsGroup")
                vlIsGroup.DisplayStyle = Infragistics.Win.ValueListDisplayStyle.Picture
                Dim vliIsGroup As Infragistics.Win.ValueListItem = vlIsGroup.ValueListItems.Add(0)
                vliIsGroup.Appearance.Image = Nothing
                vliIsGroup.Appearance.ImageHAlign = Infragistics.Win.HAlign.Center
                vliIsGroup = vlIsGroup.ValueListItems.Add(-1)
                vliIsGroup.Appearance.Image = My.Resources.Group
                vliIsGroup.Appearance.ImageHAlign = Infragistics.Win.HAlign.Center
                .Columns("IsGroup").ValueList = vlIsGroup
            End With
        End With

        With cmbEmployeeIDForGrid
            ' Display and value member are both EmployeeID, so a grid cell bound to this combo
            ' shows and stores the same ID.
            .DisplayMember = "EmployeeID"
            .ValueMember = "EmployeeID"
        End With

        gp_SetGridlayout(e, False)
        gp_SetColorScheme(sender, False, False, True, True, 10, 0)

    End Sub

    Private Sub cmbProjectIDForGrid_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) _
        Handles cmbProjectIDForGrid.InitializeLayout

        With e.Layout
            .ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToLastItem
            With .Bands(0)
                ' Columns are addressed by position, so this relies on the data source returning
                ' ID first and Name second.
                .Columns(0).Width = 200
                .Columns(0).Header.Caption = "ID"
                .Columns(1).Header.Caption = "Name"
            End With
            .Override.HeaderClickAction = UltraWinGrid.HeaderClickAction.SortSingle
        End With
        ' The comparison ignores case. The "add new" first-row style goes only to a sender whose
        ' Name is not cmbProjectIDForGrid.
        If sender.Name.ToString.ToUpper <> "cmbProjectIDForGrid".ToUpper Then
            gp_SetFirstRowStyle(sender, 0, My.Resources.AddNewText)
        End If
        gp_SetColorScheme(sender, False, False, True, True, 10, 0)

    End Sub

    ''' <summary>
    ''' After the item list opens on an expense row whose cell holds "ALL", the "All Expenses" row
    ''' is found and made current. The list itself is left unfiltered.
    ''' </summary>
    Private Sub cmbItemIDForGrid_AfterDropDown(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles cmbItemIDForGrid.AfterDropDown
        Try
            ' A null ActiveCell or ActiveRow throws, and the Catch ends the handler.
            If gridEmployeeProjectData.ActiveCell.Value = "ALL" AndAlso gridEmployeeProjectData.ActiveRow.Cells("IsExpense").Value = -1 Then
                ' Existing filters are cleared first, so only the Description condition decides
                ' which rows match.
                cmbItemIDForGrid.Rows.ColumnFilters.ClearAllFilters()
                cmbItemIDForGrid.DisplayLayout.Bands(0).ColumnFilters("Description").FilterConditions.Add _
                    (Infragistics.Win.UltraWinGrid.FilterComparisionOperator.Equals, "All Expenses")
                If cmbItemIDForGrid.Rows.FilteredInRowCount > 0 Then
                    ' The first filtered-in row's Index is its position in the full row
                    ' collection, so it stays valid after the filter is cleared. If "All Expenses"
                    ' is the fourth row, visible index 0 maps to Index 3, and row 3 is selected
                    ' and activated.
                    Dim intRowIndex As Integer = cmbItemIDForGrid.Rows.GetRowAtVisibleIndex(0).Index
                    cmbItemIDForGrid.Rows.ColumnFilters.ClearAllFilters()
                    cmbItemIDForGrid.Rows(intRowIndex).Selected = True
                    cmbItemIDForGrid.Rows(intRowIndex).Activate()
                Else
                    ' The filter is cleared on both branches, so the drop-down never stays
                    ' filtered to the single row.
                    cmbItemIDForGrid.Rows.ColumnFilters.ClearAllFilters()
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
