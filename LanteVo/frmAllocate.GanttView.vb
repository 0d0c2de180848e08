' Builds and refreshes a Gantt chart on the allocation form from the rows of the employee/project
' grid. Grid rows are copied into the fdtGANTT DataTable. Its rows are grouped by RecordID, which
' is the project or the employee depending on cmbViewBy, into one summary task per key, with one
' sub task per line beneath it. fp_UpdateGANTTView drives this: with no row it clears and rebuilds
' everything through GanttViewInitialize; otherwise it updates only the edited line's sub task,
' falling back to a full rebuild when that line changed group. Sub tasks are found again by their
' Tag, which holds the LineID, and percent complete is then filled from hours against budget.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGanttView
Imports Infragistics.Win.UltraWinGrid

Partial Public Class frmAllocate
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The calendar info's Tag records whether setup has run. The first call, with an empty Tag,
    ''' creates a fresh calendar info tagged "Allocate", the fdtGANTT table and the column layout.
    ''' Later calls find the tag and only clear existing tasks and rows. fdtGANTT is created only
    ''' here, so the other methods in this class rely on this having run once.
    ''' </summary>
    Private Sub GanttViewInitialize()

        Dim calInfo As UltraWinSchedule.UltraCalendarInfo = gvGANTT.CalendarInfo

        ' Appending "" turns a Nothing tag into "", so an untouched control counts as not yet set
        ' up.
        If (calInfo.Tag & "") = "" Then
            calInfo = New UltraWinSchedule.UltraCalendarInfo
            calInfo.Tag = "Allocate"

            fdtGANTT = New DataTable
            fdtGANTT.Columns.Add("Duration", GetType(Double))
            fdtGANTT.Columns.Add("StartDate", GetType(DateTime))
            fdtGANTT.Columns.Add("EndDate", GetType(DateTime))
            fdtGANTT.Columns.Add("RecordID", GetType(String))
            fdtGANTT.Columns.Add("ItemID", GetType(String))
            fdtGANTT.Columns.Add("LineID", GetType(String))
            fdtGANTT.Columns.Add("PercentComplete", GetType(String))
            fdtGANTT.Columns.Add("PredecessorTask", GetType(String))

            With Me.gvGANTT

                Me.gvGANTT.CalendarInfo = calInfo

                .GridSettings.RowSelectorHeaderStyle = Infragistics.Win.UltraWinGrid.RowSelectorHeaderStyle.SeparateElement


                Me.gvGANTT.GridSettings.ColumnSettings(UltraWinSchedule.TaskField.Duration).Width = 75

                Me.gvGANTT.GridSettings.ColumnSettings(UltraWinSchedule.TaskField.StartDateTime).Width = 75

                'Hide unwanted gantt columns
                Me.gvGANTT.GridSettings.ColumnSettings.GetValue(UltraWinSchedule.TaskField.BaselineDuration).Visible = DefaultableBoolean.False
                Me.gvGANTT.GridSettings.ColumnSettings.GetValue(UltraWinSchedule.TaskField.BaselineDuration).VisiblePosition = 6

                Me.gvGANTT.GridSettings.ColumnSettings.GetValue(UltraWinSchedule.TaskField.BaselineFinishDateTime).Visible = DefaultableBoolean.False
                Me.gvGANTT.GridSettings.ColumnSettings.GetValue(UltraWinSchedule.TaskField.BaselineFinishDateTime).VisiblePosition = 7


                ' Predecessors is made visible, positioned and retitled, then hidden by the last
                ' assignment, so it ends up hidden with its caption already set.
                Me.gvGANTT.GridSettings.ColumnSettings.GetValue(UltraWinSchedule.TaskField.Predecessors).Visible = DefaultableBoolean.True
                Me.gvGANTT.GridSettings.ColumnSettings.GetValue(UltraWinSchedule.TaskField.Predecessors).VisiblePosition = 4
                Me.gvGANTT.GridSettings.ColumnSettings.GetValue(UltraWinSchedule.TaskField.Predecessors).Text = "Predecessor Task"
                Me.gvGANTT.GridSettings.ColumnSettings.GetValue(UltraWinSchedule.TaskField.Predecessors).Visible = DefaultableBoolean.False

                Me.gvGANTT.GridSettings.ColumnSettings.GetValue(UltraWinSchedule.TaskField.Milestone).Visible = DefaultableBoolean.False
                Me.gvGANTT.GridSettings.ColumnSettings.GetValue(UltraWinSchedule.TaskField.Milestone).VisiblePosition = 8

                Me.gvGANTT.GridSettings.ColumnSettings.GetValue(UltraWinSchedule.TaskField.Name).Visible = DefaultableBoolean.True
                Me.gvGANTT.GridSettings.ColumnSettings.GetValue(UltraWinSchedule.TaskField.Name).VisiblePosition = 1

                Me.gvGANTT.GridSettings.ColumnSettings.GetValue(UltraWinSchedule.TaskField.StartDateTime).Visible = DefaultableBoolean.True
                Me.gvGANTT.GridSettings.ColumnSettings.GetValue(UltraWinSchedule.TaskField.StartDateTime).VisiblePosition = 3

                Me.gvGANTT.GridSettings.ColumnSettings.GetValue(UltraWinSchedule.TaskField.PercentComplete).Visible = DefaultableBoolean.False
                Me.gvGANTT.GridSettings.ColumnSettings.GetValue(UltraWinSchedule.TaskField.PercentComplete).VisiblePosition = 9

                Me.gvGANTT.GridSettings.ColumnSettings.GetValue(UltraWinSchedule.TaskField.ResourceNames).Visible = DefaultableBoolean.True
                Me.gvGANTT.GridSettings.ColumnSettings.GetValue(UltraWinSchedule.TaskField.ResourceNames).VisiblePosition = 0

                Me.gvGANTT.GridSettings.ColumnSettings.GetValue(UltraWinSchedule.TaskField.Place).Visible = DefaultableBoolean.False
                Me.gvGANTT.GridSettings.ColumnSettings.GetValue(UltraWinSchedule.TaskField.Place).VisiblePosition = 10

                Me.gvGANTT.GridSettings.ColumnSettings.GetValue(UltraWinSchedule.TaskField.FinishDateTime).Visible = DefaultableBoolean.True
                Me.gvGANTT.GridSettings.ColumnSettings.GetValue(UltraWinSchedule.TaskField.FinishDateTime).VisiblePosition = 11

                Me.gvGANTT.GridSettings.ColumnSettings.GetValue(UltraWinSchedule.TaskField.Deadline).Visible = DefaultableBoolean.False
                Me.gvGANTT.GridSettings.ColumnSettings.GetValue(UltraWinSchedule.TaskField.Deadline).VisiblePosition = 5

                Me.gvGANTT.GridSettings.ColumnSettings.GetValue(UltraWinSchedule.TaskField.Duration).Visible = DefaultableBoolean.True
                Me.gvGANTT.GridSettings.ColumnSettings.GetValue(UltraWinSchedule.TaskField.Duration).VisiblePosition = 2

                Me.gvGANTT.GridSettings.ColumnSettings.GetValue(UltraWinSchedule.TaskField.Comments).Visible = DefaultableBoolean.False
                Me.gvGANTT.GridSettings.ColumnSettings.GetValue(UltraWinSchedule.TaskField.Comments).VisiblePosition = 12

                .AutoDisplayDefaultContextMenu = UltraWinGanttView.AutoDisplayDefaultContextMenu.None
                .AutoDisplayTaskDialog = UltraWinGanttView.AutoDisplayTaskDialog.None

                ' Only these three bar drag actions are enabled in the timeline: move, and resize
                ' from either end.
                .TimelineSettings.AllowedDragActions = UltraWinSchedule.BarDragActions.Move Or UltraWinSchedule.BarDragActions.ResizeStart Or UltraWinSchedule.BarDragActions.ResizeEnd

            End With

        End If

        ' This runs on every call, so a rebuild always starts from an empty task list and an empty
        ' table; the Nothing check covers the case where fdtGANTT has not been created.
        calInfo.Tasks.Clear()
        If fdtGANTT IsNot Nothing Then
            fdtGANTT.Clear()
        End If

    End Sub
    ''' <summary>
    ''' Fills one fdtGANTT row from a grid row. Expense rows and rows with no employee are skipped,
    ''' so a new row for them is never added to the table. With IsNewRow False, the row is already
    ''' in the table; it is overwritten in place and its changes accepted.
    ''' </summary>
    Private Sub fp_CopyFromGridRowToGanttRow(ByVal pGridRow As UltraWinGrid.UltraGridRow, ByVal pGanttRow As DataRow, Optional ByVal IsNewRow As Boolean = True)
        If (pGridRow.Cells("IsExpense").Value & "") <> "0" Then
            Exit Sub
        End If
        If (pGridRow.Cells("EmployeeID").Value & "") = "" Then
            Exit Sub
        End If

        ' Units is used as a number of hours when no end date is given; blank Units counts as 0.
        pGanttRow("Duration") = IIf(pGridRow.Cells("Units").Value & "" = "", 0, pGridRow.Cells("Units").Value)
        ' A blank start date falls back to today.
        Dim s As String = pGridRow.Cells("StartDate").Value & ""
        Dim sEnd As String
        If s = "" Then
            s = Now.Date
        End If
        ' Only the date part is kept, so bars start at midnight.
        pGanttRow("StartDate") = FormatDateTime(CDate(s), DateFormat.ShortDate)
        sEnd = pGridRow.Cells("EndDate").Value & ""
        ' Example: with no end date, a start on day 1 and Units 8 ends at 08:00 on day 1. With an
        ' end date, one day is added so the end day is covered in full: a start on day 1 and an
        ' end on day 3 gives a bar ending at midnight starting day 4, three days long.
        If sEnd = "" Then
            sEnd = CDate(DateAdd(DateInterval.Hour, CDbl(pGanttRow("Duration")), CDate(s)))
        Else
            sEnd = FormatDateTime(CDate(sEnd), DateFormat.ShortDate)
            sEnd = CDate(DateAdd(DateInterval.Day, 1, CDate(sEnd)))
        End If

        pGanttRow("EndDate") = FormatDateTime(CDate(sEnd), DateFormat.GeneralDate)

        ' A reversed range is swapped, so the bar never has negative length.
        If pGanttRow("StartDate") > pGanttRow("EndDate") Then
            Dim dtT As DateTime = pGanttRow("StartDate")
            pGanttRow("StartDate") = pGanttRow("EndDate")
            pGanttRow("EndDate") = dtT
        End If
        ' RecordID is the grouping key: the project in project view, otherwise the employee. One
        ' summary task is made per key.
        If cmbViewBy.Text = gs_Employee_CusLabels(0) Then 'Project wise
            pGanttRow("RecordID") = pGridRow.Cells("ProjectID").Value
        Else
            pGanttRow("RecordID") = pGridRow.Cells("EmployeeID").Value
        End If

        ' LineID later becomes the sub task Tag and is the key used to find this row again on
        ' single-line updates.
        pGanttRow("ItemID") = pGridRow.Cells("ID").Value
        pGanttRow("LineID") = pGridRow.Cells("LineID").Value

        pGanttRow("PredecessorTask") = pGridRow.Cells("PredecessorTask").Value

        If IsNewRow = True Then
            fdtGANTT.Rows.Add(pGanttRow)
        Else
            pGanttRow.AcceptChanges()
            fdtGANTT.AcceptChanges()
        End If
    End Sub
    ''' <summary>
    ''' Links sub tasks using the grid's PredecessorTask column. For each bound row that names a
    ''' predecessor, it finds the sub task tagged with that row's LineID and the sub task tagged
    ''' with the predecessor value. It then makes the first depend on the second with a
    ''' finish-to-start link.
    ''' </summary>
    Private Sub fp_UpdateDependencies()
        Dim tTask As UltraWinSchedule.Task
        Dim ptTask As UltraWinSchedule.Task

        With gvGANTT.CalendarInfo
            Dim dtVoucherDetails As DataTable = Me.gridEmployeeProjectData.DataSource
            If dtVoucherDetails IsNot Nothing Then
                ' Select runs on the grid's bound table, so rows hidden in the grid are included;
                ' lines that never became sub tasks are simply not found.
                For Each dtr As DataRow In dtVoucherDetails.Select("PredecessorTask <>''")
                    ' Each row looks for its own pair: a task found for an earlier row is dropped.
                    tTask = Nothing : ptTask = Nothing
                    ' Summary tasks are scanned one by one. Matches found under one summary carry
                    ' over to the next, so a pair can span two summaries.
                    For i As Integer = 0 To .Tasks.Count - 1
                        ' An exception while scanning one summary is swallowed, and the search
                        ' moves on to the next summary.
                        Try
                            For Each lTask As UltraWinSchedule.Task In .Tasks(i).Tasks
                                If lTask.Tag = dtr("LineID").ToString Then
                                    ptTask = lTask
                                End If
                                If lTask.Tag = dtr("PredecessorTask").ToString Then
                                    tTask = lTask
                                End If
                                ' Whichever task starts first, the same finish-to-start link is
                                ' added; Contains stops a later pass from adding it twice.
                                If Not tTask Is Nothing And Not ptTask Is Nothing Then
                                    'Check dependent task start date to main task start date
                                    If ptTask.StartDateTime <= tTask.EndDateTimeResolved Then
                                        If ptTask.Dependencies.Contains(tTask) = False Then
                                            ptTask.Dependencies.Add(tTask, Infragistics.Win.UltraWinSchedule.TaskDependencyType.FinishToStart)
                                        End If
                                    Else
                                        If ptTask.Dependencies.Contains(tTask) = False Then
                                            ptTask.Dependencies.Add(tTask, Infragistics.Win.UltraWinSchedule.TaskDependencyType.FinishToStart)
                                        End If
                                    End If
                                    tTask = Nothing : ptTask = Nothing
                                    ' The jump ends only the scan of this summary's sub tasks. The
                                    ' loop goes on with the next summary, where a repeat match is
                                    ' blocked by Contains.
                                    GoTo EndOfDependency
                                End If
                            Next
                        Catch ex As Exception

                        End Try
EndOfDependency:
                    Next

                Next
            End If
        End With

    End Sub

    ''' <summary>
    ''' In add mode, with no pLineID, creates one sub task under tTask for each fdtGANTT row of
    ''' pRecordID. In update mode it finds the sub task whose Tag equals pLineID and copies dates
    ''' and name from prow; if no tag matches, nothing changes. Each sub task gets a
    ''' StartNoEarlierThan constraint at its own start.
    ''' </summary>
    Private Sub fp_AddorUpdateSubTasks(ByVal tTask As UltraWinSchedule.Task, ByVal pRecordID As String, Optional ByVal pLineID As String = "", Optional ByVal prow As DataRowView = Nothing)
        Dim etTask As UltraWinSchedule.Task
        Dim st As DateTime
        Dim ed As DateTime

        If pLineID = "" Then
            Dim drFilter As DataRow()
            drFilter = fdtGANTT.Select("RecordID = '" & pRecordID & "'")
            For Each dr As DataRow In drFilter
                etTask = New UltraWinSchedule.Task

                st = CDate(dr("StartDate"))
                ed = CDate(dr("EndDate"))

                etTask.StartDateTime = st
                etTask.EndDateTime = ed
                ' Duration is the full span, e.g. 8 hours for a line that has Units 8 and no end
                ' date.
                etTask.Duration = ed - st
                etTask.Constraint = UltraWinSchedule.TaskConstraint.StartNoEarlierThan
                etTask.ConstraintDateTime = st
                etTask.Name = CStr(dr("ItemID"))
                etTask.Tag = dr("LineID")
                etTask.Dependencies.Clear()
                ' The summary's own links are cleared, so only sub tasks carry dependencies.
                tTask.Dependencies.Clear()
                tTask.Tasks.Add(etTask)
            Next
        Else
            tTask.Dependencies.Clear()
            For Each etTask In tTask.Tasks
                If etTask.Tag = pLineID Then
                    st = CDate(prow("StartDate"))
                    ed = CDate(prow("EndDate"))

                    etTask.StartDateTime = st
                    etTask.EndDateTime = ed
                    etTask.Duration = ed - st
                    etTask.Constraint = UltraWinSchedule.TaskConstraint.StartNoEarlierThan
                    etTask.ConstraintDateTime = st
                    etTask.Name = CStr(prow("ItemID"))
                    etTask.Dependencies.Clear()
                End If
            Next
        End If

    End Sub
    ''' <summary>
    ''' With no pLineID, adds a new summary task for prow's RecordID, spanning the earliest start to
    ''' the latest end of all fdtGANTT rows with that key, then adds its sub tasks. With pLineID,
    ''' finds the summary tagged pEmpProjID and updates only that line's sub task. Errors are
    ''' swallowed, leaving the chart as far as it got.
    ''' </summary>
    Private Sub fp_AddOrUpdateSummaryTask(ByVal prow As DataRowView, Optional ByVal pEmpProjID As String = "", Optional ByVal pLineID As String = "")
        With gvGANTT.CalendarInfo
            Dim dViewTask As DataView = fdtGANTT.DefaultView
            Dim tTask As UltraWinSchedule.Task
            Try
                If pLineID = "" Then
                    tTask = New UltraWinSchedule.Task
                    ' Example: rows for one key running day 1 to day 3 and day 2 to day 6 give a
                    ' summary from day 1 to day 6.
                    Dim st As Date = CDate(fdtGANTT.Compute("MIN(StartDate)", "RecordID = '" & prow("RecordID") & "'"))
                    Dim ed As Date = CDate(fdtGANTT.Compute("MAX(EndDate)", "RecordID = '" & prow("RecordID") & "'"))
                    If st > ed Then
                        Dim tdate As Date = st
                        st = ed
                        ed = tdate
                    End If
                    tTask.StartDateTime = st
                    tTask.EndDateTime = ed
                    tTask.Duration = ed - st
                    tTask.Name = prow("RecordID")
                    ' The Tag holds the key so the update path can find this summary by
                    ' pEmpProjID.
                    tTask.Tag = prow("RecordID")

                    .Tasks.Add(tTask)

                    fp_AddorUpdateSubTasks(tTask, prow("RecordID") & "")

                Else
                    For Each tTask In .Tasks
                        If tTask.Tag = pEmpProjID Then
                            fp_AddorUpdateSubTasks(tTask, prow("RecordID"), pLineID, prow)
                            Exit For
                        End If
                    Next
                End If
            Catch ex As Exception

            End Try
        End With

    End Sub

    ''' <summary>
    ''' Does nothing while the form is loading, when no employee or project is chosen, or when the
    ''' Gantt panel is hidden. Any exception ends the refresh silently.
    ''' </summary>
    Private Sub fp_UpdateGANTTView(Optional ByVal pGridRow As UltraWinGrid.UltraGridRow = Nothing)
        If blnIsLoading = True Then Exit Sub
        Try

            If cmbEmpPrj.Text.Trim = "" Or pnlGANTT.Visible = False Then Exit Sub

            ' Only a full rebuild clears the chart; a single-row update keeps the existing tasks.
            If pGridRow Is Nothing Then
                GanttViewInitialize()
            End If

            Dim dvTasks As DataView
            With gvGANTT.CalendarInfo

                ' The handler is taken off first, so each rebuild leaves it attached once.
                RemoveHandler .TaskConstraintViolation, New UltraWinSchedule.TaskConstraintViolationHandler(AddressOf TaskConstraintViolationHandler)
                AddHandler .TaskConstraintViolation, New UltraWinSchedule.TaskConstraintViolationHandler(AddressOf TaskConstraintViolationHandler)

                If pGridRow Is Nothing Then
                    ' Only rows currently visible in the grid go into the chart, in their visible
                    ' order.
                    For i As Integer = 0 To gridEmployeeProjectData.Rows.VisibleRowCount - 1
                        fp_CopyFromGridRowToGanttRow(gridEmployeeProjectData.Rows.GetRowAtVisibleIndex(i), fdtGANTT.NewRow)
                    Next
                    ' Clears any LineID filter left on the default view by an earlier single-row
                    ' update.
                    fdtGANTT.DefaultView.RowFilter = Nothing
                    dvTasks = fdtGANTT.DefaultView
                Else
                    dvTasks = fdtGANTT.DefaultView
                    ' This filter stays on the default view after the call until the next full
                    ' rebuild clears it. If the LineID is not in fdtGANTT, for example an expense
                    ' line, the view is empty and nothing is drawn.
                    dvTasks.RowFilter = "LineID = '" & pGridRow.Cells("LineID").Value.ToString & "'"
                    If dvTasks.Count > 0 Then
                        Dim drTask() As DataRow = fdtGANTT.Select("LineID = '" & pGridRow.Cells("LineID").Value.ToString & "'")
                        If drTask.Length > 0 Then
                            If cmbViewBy.Text = gs_Employee_CusLabels(0) Then 'Project wise
                                ' If the edited line's project or employee changed, its row now
                                ' belongs to another summary, so the filter is cleared and the
                                ' whole chart is rebuilt instead.
                                If drTask(0)("RecordID") <> pGridRow.Cells("ProjectID").Value Then
                                    dvTasks.RowFilter = ""
                                    fp_UpdateGANTTView()
                                    Exit Sub
                                End If
                            Else
                                If drTask(0)("RecordID") <> pGridRow.Cells("EmployeeID").Value Then
                                    dvTasks.RowFilter = ""
                                    fp_UpdateGANTTView()
                                    Exit Sub
                                End If
                            End If

                            fp_CopyFromGridRowToGanttRow(pGridRow, drTask(0), False)
                        End If
                    End If

                End If


                'Generate summary tasks
                Dim iIndex As Integer
                ' ToTable with distinct set yields each RecordID once, in order of first
                ' appearance, and iIndex walks dvTasks to the first row of each key. Example: rows
                ' A, A, B, A, C give A at index 0, B at 2 and C at 4. Each summary then gathers
                ' all rows of its key itself.
                For Each dtr As DataRow In dvTasks.ToTable(True, {"RecordID"}).Rows
                    ' In single-row mode the filtered view holds only the edited line, so the
                    ' first pass updates that line and stops.
                    If pGridRow IsNot Nothing Then
                        If cmbViewBy.Text = gs_Employee_CusLabels(0) Then 'Project wise
                            fp_AddOrUpdateSummaryTask(dvTasks(iIndex), pGridRow.Cells("ProjectID").Value.ToString, pGridRow.Cells("LineID").Value.ToString)
                        Else
                            fp_AddOrUpdateSummaryTask(dvTasks(iIndex), pGridRow.Cells("EmployeeID").Value.ToString, pGridRow.Cells("LineID").Value.ToString)
                        End If

                        Exit For
                    End If
                    While dvTasks(iIndex)("RecordID") <> dtr("RecordID")
                        iIndex += 1
                    End While
                    If dvTasks(iIndex)("RecordID") = dtr("RecordID") Then
                        fp_AddOrUpdateSummaryTask(dvTasks(iIndex))
                    End If
                    iIndex += 1
                Next

                Dim ldblHrs As Double = 0
                Dim Percentage As Decimal = 0
                Dim budgetUnits As Double = 0
                Dim vIsProject As Boolean
                Dim strProject As String
                Dim strEmployee As String
                ' For every sub task, logged hours and budget are fetched through
                ' gp_ControlHoursUnits by project, employee, item name and start date. In project
                ' view the project comes from the summary name and the employee from cmbEmpPrj; in
                ' employee view it is the other way round.
                For Each utTask As UltraWinSchedule.Task In .Tasks
                    For Each tTask As UltraWinSchedule.Task In utTask.Tasks
                        Try
                            ' The hours, budget, percentage and project flag are reset before each
                            ' sub task is looked up.
                            ldblHrs = 0
                            vIsProject = False
                            budgetUnits = 0
                            Percentage = 0
                            If cmbViewBy.Text = gs_Employee_CusLabels(0) Then 'Project wise
                                strProject = tTask.Parent.Name
                                strEmployee = cmbEmpPrj.Value
                            Else
                                strProject = cmbEmpPrj.Value
                                strEmployee = tTask.Parent.Name
                            End If
                            gp_ControlHoursUnits(strProject, strEmployee, tTask.Name, 0, ldblHrs, budgetUnits, vIsProject, "", CDate(tTask.StartDateTime), "", "")

                            ' A zero budget leaves the percentage at 0. Example: 30 hours on a
                            ' budget of 24 is 125%, which is shown as 100 with the bar in
                            ' fc_ExceedStandardHrs; 12 hours of 24 shows 50.
                            If budgetUnits <> 0 Then
                                Percentage = FormatNumber((100 * ldblHrs / budgetUnits), 2)
                            End If
                            If Percentage > 100 Then
                                tTask.PercentComplete = 100
                                tTask.TimelineSettings.BarSettings.PercentCompleteBarAppearance.BackColor = fc_ExceedStandardHrs
                            Else
                                tTask.PercentComplete = FormatNumber(Percentage, 2)
                            End If

                        Catch ex As Exception

                        End Try
                    Next
                Next
                ' Compute ignores the view's RowFilter and covers the whole table. An empty table
                ' gives DBNull, which becomes "" and skips the scroll.
                Dim sStDate As String = fdtGANTT.Compute("MIN(StartDate)", Nothing) & ""
                If sStDate <> "" Then
                    gvGANTT.EnsureDateTimeVisible(CDate(sStDate))
                End If


            End With

        Catch ex As Exception

        End Try
    End Sub

    Private Sub gridEmployeeProjectData_AfterCellListCloseUp(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles gridEmployeeProjectData.AfterCellListCloseUp

    End Sub

    ''' <summary>
    ''' Only StartDate edits start a date check here; other cells pass through unchanged.
    ''' </summary>
    Private Sub gridEmployeeProjectData_AfterCellUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles gridEmployeeProjectData.AfterCellUpdate
        Select Case e.Cell.Column.Key
            Case "StartDate"
                Me.fp_CheckDateConfilct(e.Cell.Row)
        End Select
    End Sub
End Class
