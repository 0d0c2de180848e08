' Validates and completes each row of the allocation grid before the grid commits it, and also
' handles edits, clicks and errors on that grid. BeforeRowUpdate checks required fields and date
' order against the row's original DataRow values. It fills the employee or project key from the
' selector combo, gives new rows a GUID LineID, stamps a UTC update time, and moves the dates
' after a predecessor task when a delay was edited. Form-level flags carry state in and out:
' fb_DelayChanged and fn_DelayValue trigger the predecessor recompute, fb_IncompleteRow reports a
' failed check, and fb_ChangePredecessorTask records whether dependent tasks should move.
' ff_getTaskEndDate and ff_Confilict query EmployeeProjectData directly, writing GUID literals in
' the form the active provider expects.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Microsoft.Office.Interop

Partial Public Class frmAllocate
    Inherits System.Windows.Forms.Form

#Region "Global Variables"
#End Region

#Region "Grid Events"

    ''' <summary>
    ''' Each failed check sets fb_IncompleteRow, calls EndUpdate and returns early without setting
    ''' e.Cancel, so the Duration recompute at the end is skipped for that attempt.
    ''' </summary>
    Private Sub gridEmployeeProjectData_BeforeRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelableRowEventArgs) Handles gridEmployeeProjectData.BeforeRowUpdate

        Dim dr As DataRow
        Dim ls_PreviousDate As String
        Try

            ' Reset on every attempt, so the flag describes only the current update.
            fb_IncompleteRow = False

            If fb_IsClosing = False Then
                'Project/Employee id Validation 
                If cmbEmpPrj.SelectedRow Is Nothing Then
                    MessageBox.Show("Please select " + cmbViewBy.Text + " first.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    fb_IncompleteRow = True
                    gridEmployeeProjectData.EndUpdate()
                    Exit Sub
                Else
                    ' Appending "" turns Nothing or DBNull into an empty string, so a missing ID
                    ' counts as empty.
                    If gridEmployeeProjectData.ActiveRow.Cells("ID").Value & "" = "" Then
                        MessageBox.Show("Item ID is a required field.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        fb_IncompleteRow = True
                        gridEmployeeProjectData.EndUpdate()
                        Exit Sub
                    End If
                End If

                If gridEmployeeProjectData.ActiveRow.Cells("Units").Value.ToString = "" Then
                    MessageBox.Show("Units is a required field.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    fb_IncompleteRow = True
                    gridEmployeeProjectData.EndUpdate()
                    Exit Sub
                End If


                fb_EndDateChanged = False
                Try
                    ' The lookup yields the DataRow behind the edited row, so Original versions of
                    ' its cells can be compared with the current grid values. If no row matches,
                    ' indexing (0) throws and dr becomes Nothing, and each previous value below is
                    ' then treated as empty.
                    dr = CType(gridEmployeeProjectData.DataSource, DataTable).Select("LINEID='" + gridEmployeeProjectData.ActiveRow.Cells("LINEID").Value.ToString + "'")(0)
                Catch ex As Exception
                    dr = Nothing
                End Try


                If gridEmployeeProjectData.ActiveRow.Cells("StartDate").Value.ToString <> "" Then
                    If gridEmployeeProjectData.ActiveRow.Cells("EndDate").Value.ToString <> "" Then
                        ' The date order is enforced only when StartDate differs from its stored
                        ' original, so an untouched start date is never reverted.
                        If Not dr Is Nothing Then ls_PreviousDate = dr("StartDate", DataRowVersion.Original).ToString Else ls_PreviousDate = ""
                        If ls_PreviousDate <> gridEmployeeProjectData.ActiveRow.Cells("StartDate").Value.ToString Then    'If the date is changed 
                            If CDate(gridEmployeeProjectData.ActiveRow.Cells("StartDate").Value) > CDate(gridEmployeeProjectData.ActiveRow.Cells("EndDate").Value) Then
                                If CDate(gridEmployeeProjectData.ActiveRow.Cells("StartDate").Value) > CDate(gridEmployeeProjectData.ActiveRow.Cells("EndDate").Value) Then  'If still the date is after end date then revert it to the older date in the grid    
                                    MessageBox.Show("Start Date of the Task cannot be after End Date", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    ' The old value is restored only if it parses as a date;
                                    ' otherwise the cell is cleared to DBNull.
                                    gridEmployeeProjectData.ActiveRow.Cells("StartDate").Value = IIf(IsDate(ls_PreviousDate), ls_PreviousDate, DBNull.Value)
                                End If
                            End If
                        End If
                    End If
                End If

                If gridEmployeeProjectData.ActiveRow.Cells("StartDate").Value.ToString <> "" Then
                    If gridEmployeeProjectData.ActiveRow.Cells("EndDate").Value.ToString <> "" Then
                        ' Same check from the EndDate side: a changed end date earlier than the
                        ' start is reverted to the stored end date, or cleared.
                        If Not dr Is Nothing Then ls_PreviousDate = dr("EndDate", DataRowVersion.Original).ToString Else ls_PreviousDate = ""
                        If ls_PreviousDate <> gridEmployeeProjectData.ActiveRow.Cells("EndDate").Value.ToString Then    'If the date is changed 
                            If CDate(gridEmployeeProjectData.ActiveRow.Cells("EndDate").Value) < CDate(gridEmployeeProjectData.ActiveRow.Cells("StartDate").Value) Then
                                If CDate(gridEmployeeProjectData.ActiveRow.Cells("EndDate").Value) < CDate(gridEmployeeProjectData.ActiveRow.Cells("StartDate").Value) Then  'If still the date is before start date then revert it to the older date in the grid    
                                    MessageBox.Show("End Date of the Task cannot be before Start Date", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    gridEmployeeProjectData.ActiveRow.Cells("EndDate").Value = IIf(IsDate(ls_PreviousDate), ls_PreviousDate, DBNull.Value)
                                End If
                            End If
                        End If
                    End If
                End If

                ' A Delay or EndDate value that differs from the stored original marks the end
                ' date as changed, which later triggers the dependent-task check. A DBNull cell
                ' never sets the flag, even if the original held a value.
                If Not dr Is Nothing Then ls_PreviousDate = dr("Delay", DataRowVersion.Original).ToString Else ls_PreviousDate = ""
                If gridEmployeeProjectData.ActiveRow.Cells("Delay").Value Is DBNull.Value = False Then If gridEmployeeProjectData.ActiveRow.Cells("Delay").Value.ToString <> ls_PreviousDate Then fb_EndDateChanged = True
                If Not dr Is Nothing Then ls_PreviousDate = dr("EndDate", DataRowVersion.Original).ToString Else ls_PreviousDate = ""
                If gridEmployeeProjectData.ActiveRow.Cells("EndDate").Value Is DBNull.Value = False Then If gridEmployeeProjectData.ActiveRow.Cells("EndDate").Value.ToString <> ls_PreviousDate Then fb_EndDateChanged = True
                ' When the view is by employee, the combo supplies the employee and the row must
                ' name a project. Otherwise the combo supplies the project and the row must name
                ' an employee.
                If cmbViewBy.Value = gs_Employee_CusLabels(0) Then
                    If gridEmployeeProjectData.ActiveRow.Cells("ProjectID").Value & "" = "" Then
                        MessageBox.Show(gs_Project_CusLabels(0) & " ID is a required field.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        fb_IncompleteRow = True
                        gridEmployeeProjectData.EndUpdate()
                        Exit Sub
                    End If
                    ' Written with the grid's events off, so BeforeCellUpdate does not refuse a value
                    ' that was not picked from the cell's own drop-down.
                    gridEmployeeProjectData.EventManager.AllEventsEnabled = False
                    gridEmployeeProjectData.ActiveRow.Cells("EmployeeID").Value = cmbEmpPrj.SelectedRow.Cells("ID").Value
                    ' IsGroup is copied along with the ID, so the row records whether the chosen
                    ' entry is a group rather than one employee.
                    gridEmployeeProjectData.ActiveRow.Cells("IsEmployeeGroup").Value = cmbEmpPrj.SelectedRow.Cells("IsGroup").Value
                    gridEmployeeProjectData.EventManager.AllEventsEnabled = True
                Else
                    If gridEmployeeProjectData.ActiveRow.Cells("EmployeeID").Value & "" = "" Then
                        MessageBox.Show(gs_Employee_CusLabels(0) & " ID is a required field.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        fb_IncompleteRow = True
                        gridEmployeeProjectData.EndUpdate()
                        Exit Sub
                    End If
                    gridEmployeeProjectData.EventManager.AllEventsEnabled = False
                    gridEmployeeProjectData.ActiveRow.Cells("ProjectID").Value = cmbEmpPrj.SelectedRow.Cells("ID").Value
                    gridEmployeeProjectData.EventManager.AllEventsEnabled = True
                End If
                ' An empty LineID marks a row not yet saved. isNewRow records this for code
                ' outside this handler.
                If gridEmployeeProjectData.ActiveRow.Cells("LineID").Value.ToString = "" Then           'If Allocation Line ID is empty, create a new GUID
                    gridEmployeeProjectData.ActiveRow.Cells("LineID").Value = Guid.NewGuid
                    isNewRow = True
                Else
                    isNewRow = False
                End If
                Try
                    ' Any failure while stamping the time is swallowed, so the rest of the update
                    ' still runs.
                    gridEmployeeProjectData.ActiveRow.Cells("LastUpdated").Value = TimeZone.CurrentTimeZone.ToUniversalTime(Now)
                Catch ex As Exception

                End Try
                ' Recomputes both dates from the predecessor's stored EndDate. Start is that date
                ' plus Delay. End is that date plus Duration less one (Duration counts both ends)
                ' plus Delay, so Duration 3 and Delay 2 give an end four days after the predecessor
                ' ends. Each date is shifted on its own if it lands on a weekend, and weekends in
                ' between are not skipped.
                If fb_DelayChanged Then
                    ' Dates are recomputed only when the edited delay is non-zero. If the row has
                    ' no PredecessorTask, the predecessor date stays empty and nothing changes.
                    If fn_DelayValue <> 0 Then
                        Dim ln_PrevrowDelay As Integer
                        Dim ln_SourceTaskDelay As Integer
                        Dim ls_PredecessorTaskDate As String
                        If gridEmployeeProjectData.ActiveRow.Cells("PredecessorTask").Value.ToString <> "" Then
                            ' The predecessor's end date is read from the database, not from the
                            ' grid, so unsaved edits to the predecessor row are not seen.
                            ls_PredecessorTaskDate = ff_getTaskEndDate(gridEmployeeProjectData.ActiveRow.Cells("PredecessorTask").Value.ToString)
                            If gridEmployeeProjectData.ActiveRow.Cells("Delay").Value.ToString = "" Then
                                ln_PrevrowDelay = 0
                            Else
                                ln_PrevrowDelay = CInt(gridEmployeeProjectData.ActiveRow.Cells("Delay").Value.ToString)
                            End If

                        Else
                            ls_PredecessorTaskDate = ""
                        End If

                        ' A non-numeric Duration counts as one day, so End equals Start before
                        ' the weekend shift.
                        If IsNumeric(gridEmployeeProjectData.ActiveRow.Cells("Duration").Value) Then ln_SourceTaskDelay = gridEmployeeProjectData.ActiveRow.Cells("Duration").Value - 1 Else ln_SourceTaskDelay = 0
                        If ls_PredecessorTaskDate <> "" Then
                            ' Dates pass through strings, so each CDate round trip uses the
                            ' current culture's date format.
                            Dim ls_StartDate, ls_EndDate As String

                            ls_StartDate = DateAdd(DateInterval.Day, CDbl(ln_PrevrowDelay), CDate(ls_PredecessorTaskDate))

                            ' Example: a predecessor ending Friday with Delay 1 gives Saturday,
                            ' which moves two days to Monday. The Sunday check then no longer
                            ' matches, so no date is moved twice.
                            If CDate(ls_StartDate).DayOfWeek = DayOfWeek.Saturday Then
                                ls_StartDate = DateAdd(DateInterval.Day, 2, CDate(ls_StartDate))
                            End If
                            If CDate(ls_StartDate).DayOfWeek = DayOfWeek.Sunday Then
                                ls_StartDate = DateAdd(DateInterval.Day, 1, CDate(ls_StartDate))
                            End If
                            ls_EndDate = DateAdd(DateInterval.Day, CDbl(ln_SourceTaskDelay + ln_PrevrowDelay), CDate(ls_PredecessorTaskDate))


                            If CDate(ls_EndDate).DayOfWeek = DayOfWeek.Saturday Then
                                ls_EndDate = DateAdd(DateInterval.Day, 2, CDate(ls_EndDate))
                            End If
                            If CDate(ls_EndDate).DayOfWeek = DayOfWeek.Sunday Then
                                ls_EndDate = DateAdd(DateInterval.Day, 1, CDate(ls_EndDate))
                            End If

                            ' Events are off so writing both dates does not run the cell handlers,
                            ' just as for the key columns above.
                            gridEmployeeProjectData.EventManager.AllEventsEnabled = False
                            gridEmployeeProjectData.ActiveRow.Cells("StartDate").Value = ls_StartDate
                            gridEmployeeProjectData.ActiveRow.Cells("EndDate").Value = ls_EndDate
                            gridEmployeeProjectData.EventManager.AllEventsEnabled = True

                            ' A recomputed end date always goes through the dependent-task
                            ' conflict check below.
                            fb_EndDateChanged = True

                        End If
                    End If
                    ' Cleared whether or not dates were recomputed, so one delay edit is acted on
                    ' at most once.
                    fb_DelayChanged = False
                End If
                If fb_EndDateChanged = True Then
                    ' If there is no conflict, fb_ChangePredecessorTask keeps whatever value it
                    ' already had.
                    If ff_Confilict() Then
                        If MessageBox.Show("The Start Date of other tasks that are dependent on this task will change. Do you want to update the dependent tasks automatically?", My.Resources.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            fb_ChangePredecessorTask = True
                        Else
                            fb_ChangePredecessorTask = False
                        End If
                    End If
                End If
                fb_EndDateChanged = False   'And set it to false whether or not the Confilict warning is shown

            Else
                ' While the form is closing, the pending row edit is cancelled instead of
                ' validated.
                e.Cancel = True
            End If
            ' Runs for closing forms too. Example: StartDate Monday and EndDate Wednesday give
            ' DateDiff 2, so Duration 3, counting both ends.
            If IsDBNull(e.Row.Cells("StartDate").Value) Or IsDBNull(e.Row.Cells("EndDate").Value) Then
            Else
                e.Row.Cells("Duration").Value = DateDiff(DateInterval.Day, CDate(e.Row.Cells("StartDate").Value), CDate(e.Row.Cells("EndDate").Value), , ) + 1
            End If

        Catch ex As Exception
            ' Any exception in the handler is shown as a message and not rethrown.
            MessageBox.Show(ex.Message, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Returns "" when the task ID is not a GUID, else the stored EndDate of that task converted to
    ''' a string.
    ''' </summary>
    Private Function ff_getTaskEndDate(ByVal ls_TaskID As String) As String
        ff_getTaskEndDate = ""
        Dim lg_TaskID As Guid
        If Not Guid.TryParse(ls_TaskID, lg_TaskID) Then Exit Function
        ' Re-serialising the parsed GUID means only its canonical text is placed in the SQL
        ' string.
        ls_TaskID = lg_TaskID.ToString
        Dim lsSQL As String = "SELECT  EndDate FROM EmployeeProjectData WHERE LineID="
        ' SQL Server takes the GUID as a quoted string. Other providers get the {guid {...}}
        ' escape form.
        If gs_DataProvider = "SQL" Then
            lsSQL = lsSQL & "'" & ls_TaskID & "';"
        Else
            lsSQL = lsSQL & "{guid {" & ls_TaskID & "}};"
        End If
        ff_getTaskEndDate = mdlGDatabase.gf_ExecuteQueryScalar(lsSQL, Nothing, False)

    End Function
    ''' <summary>
    ''' Returns True when any stored task whose PredecessorTask is this row's LineID starts on or
    ''' before this row's EndDate plus that task's Delay. Example: EndDate the 10th and Delay 2 give
    ''' the 12th, and a dependent starting the 11th makes it True. Empty EndDate, a non-GUID LineID
    ''' or any exception gives False.
    ''' </summary>
    Private Function ff_Confilict() As Boolean
        Dim dt As DataTable
        Dim ls_DAte1, ls_Date2, ls_Date3, ls_Duration As String
        Dim ln_RowCount As Integer
        Try
            ls_DAte1 = gridEmployeeProjectData.ActiveRow.Cells("LineID").Value.ToString
            ' The end date comes from the grid's current edit, while the dependent tasks come from
            ' the database.
            ls_Date2 = gridEmployeeProjectData.ActiveRow.Cells("EndDate").Value.ToString
            If ls_Date2 = "" Then Return False

            Dim lg_LineID As Guid
            If Not Guid.TryParse(ls_DAte1, lg_LineID) Then Return False
            ls_DAte1 = lg_LineID.ToString

            Dim ls_SQL As String = "SELECT PredecessorTask, StartDate, Delay FROM EmployeeProjectData WHERE PredecessorTask="
            If gs_DataProvider = "SQL" Then
                ls_SQL = ls_SQL & "'" & ls_DAte1 & "';"
            Else
                ls_SQL = ls_SQL & "{guid {" & ls_DAte1 & "}};"
            End If
            dt = gf_GetDataTable(ls_SQL, cnGlobal)
            If Not dt Is Nothing Then
                If dt.Rows.Count > 0 Then
                    For ln_RowCount = 0 To dt.Rows.Count - 1
                        ' Dependents with no StartDate are skipped. A null Delay counts as zero
                        ' days.
                        If IsDBNull(dt.Rows.Item(ln_RowCount).Item("StartDate")) Or ls_Date2 = "" Then
                        Else
                            ls_Date3 = dt.Rows.Item(ln_RowCount).Item("StartDate")
                            If IsDBNull(dt.Rows.Item(ln_RowCount).Item("Delay")) Then
                                ls_Duration = "0"
                            Else
                                ls_Duration = dt.Rows.Item(ln_RowCount).Item("Delay")
                            End If
                            ' The first dependent that conflicts ends the scan.
                            If CDate(DateAdd(DateInterval.Day, CInt(ls_Duration), CDate(ls_Date2))) >= CDate(ls_Date3) Then
                                dt = Nothing

                                Return True
                            End If
                        End If

                    Next
                End If
            End If
            dt = Nothing
            'end check predecessor 
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Edits to EmployeeID or ID set fb_ValueChanged. An EndDate edit fills an empty StartDate with
    ''' the current time and records the new end date in fs_LastEndDate.
    ''' </summary>
    Private Sub gridEmployeeProjectData_CellChange(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles gridEmployeeProjectData.CellChange
        If Not gridEmployeeProjectData.ActiveCell Is Nothing Then
            If e.Cell.Column.ToString = "EmployeeID" Or e.Cell.Column.ToString = "ID" Then
                fb_ValueChanged = True

            ElseIf e.Cell.Column.ToString = "EndDate" Then
                If IsDBNull(e.Cell.Row.Cells("StartDate").Value) Then
                    e.Cell.Row.Cells("StartDate").Value = Now
                End If
                fs_LastEndDate = e.Cell.Row.Cells("EndDate").Value.ToString
            End If
        End If
    End Sub

    ''' <summary>
    ''' Grid events are off for the whole click, so the HasNotification write and row Update in
    ''' fp_Notification bypass BeforeRowUpdate and the other grid handlers.
    ''' </summary>
    Private Sub gridEmployeeProjectData_ClickCell(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.ClickCellEventArgs) Handles gridEmployeeProjectData.ClickCell
        gridEmployeeProjectData.EventManager.AllEventsEnabled = False
        ' Notifications need the ENT flavour and fbAllowAccessNotifications. Either failing shows
        ' a message instead.
        If e.Cell.Column.Key.ToUpper = "HASNOTIFICATION" Then
            If gs_ProdFlavor <> "ENT" Then
                MsgBox("This feature is not available in the current version.", MsgBoxStyle.Information, My.Resources.ApplicationName)
            ElseIf fbAllowAccessNotifications = False Then
                MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                fp_Notification()
            End If
        End If
        gridEmployeeProjectData.EventManager.AllEventsEnabled = True
    End Sub

    Private Sub fp_Notification()

        Dim ln_row As Integer
        Dim ls_Notification As String
        Dim ls_SQL As String
        Dim lg_LineID As Guid
        ' Works on the selection, and the loop below picks the first selected row that already has
        ' a LineID.
        gp_AutoSelectActiveRow(gridEmployeeProjectData)
        If gridEmployeeProjectData.Selected.Rows.Count = 0 Then
            MessageBox.Show("Please select a row to add Notification.", My.Resources.ApplicationName, MessageBoxButtons.OK)
            Exit Sub
        Else
            ls_Notification = ""
            ' After Exit For, ln_row indexes the row found. If no row has a LineID, the index is
            ' unused because the method returns at the empty check.
            For ln_row = 0 To gridEmployeeProjectData.Selected.Rows.Count - 1
                If gridEmployeeProjectData.Selected.Rows(ln_row).Cells("LineID").Text <> "" Then
                    ls_Notification = gridEmployeeProjectData.Selected.Rows(ln_row).Cells("LineID").Text
                    Exit For
                End If
            Next

            If ls_Notification = "" Then
                MessageBox.Show("Please complete the entry prior to adding Notification", My.Resources.ApplicationName, MessageBoxButtons.OK)
                Exit Sub
            Else
                ' The result of the notification dialog becomes the cell value and is committed in
                ' the grid before being written to the database.
                gridEmployeeProjectData.Selected.Rows(ln_row).Cells("HasNotification").Value = gp_ShowNotifications(ls_Notification, "FRMALLOCATE", NotificationType.Allocation, True)
                gridEmployeeProjectData.Selected.Rows(ln_row).Update()
                ' A LineID that is not a GUID updates the grid only, with no database write.
                If Not Guid.TryParse(ls_Notification, lg_LineID) Then Exit Sub
                ls_Notification = lg_LineID.ToString
                ' The value is written straight to the table, so the saved flag does not wait for
                ' the grid's normal save.
                ls_SQL = "UPDATE EmployeeProjectData Set HasNotification= " & gridEmployeeProjectData.Selected.Rows(ln_row).Cells("HasNotification").Value.ToString
                ls_SQL = ls_SQL & " WHERE EmployeeProjectData.LineID="
                If gs_DataProvider = "SQL" Then
                    ls_SQL = ls_SQL & "'" & ls_Notification & "';"
                Else
                    ls_SQL = ls_SQL & "{guid {" & ls_Notification & "}};"
                End If
                mdlGDatabase.gf_ExecuteQuery(ls_SQL, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cancelling suppresses the grid's own error dialog for every data error it raises.
    ''' </summary>
    Private Sub gridEmployeeProjectData_Error(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.ErrorEventArgs) Handles gridEmployeeProjectData.Error
        'To prevent errors from showing 
        e.Cancel = True
    End Sub

#End Region

End Class
