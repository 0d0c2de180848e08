' Handles row events of the allocation grid. It checks a row's start date against the same
' employee's other tasks, sets edit rights and loads the memo when a row becomes active, and saves
' deletes and updates through the shared data adapter and dataset. After each save the handlers
' log the action, clear predecessor links, send notifications and rebuild the Gantt chart and its
' dependencies with the chart's events disabled. Form-level flags such as fb_IncompleteRow,
' isNewRow, fb_ChangePredecessorTask, fb_TaskCompleted and fs_DeleteInfo steer these handlers, and
' some handlers reset them after use.
Imports System.Data.OleDb
Imports System.Drawing
Imports System.Resources
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinGanttView
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinSchedule
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Shared

Partial Public Class frmAllocate
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Finds the same employee's non-group, non-expense tasks whose date range contains this row's
    ''' start date, leaving out the row itself by LineID, and lists them in a message box. It runs
    ''' only when chkConflict is checked and both StartDate and EmployeeID have values. Any
    ''' exception is swallowed, so a failed query shows nothing.
    ''' </summary>
    Private Sub fp_CheckDateConfilct(ByRef pRow As UltraGridRow)
        Dim ldt_Temp As DataTable
        Dim ls_LineID As String
        Dim ls_SQL As String
        Dim MaxRowIndex As Short
        Dim i As Short
        Dim ls_ConflictingRowsInfo As String
        Dim ls_Msg As String

        Try
            If chkConflict.Checked = True Then
                If pRow.Cells("StartDate").Value IsNot DBNull.Value AndAlso pRow.Cells("EmployeeID").Value IsNot DBNull.Value Then
                    ls_LineID = pRow.Cells("LineID").Value.ToString
                    ls_SQL = "SELECT ProjectID, ID, Units, StartDate, EndDate FROM EmployeeProjectData WHERE "
                    ls_SQL = ls_SQL & "(EmployeeID = '" & pRow.Cells("EmployeeID").Value.ToString.Replace("'", "''") & "') "
                    ls_SQL = ls_SQL & "AND (IsEmployeeGroup = 0) AND (IsExpense=0) "
                    ' The SQL provider gets quoted date and LineID literals, while the other
                    ' provider gets #date# literals and a {guid {...}} literal. Only the start
                    ' date is tested: a stored task from 1 to 10 Jan matches a start of 5 Jan, but
                    ' a task starting 6 Jan never matches, whatever this row's end date.
                    If gs_DataProvider = "SQL" Then
                        ls_SQL = ls_SQL & "AND ((StartDate <= '" & MakeUSDATE(pRow.Cells("StartDate").Value, False) & "') and (EndDate >= '" & MakeUSDATE(pRow.Cells("StartDate").Value, False) & "'))"
                        ' An empty LineID adds no exclusion. Elsewhere in this file an empty
                        ' LineID is handled as a row not yet saved.
                        If ls_LineID <> "" Then
                            ls_SQL = ls_SQL & " AND (LineID <> '" & ls_LineID.Replace("'", "''") & "');"
                        End If
                    Else
                        ls_SQL = ls_SQL & "AND ((StartDate <= #" & MakeUSDATE(pRow.Cells("StartDate").Value, False) & "#) and (EndDate >= #" & MakeUSDATE(pRow.Cells("StartDate").Value, False) & "#))"
                        If ls_LineID <> "" Then
                            ls_SQL = ls_SQL & " AND (LineID <> {guid {" & ls_LineID & "}});"
                        End If
                    End If
                    ldt_Temp = gf_GetDataTable(ls_SQL, cnGlobal)
                    If Not ldt_Temp Is Nothing Then
                        If ldt_Temp.Rows.Count > 0 Then
                            ' Caps the list at five entries. With 8 matches, MaxRowIndex is 4, so
                            ' rows 0 to 4 are listed and "and 3 more." is added (8 - 4 - 1).
                            If ldt_Temp.Rows.Count > 5 Then
                                MaxRowIndex = 4
                            Else
                                MaxRowIndex = ldt_Temp.Rows.Count - 1
                            End If
                            For i = 0 To MaxRowIndex
                                ' The info string starts as Nothing, which VB concatenation
                                ' handles as empty. A null Units shows as 0 and a null date shows
                                ' blank.
                                ls_ConflictingRowsInfo += "(" & i + 1 & ").  " & ldt_Temp.Rows(i).Item("ProjectID") & " | "
                                ls_ConflictingRowsInfo += ldt_Temp.Rows(i).Item("ID") & " | "
                                ls_ConflictingRowsInfo += "Hours: " & IIf(IsDBNull(ldt_Temp.Rows(i).Item("Units")), "0", ldt_Temp.Rows(i).Item("Units")) & " | "
                                ls_ConflictingRowsInfo += "From " & IIf(IsDBNull(ldt_Temp.Rows(i).Item("StartDate")), "", FormatDateTime(ldt_Temp.Rows(i).Item("StartDate"), DateFormat.ShortDate))
                                ls_ConflictingRowsInfo += " To " & IIf(IsDBNull(ldt_Temp.Rows(i).Item("EndDate")), "", FormatDateTime(ldt_Temp.Rows(i).Item("EndDate"), DateFormat.ShortDate))
                                ls_ConflictingRowsInfo += vbCrLf
                            Next i
                            If (ldt_Temp.Rows.Count - 1) > MaxRowIndex Then
                                ls_ConflictingRowsInfo += vbCrLf & "and " & (ldt_Temp.Rows.Count - MaxRowIndex - 1) & " more."
                            End If
                            ' MaxRowIndex above 0 means at least two matches, so the plural
                            ' wording with the total count is used. A single match gets the
                            ' singular wording.
                            If MaxRowIndex > 0 Then
                                ls_Msg = "There are " & ldt_Temp.Rows.Count & " tasks assigned "
                            Else
                                ls_Msg = "There is already a task assigned "
                            End If
                            ls_Msg += ("to " & pRow.Cells("EmployeeID").Value & " that conflicts with this task." & vbCrLf & vbCrLf)
                            ls_Msg += "Conflicting task(s):" & vbCrLf
                            ls_Msg += ls_ConflictingRowsInfo
                            MessageBox.Show(ls_Msg, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Expects an active row. A row with an empty LineID takes both grid update rights and memo
    ''' editing from fbAllowAddNew. A saved row takes them separately from fbAllowUpdate and
    ''' fbAllowUpdateMemo.
    ''' </summary>
    Private Sub gridEmployeeProjectData_AfterRowActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridEmployeeProjectData.AfterRowActivate

        If gridEmployeeProjectData.ActiveRow.Cells("LineID").Value.ToString = "" Then
            If fbAllowAddNew = True Then
                gridEmployeeProjectData.DisplayLayout.Bands(0).Override.AllowUpdate = DefaultableBoolean.True
                txtMemo.ReadOnly = False
            Else
                gridEmployeeProjectData.DisplayLayout.Bands(0).Override.AllowUpdate = DefaultableBoolean.False
                txtMemo.ReadOnly = True
            End If
        Else
            If fbAllowUpdate = True Then
                gridEmployeeProjectData.DisplayLayout.Bands(0).Override.AllowUpdate = DefaultableBoolean.True
            Else
                gridEmployeeProjectData.DisplayLayout.Bands(0).Override.AllowUpdate = DefaultableBoolean.False
            End If
            If fbAllowUpdateMemo = True Then
                txtMemo.ReadOnly = False
            Else
                txtMemo.ReadOnly = True
            End If
        End If
        ' Text that contains the RTF header is loaded as rich text. Any other text is loaded as
        ' plain text. fs_Memo keeps the trimmed value as it was loaded.
        If gridEmployeeProjectData.ActiveRow.Cells("TextMemo").Value Is DBNull.Value = True Then
            txtMemo.Rtf = ""
            fs_Memo = String.Empty
        Else
            Dim ls_MemoText As String = gridEmployeeProjectData.ActiveRow.Cells("TextMemo").Text
            If ls_MemoText.IndexOf("{\rtf1\") <> -1 Then
                txtMemo.Rtf = ls_MemoText.Trim
                fs_Memo = txtMemo.Rtf.Trim()
            Else
                ' Clearing Rtf first drops formatting left over from the previously shown memo
                ' before the plain text is set.
                txtMemo.Rtf = ""
                fs_Memo = String.Empty
                txtMemo.Text = gridEmployeeProjectData.ActiveRow.Cells("TextMemo").Text
                fs_Memo = txtMemo.Text.Trim()
            End If
        End If
    End Sub

    Private Sub gridEmployeeProjectData_AfterRowFilterChanged(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.AfterRowFilterChangedEventArgs) Handles gridEmployeeProjectData.AfterRowFilterChanged
    End Sub

    Private Sub gridEmployeeProjectData_AfterRowsDeleted(sender As Object, e As System.EventArgs) Handles gridEmployeeProjectData.AfterRowsDeleted
        Try
            Dim ls_DeleteInfo() As String
            Dim ls_PredecessorTask As String
            Dim i As Integer
            ' Only rows in the Deleted state go through the adapter, so other pending edits in the
            ' dataset are not saved here.
            If ds_EmpProjData.HasChanges(DataRowState.Deleted) Then
                da_EmpProjData.Update(ds_EmpProjData.Tables("EmployeeProjectData").Select(Nothing, Nothing, DataViewRowState.Deleted))
                gp_ShowConfirmMessage(My.Resources.MsgDataDeleted, True, True)
                If fs_DeleteInfo <> "" Then
                    ' Each deleted row contributes four fields to fs_DeleteInfo: three values for
                    ' the log, then its LineID at offset 3. If the string ends with a separator,
                    ' two entries split into 9 items; the bound of 7 then gives i = 0 and 4.
                    ls_DeleteInfo = fs_DeleteInfo.Split(Chr(254))
                    For i = 0 To ls_DeleteInfo.Length - 2 Step 4
                        WriteToEventLogFile(gs_UserID & "~" & Chr(246) & "~Allocation and Forecasting~" & Chr(246) & "~Delete~" & Chr(246) & "~" & ls_DeleteInfo(i) & " : " & ls_DeleteInfo(i + 1) & " : " & ls_DeleteInfo(i + 2))
                        If gs_DataProvider = "SQL" Then
                            ls_PredecessorTask = "UPDATE EmployeeProjectData SET PredecessorTask=NULL "
                            ls_PredecessorTask = ls_PredecessorTask & "WHERE PredecessorTask = '" & ls_DeleteInfo(i + 3).Replace("'", "''") & "';"
                        Else
                            ls_PredecessorTask = "UPDATE EmployeeProjectData SET PredecessorTask=NULL "
                            ls_PredecessorTask = ls_PredecessorTask & "WHERE PredecessorTask = {guid {" & ls_DeleteInfo(i + 3) & "}};"
                        End If
                        ' Clears references to the deleted task in the database first.
                        ' UpdateRecord then does the same in the local dataset, so no loaded row
                        ' still points at the removed task.
                        gf_ExecuteQuery(ls_PredecessorTask, Nothing)

                        UpdateRecord(ls_DeleteInfo(i + 3))
                    Next
                    ' Cleared so the next delete does not log or process these entries again.
                    fs_DeleteInfo = ""
                End If
                ' The chart is rebuilt with its events off, then scrolled back to
                ' fd_LastGanttViewDate.
                gvGANTT.EventManager.AllEventsEnabled = False
                fp_UpdateGANTTView(Nothing)
                fp_UpdateDependencies()
                fp_fillPredecessorCombo()
                gvGANTT.EnsureDateTimeVisible(fd_LastGanttViewDate)
                gvGANTT.EventManager.AllEventsEnabled = True
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
    ''' <summary>
    ''' Sets PredecessorTask to null on every dataset row that names the given LineID. The changes
    ''' stay pending in the dataset as modified rows until a later adapter Update. The LineID goes
    ''' into the filter text unescaped.
    ''' </summary>
    Public Function UpdateRecord(ByVal ls_LineID As String) As Boolean
        Dim ldr_UpdateRows As DataRow()
        Dim ls_Predecessor As String
        Dim lb_IsModified As Boolean = False
        ls_Predecessor = String.Empty
        ldr_UpdateRows = Nothing
        ldr_UpdateRows = ds_EmpProjData.Tables("EmployeeProjectData").Select("PredecessorTask='" & ls_LineID & "'")
        For Each ldr_UpdateRow As DataRow In ldr_UpdateRows
            ldr_UpdateRow.BeginEdit()
            ldr_UpdateRow("PredecessorTask") = DBNull.Value
            ldr_UpdateRow.EndEdit()
        Next
    End Function

    ''' <summary>
    ''' Saves a committed grid row and then refreshes everything that depends on it.
    ''' </summary>
    Private Sub gridEmployeeProjectData_AfterRowUpdate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowEventArgs) Handles gridEmployeeProjectData.AfterRowUpdate
        Try
            'if fb_incompleterow is true then return immediately and change background color for that row to yellow
            If fb_IncompleteRow = True Then
                ' An incomplete row is highlighted and left unsaved. No logging, notification or
                ' chart update happens for it.
                e.Row.Appearance.BackColor = Color.FromArgb(251, 230, 148)
                Exit Sub
            Else
                ' A row that was highlighted earlier and is now complete returns to the grid's
                ' default row back color.
                If e.Row.Appearance.BackColor = Color.FromArgb(251, 230, 148) Then
                    e.Row.Appearance.BackColor = gridEmployeeProjectData.DisplayLayout.Override.RowAppearance.BackColor
                End If
            End If

            Dim ls_Type As String = "New"
            Dim i As Integer
            ' A row saved for the first time is New even while other rows are modified.
            If ds_EmpProjData.HasChanges(DataRowState.Modified) AndAlso isNewRow = False Then
                ls_Type = "Modify"
            End If
            ' Finds the dataset row matching the active grid row's LineID. Only the first match is
            ' examined.
            Dim ldr_UpdateRows() As DataRow _
            = ds_EmpProjData.Tables("EmployeeProjectData").Select("LineID = '" & gridEmployeeProjectData.ActiveRow.Cells("LineID").Value.ToString & "'")
            Dim Users() As String
            Dim Ids As DataTable
            If CBool(ldr_UpdateRows.Length > 0) = True Then
                ' Notifies only for a new row (no original version) or when Units, EmployeeID or
                ' IsEmployeeGroup changed.
                ' Equals compares the versions without failing on a null Units or EmployeeID.
                If Not ldr_UpdateRows(0).HasVersion(DataRowVersion.Original) OrElse (Not Object.Equals(ldr_UpdateRows(0)("Units", DataRowVersion.Original), ldr_UpdateRows(0)("Units", DataRowVersion.Current)) Or Not Object.Equals(ldr_UpdateRows(0)("EmployeeID", DataRowVersion.Original), ldr_UpdateRows(0)("EmployeeID", DataRowVersion.Current)) Or Not Object.Equals(ldr_UpdateRows(0)("IsEmployeeGroup", DataRowVersion.Original), ldr_UpdateRows(0)("IsEmployeeGroup", DataRowVersion.Current))) Then
                    ' When IsEmployeeGroup is 0, the single employee is notified. Otherwise the
                    ' group is expanded through EmployeeGroupDetail; an empty group leaves Users
                    ' as Nothing and skips the notification.
                    If ldr_UpdateRows(0)("IsEmployeeGroup") = 0 Then
                        ReDim Users(0)
                        Users(0) = ldr_UpdateRows(0)("EmployeeID")
                    Else

                        Ids = gf_GetDataTable("SELECT EmployeeID FROM EmployeeGroupDetail WHERE EGID = '" & ldr_UpdateRows(0)("EmployeeID").ToString.Replace("'", "''") & "';", cnGlobal)
                        If Ids.Rows.Count > 0 Then
                            ReDim Users(Ids.Rows.Count - 1)
                            For i = 0 To Ids.Rows.Count - 1
                                Users(i) = Ids.Rows(i).Item(0).ToString
                            Next
                        End If

                    End If
                    If Users IsNot Nothing Then
                        ' The last argument is "Hours" when IsExpense is nonzero, otherwise
                        ' "Units".
                        gp_SendNotification(Users, gs_UserID, "ALLOCATE HOURS UNITS", If(ldr_UpdateRows(0)("IsExpense") <> 0, "Hours", "Units"))
                    End If


                End If
            End If
            ' A new row saves the whole table, which includes the insert and any other pending
            ' changes, and raises fd_LastDateEntered when this row ends later. A modified row
            ' pushes only rows in the ModifiedCurrent state.
            If ls_Type = "New" Then
                da_EmpProjData.Update(ds_EmpProjData, "EmployeeProjectData")
                If e.Row.Cells("EndDate").Value IsNot DBNull.Value Then
                    If fd_LastDateEntered < e.Row.Cells("EndDate").Value Then
                        fd_LastDateEntered = e.Row.Cells("EndDate").Value
                    End If
                End If
            Else
                da_EmpProjData.Update(ds_EmpProjData.Tables("EmployeeProjectData").Select(Nothing, Nothing, DataViewRowState.ModifiedCurrent))
            End If
            WriteToEventLogFile(gs_UserID & "~" & Chr(246) & "~Allocation and Forecasting~" & Chr(246) & "~" & ls_Type & "~" & Chr(246) & "~" & gridEmployeeProjectData.ActiveRow.Cells("ProjectID").Value & " : " & gridEmployeeProjectData.ActiveRow.Cells("EmployeeID").Value & " : " & gridEmployeeProjectData.ActiveRow.Cells("ID").Value)
            gvGANTT.EventManager.AllEventsEnabled = False
            ' A new row rebuilds the whole chart. An existing row refreshes only its own bar.
            If isNewRow = True Then
                fp_UpdateGANTTView(Nothing)
            Else
                fp_UpdateGANTTView(e.Row)
            End If

            fp_UpdateDependencies()
            ' Year 1 is DateTime's default value, meaning no view date is stored, so no scroll
            ' happens.
            If fd_LastGanttViewDate.Year <> 1 Then
                gvGANTT.EnsureDateTimeVisible(fd_LastGanttViewDate)
            End If
            gvGANTT.EventManager.AllEventsEnabled = True

            If isNewRow = False Then


                Dim TaskID As String
                TaskID = e.Row.Cells("LineID").Text
                ' Normalizes the LineID to one pair of braces, so "abc" and "{abc}" both become
                ' "{abc}" to match LinkedRecordID.
                TaskID = "{" + TaskID.Replace("{", "").Replace("}", "") + "}"

                Dim Query As String
                Query = "SELECT EmployeeID,IsGroup,NotificationMethod,NotifyUpon FROM NotificationMembers "
                Query += "WHERE (EntryType = " & enuNotify.Task & ") "
                Query += "AND (LinkedRecordID = '" & TaskID.Replace("'", "''") & "') "
                Query += " AND (NotifyUpon=1"
                ' Watchers with NotifyUpon 1 are always selected. Those with NotifyUpon 2 are
                ' added only when fb_TaskCompleted is set, and the flag is reset so they are told
                ' only once.
                If fb_TaskCompleted Then
                    Query += " OR NotifyUpon=2"
                    fb_TaskCompleted = False
                End If
                Query += ");"
                Dim Data As DataTable
                Data = gf_GetDataTable(Query, cnGlobal)
                If Data.Rows.Count > 0 Then
                    fp_SendNotificationEmail(Data)
                End If

            End If
            ' A predecessor change reloads the grid and its combos, then rebuilds the chart and
            ' links. It comes after the watchers are notified, because the reload replaces the row.
            If fb_ChangePredecessorTask = True Then
                fp_ChangePredecessorTask()
                fb_ChangePredecessorTask = False
                fp_FillGrid(cmbEmpPrj.Value, cmbViewBy.Value = gs_Employee_CusLabels(0))
                If cmbEmpPrj.Value IsNot Nothing Then
                    fp_fillGridCombos(cmbEmpPrj.Value, cmbViewBy.Value = gs_Employee_CusLabels(0), cmbEmpPrj.SelectedRow.Cells("IsGroup").Value)
                End If

                fp_UpdateGANTTView(Nothing)
                fp_UpdateDependencies()
            End If

            ' Refreshed after every save that reaches this point, including saves with no
            ' predecessor change.
            fp_fillPredecessorCombo()
        Catch ex As Exception
            ' Any failure in saving, notifying or rebuilding is shown as a message rather than
            ' raised, so the row may stay unsaved.
            MessageBox.Show(ex.Message, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

End Class
