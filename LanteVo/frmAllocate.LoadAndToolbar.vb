' Runs the allocation form's startup and shutdown, sets up the employee/project picker, and
' carries out the toolbar commands. On load it restores registry settings and the window position,
' fills the grid for an empty selection, sets toolbar state, draws the Gantt chart and its
' dependencies, and restores which columns are hidden. The picker's first row acts as an add-new
' prompt: choosing it opens the project or employee form on a new record. The view mode, read as
' `cmbViewBy.Value` against the first custom label, decides which columns, captions and target
' forms apply throughout. Toolbar clicks are dispatched by tool key to grid actions, printing,
' export, zoom and Gantt toggling.
Option Explicit On
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinEditors

Partial Public Class frmAllocate
    Inherits System.Windows.Forms.Form


    Private Sub frmAllocate_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Marks the form as closing in shared form state; the close-button path below sets the
        ' same flag.
        fb_IsClosing = True
    End Sub

    Private Sub frmAllocate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The timestamp is set here and again once loading finishes, so the final value reflects
        ' the end of the load.
        f_dtLastRefreshed = Now()
        ' The loading flag stays raised while the grid, combos and toolbar are set up, and is
        ' lowered before the Gantt chart is drawn.
        blnIsLoading = True

        fp_GetRegSettings()

        gp_SetFormPosition(Me, 0, 0, False, False)

        ' With no valid selection, the combo is cleared and both grid and combos are filled for an
        ' empty key. The boolean passed is True only when the view mode equals the employee label.
        If cmbEmpPrj.Value = "" Or cmbEmpPrj.SelectedRow Is Nothing Then

            cmbEmpPrj.Value = ""
            fp_FillGrid(cmbEmpPrj.Value, cmbViewBy.Value = gs_Employee_CusLabels(0))
            fp_fillGridCombos(cmbEmpPrj.Value, cmbViewBy.Value = gs_Employee_CusLabels(0), False)

        End If

        ' The caption is built from the custom budget label rather than fixed text.
        TB.Tools("kBudget").SharedProps.Caption = "From " & gs_Budget_Cuslabels(0)

        ' Flips the Gantt state button from its designer state rather than setting a fixed value.
        DirectCast(TB.Tools("kGANTTView"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked = Not DirectCast(TB.Tools("kGANTTView"), Infragistics.Win.UltraWinToolbars.StateButtonTool).Checked
        ' Only the first toolbar's refresh tool is made visible.
        DirectCast(TB.Toolbars.Item(0), Infragistics.Win.UltraWinToolbars.UltraToolbar).Tools.Item("kRefresh").SharedProps.Visible = True

        blnIsLoading = False

        ' The chart and dependency links are drawn only after loading is marked finished.
        fp_UpdateGANTTView(Nothing)
        fp_UpdateDependencies()

        ' Memo font and spell-check toolbar are set up, the memo group starts collapsed, and the
        ' user-closed spell toolbar flag is reset.
        gp_GlobalMemoFontSettings(txtMemo, TBSpell)
        f_dtLastRefreshed = Now()
        grpExpMemoBox.Expanded = False

        gp_TBSpellProcess(Name, TBSpell, True)
        gbTBSpellClosedByUser = False

        With gridEmployeeProjectData.DisplayLayout.Bands(0)
            ' Each column's hidden state comes from the registry under the form's name. When
            ' nothing is stored, PredecessorTask and PercentComplete stay shown and the other five
            ' are hidden.
            .Columns("PredecessorTask").Hidden = GetRegistrySettings.gf_GetRegSetting("BQ2013", Name & "\" & "ShowHideCols", "PredecessorTask", False)
            .Columns("PercentComplete").Hidden = GetRegistrySettings.gf_GetRegSetting("BQ2013", Name & "\" & "ShowHideCols", "PercentComplete", False)
            .Columns("Priority").Hidden = GetRegistrySettings.gf_GetRegSetting("BQ2013", Name & "\" & "ShowHideCols", "Priority", True)
            .Columns("Delay").Hidden = GetRegistrySettings.gf_GetRegSetting("BQ2013", Name & "\" & "ShowHideCols", "Delay", True)
            .Columns("IsEmployeeGroup").Hidden = GetRegistrySettings.gf_GetRegSetting("BQ2013", Name & "\" & "ShowHideCols", "IsEmployeeGroup", True)
            .Columns("IsExpense").Hidden = GetRegistrySettings.gf_GetRegSetting("BQ2013", Name & "\" & "ShowHideCols", "IsExpense", True)
            .Columns("HasNotification").Hidden = GetRegistrySettings.gf_GetRegSetting("BQ2013", Name & "\" & "ShowHideCols", "HasNotification", True)

        End With

        ' Usage tracking starts only when the global instrument object exists.
        If Not objBQInstrumentGlobal Is Nothing Then
            objBQInstrumentGlobal.StartUsageTrack(Name)
        End If

    End Sub


    Private Sub cmbEmpPrj_AfterCloseUp(ByVal sender As Object, ByVal e As EventArgs) Handles cmbEmpPrj.AfterCloseUp


        ' The wait cursor is reset in Finally, so it is restored even on the permission-denied
        ' early Return.
        Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Try

            ' Row index 0 is the add-new prompt row styled in InitializeLayout. Picking any other
            ' row does nothing here. `sender` is accessed late-bound.
            If Not sender.SelectedRow Is Nothing AndAlso sender.SelectedRow.Index = 0 Then

                If cmbViewBy.Value = gs_Project_CusLabels(0) Then
                    ' Access is denied when security is on and any one of the three permission
                    ' entries is 0. The employee branch checks the same three entries.
                    If gb_SecurityOn And (gi_MainSec(16) = 0 Or gi_ProjectSec(0) = 0 Or gi_ProjectSec(3) = 0) Then
                        MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return
                    End If
                    With frmProject.DefInstance
                        If gb_NonMdi = False Then
                            .MdiParent = frmMain.DefInstance
                        Else
                            .ShowInTaskbar = True
                        End If
                        If .WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                            .WindowState = System.Windows.Forms.FormWindowState.Normal
                        End If
                        .Show()
                        .BringToFront()

                        ' Records which entity type is being quick-added before the new-record
                        ' command runs on the project form.
                        _mQAE = QuickAddEntities.Project
                        .cmdNew_Click()

                    End With
                    ' Clears the selection so the prompt row does not stay selected as if it were
                    ' a real project.
                    sender.SelectedRow = Nothing
                Else

                    ' Same permission test as the project branch.
                    If gb_SecurityOn And (gi_MainSec(16) = 0 Or gi_ProjectSec(0) = 0 Or gi_ProjectSec(3) = 0) Then
                        MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return
                    End If
                    With frmEmp.DefInstance
                        If gb_NonMdi = False Then
                            .MdiParent = frmMain.DefInstance
                        Else
                            .ShowInTaskbar = True
                        End If
                        If .WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                            .WindowState = System.Windows.Forms.FormWindowState.Normal
                        End If
                        .Show()
                        .BringToFront()

                        ' Marks an employee quick-add, then starts a new record on the employee
                        ' form.
                        _mQAE = QuickAddEntities.Employee
                        .cmdNew_Click()

                    End With
                    sender.SelectedRow = Nothing
                End If

            End If

        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        Finally
            Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try

    End Sub


    ''' <summary>
    ''' Set up the drop-down combo
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmbEmpPrj_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbEmpPrj.InitializeLayout
        Try
            With e.Layout

                ' Scrolling is allowed only until the last row fills the view, with no blank space
                ' left below it.
                .ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill

                'Format columns and column header captions. Also default sort.

                With .Bands(0)

                    ' Column 0 holds the ID; column 1 is labelled Name, or First Name in employee
                    ' view.
                    .Columns(0).Width = 150

                    .Columns(0).Header.Caption = "ID"
                    .Columns(1).Header.Caption = "Name"
                    .Columns(1).Header.VisiblePosition = 1

                    ' Employee view orders the columns as First Name, MI, Last Name, Sub, Group.
                    ' Project view hides Group and relabels the manager column.
                    If cmbViewBy.Value = gs_Employee_CusLabels(0) Then
                        .Columns(1).Header.Caption = "First Name"
                        .Columns("EmpLname").Header.Caption = "Last Name"
                        .Columns("EmpLname").Header.VisiblePosition = 3
                        .Columns("EmpMI").Header.Caption = "MI"
                        .Columns("EmpMI").Header.VisiblePosition = 2


                        .Columns("isSub").Header.Caption = "Sub"
                        .Columns("isSub").Width = 25
                        .Columns("isSub").Header.VisiblePosition = 4
                        ' The Sub column shows only while vendors are shown.
                        If chkShowVendors.Checked Then
                            .Columns("isSub").Hidden = False
                        Else
                            .Columns("isSub").Hidden = True
                        End If
                        .Columns("IsGroup").Header.Caption = "Group"
                        .Columns("IsGroup").Width = 50
                        .Columns("IsGroup").Header.VisiblePosition = 5
                        .Columns("IsGroup").Hidden = False

                        Try
                            ' Layout initialization can run more than once. Removing the first two
                            ' value lists before re-adding lists keyed "isSub" and "IsGroup" stops
                            ' the key list from growing. Any failure in this block is ignored, and
                            ' the rest of the layout still applies.
                            If e.Layout.ValueLists.Count > 0 Then
                                e.Layout.ValueLists.Remove(0)
                                e.Layout.ValueLists.Remove(0)
                            End If
                            Dim vlFalseTrue As Infragistics.Win.ValueList
                            Dim vliTrue As Infragistics.Win.ValueListItem

                            vlFalseTrue = e.Layout.ValueLists.Add("isSub")
                            vlFalseTrue.DisplayStyle = Infragistics.Win.ValueListDisplayStyle.Picture

                            ' Value 0 maps to no picture. -1, the integer form of True in Visual
                            ' Basic, maps to the vendor image, so only sub rows show an icon.
                            vliTrue = vlFalseTrue.ValueListItems.Add(0)
                            vliTrue.Appearance.Image = Nothing
                            vliTrue.Appearance.ImageHAlign = Infragistics.Win.HAlign.Center

                            vliTrue = vlFalseTrue.ValueListItems.Add(-1)
                            vliTrue.Appearance.Image = My.Resources.vendor
                            vliTrue.Appearance.ImageHAlign = Infragistics.Win.HAlign.Center

                            .Columns("isSub").ValueList = vlFalseTrue


                            vlFalseTrue = e.Layout.ValueLists.Add("IsGroup")
                            vlFalseTrue.DisplayStyle = Infragistics.Win.ValueListDisplayStyle.Picture

                            vliTrue = vlFalseTrue.ValueListItems.Add(0)
                            vliTrue.Appearance.Image = Nothing
                            vliTrue.Appearance.ImageHAlign = Infragistics.Win.HAlign.Center

                            ' Group rows (-1) show the group image, and non-group rows (0) show
                            ' nothing.
                            vliTrue = vlFalseTrue.ValueListItems.Add(-1)
                            vliTrue.Appearance.Image = My.Resources.Group
                            vliTrue.Appearance.ImageHAlign = Infragistics.Win.HAlign.Center

                            .Columns("IsGroup").ValueList = vlFalseTrue

                        Catch ex As Exception

                        End Try
                    Else
                        .Columns("IsGroup").Hidden = True

                        ' The caption follows the custom project label, for example "Job Manager"
                        ' when that label is "Job".
                        .Columns("ProjectManager").Header.Caption = gs_Project_CusLabels(0) + " Manager"
                    End If

                End With

                ' Header clicks can sort on several columns at once.
                .Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti

            End With

            'Provide addnew prompt for user.
            gp_SetFirstRowStyle(sender, 0, My.Resources.AddNewText)

            'Set grid appearance.
            gp_SetColorScheme(sender, False, False, True, True, 10, 0)


        Catch oex As Exception

            ' Layout errors are shown to the user as a raw stack trace.
            MessageBox.Show(oex.StackTrace)

        End Try

    End Sub



    Private Sub TB_ToolClick(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs) Handles TB.ToolClick

        Select Case e.Tool.Key

            Case "kHelp"
                ' The help topic depends on the active tab: one topic for the calendar view,
                ' another for the allocation grid.
                If UltraTabControl1.ActiveTab.Key = "kCalView" Then
                    gp_ShowHelp(822, Me)
                Else
                    gp_ShowHelp(740, Me)
                End If
            Case "kPrintGanttView"
                ' The argument chooses between printing the Gantt chart (True) and printing the
                ' grid (False).
                cmdPrint_Click(True)
            Case "kPrint"
                cmdPrint_Click(False)

            Case "kDelete"


                Try

                    ' Selects the active row first, so a row that is merely active still counts as
                    ' selected for deletion.
                    gp_AutoSelectActiveRow(gridEmployeeProjectData)
                    If gridEmployeeProjectData.Selected.Rows.Count < 1 Then
                        MessageBox.Show("Nothing Selected.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return
                    End If
                    gridEmployeeProjectData.DeleteSelectedRows()

                    ' After deleting, the first remaining row is scrolled into view and activated,
                    ' so the grid keeps an active row when any are left.
                    If gridEmployeeProjectData.Rows.Count > 0 Then
                        gridEmployeeProjectData.ActiveRowScrollRegion.ScrollRowIntoView(gridEmployeeProjectData.Rows(0))
                        gridEmployeeProjectData.Rows(0).Activated = True
                    End If

                Catch ex As Exception
                    gp_ExceptionHandler(ex, False, False)
                End Try


            Case "kClose"
                Me.Close()
                ' The flag is also set by the FormClosing handler; setting it here as well covers
                ' a close that was cancelled.
                fb_IsClosing = True

            Case "kAutofit"
                ' Auto-fit and best-fit are mutually exclusive: checking auto-fit unchecks
                ' best-fit. The same rule is applied to the calendar grid and then to the
                ' allocation grid.
                If DirectCast(TB.Tools("kAutoFit"), StateButtonTool).Checked Then
                    DirectCast(TB.Tools("kBestFit"), StateButtonTool).Checked = False
                    gridCalView.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
                Else
                    gridCalView.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.None
                End If
                If DirectCast(TB.Tools("kAutoFit"), StateButtonTool).Checked Then
                    DirectCast(TB.Tools("kBestFit"), StateButtonTool).Checked = False
                    gridEmployeeProjectData.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
                Else
                    gridEmployeeProjectData.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.None
                End If

            Case "kAddNew"
                Try

                    ' Pending edits are cancelled only when a row is active. With none active, the
                    ' new row is added directly.
                    If Not gridEmployeeProjectData.ActiveRow Is Nothing Then
                        gridEmployeeProjectData.Selected.Rows.Clear()
                        ' The band shows added rows on top, so the first row is a new row still
                        ' pending, if there is one, or else the top row. Its pending edits are
                        ' discarded before another row is added.
                        gridEmployeeProjectData.GetRow(ChildRow.First).CancelUpdate()
                        gridEmployeeProjectData.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.ExitEditMode)
                    End If
                    ' Allocations are added on the band through the grid's own add-new support.
                    gridEmployeeProjectData.DisplayLayout.Bands(0).AddNew()
                    ' The new row shows first in the band (AllowAddNew on top).
                    gridEmployeeProjectData.ActiveRow = gridEmployeeProjectData.GetRow(ChildRow.First)

                    ' The first editable cell is the missing side of the allocation: ProjectID in
                    ' employee view, EmployeeID in project view.
                    gridEmployeeProjectData.ActiveCell = gridEmployeeProjectData.ActiveRow.Cells(If(cmbViewBy.Value = gs_Employee_CusLabels(0), "ProjectID", "EmployeeID"))


                    ' Any failure here is reported to the user.
                    gridEmployeeProjectData.PerformAction(UltraGridAction.EnterEditMode)
                Catch oex As Exception
                    gp_ExceptionHandler(oex, False, False)
                End Try

            Case "kSelectAll"
                gp_SelectAll(gridEmployeeProjectData)

            ' Clears the selection and deactivates the first visible row, so nothing stays
            ' highlighted.
            Case "kUnSelectAll"
                gridEmployeeProjectData.Selected.Rows.Clear()
                If gridEmployeeProjectData.Rows.FilteredInRowCount > 0 Then
                    gridEmployeeProjectData.Rows.GetRowAtVisibleIndex(0).Activated = False
                End If

            Case "kReverseSelect"
                ' Only filtered-in rows are visited, by visible index. With three visible rows of
                ' which only the middle one is selected, the first and third become selected and
                ' the middle one is cleared. Rows hidden by a filter keep their state.
                For intRowCount As Integer = 0 To gridEmployeeProjectData.Rows.FilteredInRowCount - 1
                    gridEmployeeProjectData.Rows.GetRowAtVisibleIndex(intRowCount).Selected = Not gridEmployeeProjectData.Rows.GetRowAtVisibleIndex(intRowCount).Selected
                Next
                If gridEmployeeProjectData.Rows.FilteredInRowCount > 0 Then
                    gridEmployeeProjectData.Rows.GetRowAtVisibleIndex(0).Activated = True
                End If
            Case "kBestFit"
                ' Mirrors auto-fit: checking best-fit unchecks auto-fit and sizes columns to their
                ' content in both grids. Unchecking it only turns auto-fit off.
                If DirectCast(TB.Tools("kBestFit"), StateButtonTool).Checked = True Then
                    DirectCast(TB.Tools("kAutoFit"), StateButtonTool).Checked = False
                    Call New clsCustomizeGridControl().PerformBestFit(gridCalView, True)
                Else
                    gridCalView.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.None
                End If
                If DirectCast(TB.Tools("kBestFit"), StateButtonTool).Checked = True Then
                    DirectCast(TB.Tools("kAutoFit"), StateButtonTool).Checked = False
                    Call New clsCustomizeGridControl().PerformBestFit(gridEmployeeProjectData, True)
                Else
                    gridEmployeeProjectData.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.None
                End If
            Case "kBudget"
                ' Copying from the budget applies only in project view with a project chosen.
                ' Otherwise the click is ignored.
                If cmbViewBy.Value = gs_Project_CusLabels(0) AndAlso cmbEmpPrj.Value <> "" Then
                    fp_CopyFromBudget(cmbEmpPrj.Value)
                End If
            Case "kSendEmail"
                fp_SendViaEmail()
            Case "kGANTTView"
                fp_ShowHideGanttView()
            Case "kRefresh"
                If UltraTabControl1.ActiveTab.Key = "kCalView" Then
                    ' Refresh reloads the calendar on the calendar tab. On other tabs it re-runs
                    ' the picker's row-selected handler with no event arguments to reload the
                    ' current selection.
                    fp_RefreshCalView()
                Else
                    cmbEmpPrj_RowSelected(cmbEmpPrj, Nothing)
                End If
            Case "kZoomIn"
                ' The boolean chooses the zoom direction: False zooms in, True zooms out.
                fp_Zoom(False)
            Case "kZoomOut"
                fp_Zoom(True)
            Case "kExportToExcel"

                Dim strFName As String
                If UltraTabControl1.ActiveTab.Key = "kCalView" Then
                    ' The export runs on the grid of the active tab. The file is opened only when
                    ' a non-empty file name comes back.
                    strFName = gp_SendToExcel(gridCalView)
                Else
                    strFName = gp_SendToExcel(gridEmployeeProjectData)
                End If
                If strFName <> "" Then gp_Navigate(Me, strFName)

        End Select

    End Sub

    Private Sub fp_ShowHideGanttView()

        ' The panel and the split container's second pane are toggled together, so they stay in
        ' step only as long as both started in matching states.
        pnlGANTT.Visible = Not pnlGANTT.Visible

        SplitContainer.Panel2Collapsed = Not SplitContainer.Panel2Collapsed

        ' The chart and dependency links are redrawn after each toggle so they match the new
        ' layout.
        fp_UpdateGANTTView(Nothing)
        fp_UpdateDependencies()

    End Sub

    Private Sub TB_BeforeToolDropdown(ByVal sender As Object, ByVal e As BeforeToolDropdownEventArgs) Handles TB.BeforeToolDropdown

    End Sub


End Class
