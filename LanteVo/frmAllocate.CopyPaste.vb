Imports Infragistics.Win.UltraWinGrid

Partial Public Class frmAllocate
    Inherits System.Windows.Forms.Form

#Region "Declarations"
#End Region

#Region "Copy And Paste Routines"
    Private Sub lnkPaste_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkPaste.LinkClicked, lnkPasteSpecial.LinkClicked
        Try
            Cursor.Current = Cursors.WaitCursor
            ' On an exception this status text is left in place, since clearing it is skipped.
            frmMain.DefInstance.sbFrmMain.Items(0).Text = "Pasting Entries..."

            ' Both links share this handler; plain paste calls fp_AddToTable with no array, which
            ' it treats as keeping every original value.
            If sender.Name = "lnkPaste" Then
                fp_AddToTable()
            ElseIf sender.name = "lnkPasteSpecial" Then
                'Displays the dialog where user can select the ProjectID, EmployseeID and ItemID for the allocation.
                'Displays all the projects/employees/assignable items the user can see.
                Dim lfrmGen As New frmGenDialog(frmGenDialog.DlgType.AllocatePasteSpecial, "")
                lfrmGen.Text = "Paste " & gs_Project_CusLabels(0) & " Allocation"

                ' fp_AddToTable reads indices 0 to 10, so the array needs all 11 slots.
                Dim larrDLGInfo(10) As String 'Array to hold the results of the dialog.
                lfrmGen.fp_SetArray(larrDLGInfo)

                'This is temporary datatable to get around the filter that keeps chisled employees/projects from showing in the dropdown.
                Dim ldtGrid As New DataTable("dtTemp")
                ' The combo's table is copied so deleting row 0 leaves the combo's own list
                ' intact; row 0 is taken to be the SHOWALL entry.
                ldtGrid = CType(Me.cmbEmpPrj.DataSource, DataTable).Copy()
                'get rid of the SHOWALL row.
                ldtGrid.Rows(0).Delete()
                ' AcceptChanges removes the deleted row from Rows; otherwise it would stay in the
                ' collection marked Deleted.
                ldtGrid.AcceptChanges()

                ' cmbEmpPrj lists employees when viewing by employee and projects otherwise, so
                ' the copy without SHOWALL goes to the matching dropdown.
                If Me.cmbViewBy.Value = gs_Employee_CusLabels(0) Then
                    lfrmGen.cmbAllocatePSEmployeeID.DataSource = ldtGrid
                    lfrmGen.cmbAllocatePSProjectID.DataSource = Me.cmbProjectIDForGrid.DataSource
                Else
                    lfrmGen.cmbAllocatePSEmployeeID.DataSource = Me.cmbEmployeeIDForGrid.DataSource
                    lfrmGen.cmbAllocatePSProjectID.DataSource = ldtGrid
                End If

                lfrmGen.cmbAllocateItemID.DataSource = Me.cmbItemIDForGrid.DataSource

                'Pops up the dialog where the user selects the employee project ids.
                If lfrmGen.ShowDialog = Windows.Forms.DialogResult.OK Then
                    'Adds the rows with the dialog values.
                    fp_AddToTable(larrDLGInfo)

                    'Hides any branches that the items copied in can be hidden. In this case anything but the EmployeeId (ViewBy Employee Id) or projectid
                    'will be displayed, so we want to make sure that the selected employee is expanded in the view.
                    'There is no way to tell if the Employee already has rows in the grid before they pasted in the items.
                    If Me.cmbViewBy.Value = gs_Employee_CusLabels(0) Then
                        ' Appending "" turns Nothing into "", so an unset dialog value counts as
                        ' empty.
                        If Not larrDLGInfo(1) & "" = "" Then
                            If larrDLGInfo(1) <> Me.cmbEmpPrj.Value Then
                                ' When rows were pasted onto another employee, the grid is
                                ' filtered back to the employee shown in cmbEmpPrj.
                                Me.gridEmployeeProjectData.Rows.ColumnFilters("EmployeeID").FilterConditions.Add(FilterComparisionOperator.Equals, Me.cmbEmpPrj.Value.ToString)
                            End If
                        End If
                    Else
                        If Not larrDLGInfo(0) & "" = "" Then
                            If larrDLGInfo(0) <> Me.cmbEmpPrj.Value Then
                                ' Same as above for the project view: rows pasted onto another
                                ' project are filtered out of sight.
                                Me.gridEmployeeProjectData.Rows.ColumnFilters("ProjectID").FilterConditions.Add(FilterComparisionOperator.Equals, Me.cmbEmpPrj.Value.ToString)

                            End If
                        End If
                    End If
                End If
                lfrmGen.Dispose()
            End If

            ' The chart is rebuilt from the grid, as after a delete, so it shows the pasted lines.
            gvGANTT.EventManager.AllEventsEnabled = False
            fp_UpdateGANTTView(Nothing)
            gvGANTT.EventManager.AllEventsEnabled = True
            frmMain.DefInstance.sbFrmMain.Items(0).Text = ""
        Catch ex As Exception

        Finally
            Me.gridEmployeeProjectData.EndUpdate()
            ' Both links are disabled after every attempt, whether or not the paste succeeded.
            Me.lnkPaste.Enabled = False
            Me.lnkPasteSpecial.Enabled = False
        End Try
    End Sub

    'lsArray contains the array of new fields that the allocation should be stamped with.
    'No matter what scenario they use, paste or paste special because paste special will load up an array with "" values to
    'replace with the dialog inputs and scenario 2 no longer relies on lsArray to tell it the new ID's
    'lsarray 0-ProjectID, 1-EmployeeID, 2- IsEmployeeGroup, 3-ID, 4-IsItemGroup, 5-IsExpense, 6-Add this many days to StartDate, 7-add this many days to EndDate
    'lsarray 8-New PredecessorID, 9-New TextMemo '10-Notification info
    Private Sub fp_AddToTable(ByVal ParamArray lsArray() As String)
        'Error Checks
        'Gets the data for each selected row and inserts a new record in the database table with the new ProjectID
        Try
            Dim blnPred As Boolean = False
            Dim ldrEmpProjLine As System.Data.DataRow
            Dim lugrRow As UltraGridRow
            Dim lsEndDate As String
            Dim lsStartDate As String
            Dim lsDescription As String
            Dim lsTextMemo As String
            Dim lsDelay As String
            Dim lsPrevTask As String
            Dim lsOldLineID As String
            Dim lsNewLineID As String

            'Create a list of the guids for the copied items
            Dim larrMapping() As String
            Dim larrOldLineID() As String
            Dim lsHasNotification As String
            Dim lsPri As String
            Dim lnIsEmployeeGroup, lnIsItemGroup, lnIsExpense As Single
            Dim lsEmployeeID As String
            Dim lsProjectID As String
            Dim lsID As String
            Dim ln As Integer
            Dim ln2 As Integer

            ' With nothing selected no rows are written and the adapter is not called.
            If gridEmployeeProjectData.Selected.Rows.Count = 0 Then
                MessageBox.Show("Please select at least one row to copy.", My.Resources.ApplicationName, MessageBoxButtons.OK)
                Exit Sub
            End If

            ' ReDim takes the upper bound, so both arrays hold one slot more than the selection;
            ' the extra slot stays Nothing and never matches a LineID string.
            ReDim larrOldLineID(gridEmployeeProjectData.Selected.Rows.Count)
            ReDim larrMapping(gridEmployeeProjectData.Selected.Rows.Count)

            ' A new LineID is reserved for every selected row before any copy is built, so a copy
            ' can point its predecessor at the copy of another selected row whatever order the
            ' rows are visited in. Example: B follows A and both are selected, so B's copy gets
            ' A's copy's LineID as its predecessor.
            For ln = 0 To gridEmployeeProjectData.Selected.Rows.Count - 1
                larrOldLineID(ln) = gridEmployeeProjectData.Selected.Rows(ln).Cells("LineID").Value.ToString
                larrMapping(ln) = System.Guid.NewGuid().ToString
            Next

            For Each lugrRow In gridEmployeeProjectData.Selected.Rows
                ' Each row has its own Try, so one failing row shows its message while the rest
                ' are still copied and saved by the Update after the loop.
                Try
                    'Get the new guid number for the task
                    lsOldLineID = lugrRow.Cells("LineID").Value.ToString & ""

                    'in the case of the blank row (the add new rows view ignore and move on
                    If lsOldLineID = "" Then
                        'this is a blank row, remove it
                        ' The blank add-new row gets no copy: while it is being added the add is
                        ' cancelled, and once in the table that row itself is removed.
                        If lugrRow.IsAddRow Then
                            lugrRow.CancelUpdate()
                        Else
                            ds_EmpProjData.Tables("EmployeeProjectData").Rows.Remove(CType(lugrRow.ListObject, DataRowView).Row)
                        End If
                        Continue For
                    End If

                    ' Blank Delay, HasNotification and Priority become "0", so the copy always
                    ' gets a value for them.
                    lsDelay = lugrRow.Cells("Delay").Value & ""
                    lsHasNotification = lugrRow.Cells("HasNotification").Value & ""
                    If lsHasNotification = "" Then lsHasNotification = "0"
                    If lsDelay = "" Then lsDelay = "0"

                    lsPri = lugrRow.Cells("Priority").Value & ""
                    If lsPri = "" Then lsPri = "0"
                    '** lsArray will hold new values. 'if lsArray is empty then use the original values.
                    'If "" then use project/employee allocation info.
                    If lsArray.Length = 0 Then
                        '****Create Row with copied info.****
                        'Scenario 1
                        'No paste special and no cutoff date
                        '** reuse original record info

                        lsProjectID = CStr(lugrRow.Cells("ProjectID").Value)
                        lsEmployeeID = CStr(lugrRow.Cells("EmployeeID").Value)
                        ' CStr and CSng throw on a DBNull cell, so a row missing any of these IDs
                        ' or flags is skipped with a message.
                        lnIsEmployeeGroup = CSng(lugrRow.Cells("IsEmployeeGroup").Value)
                        lsID = CStr(lugrRow.Cells("ID").Value)
                        lnIsItemGroup = CSng(lugrRow.Cells("IsItemGroup").Value)
                        lnIsExpense = CSng(lugrRow.Cells("IsExpense").Value)
                        lsStartDate = CStr(lugrRow.Cells("StartDate").Value & "")
                        lsEndDate = CStr(lugrRow.Cells("EndDate").Value & "")
                        lsDescription = CStr(lugrRow.Cells("Description").Value & "")
                        lsPrevTask = lugrRow.Cells("PredecessorTask").Value.ToString & ""
                        ' On plain paste a predecessor outside the selection is cleared; otherwise
                        ' the copy would follow the original task.
                        If lsPrevTask <> "" Then
                            ln = Array.IndexOf(larrOldLineID, lsPrevTask)
                            If ln >= 0 Then
                                lsPrevTask = larrMapping(ln)
                            Else
                                lsPrevTask = ""
                            End If

                        End If
                        ' Plain paste never copies the text memo.
                        lsTextMemo = ""
                    Else
                        'Scenarios 2 and 3
                        '** lsarray holds new values.
                        If lsArray(0) & "" = "" Then
                            lsProjectID = CStr(lugrRow.Cells("ProjectID").Value)
                        Else
                            lsProjectID = lsArray(0)
                        End If

                        If lsArray(1) & "" = "" Then
                            lsEmployeeID = CStr(lugrRow.Cells("EmployeeID").Value)
                        Else
                            lsEmployeeID = lsArray(1)
                        End If
                        If lsArray(2) & "" = "" Then
                            lnIsEmployeeGroup = CSng(lugrRow.Cells("IsEmployeeGroup").Value)
                        Else
                            lnIsEmployeeGroup = CSng(lsArray(2))
                        End If

                        If lsArray(3) & "" = "" Then
                            lsID = CStr(lugrRow.Cells("ID").Value)
                        Else
                            lsID = lsArray(3)
                        End If
                        If lsArray(4) & "" = "" Then
                            lnIsItemGroup = CSng(lugrRow.Cells("IsItemGroup").Value)
                        Else
                            lnIsItemGroup = CSng(lsArray(4))
                        End If
                        If lsArray(5) & "" = "" Then
                            lnIsExpense = CSng(lugrRow.Cells("IsExpense").Value)
                        Else
                            ' Any value other than "Service" marks the item as an expense (-1).
                            If lsArray(5) = "Service" Then
                                lnIsExpense = 0
                            Else
                                lnIsExpense = -1
                            End If
                        End If

                        ' Shifted dates are checked together: if the shifted start would fall
                        ' after the shifted end, both dates keep their original values rather than
                        ' one being shifted alone. Example: 1 Mar to 5 Mar with start +10 and end
                        ' +0 gives 11 Mar after 5 Mar, so the row keeps 1 Mar to 5 Mar.
                        Dim lbDateOK As Boolean = True
                        ' An empty offset or a non-date cell leaves that date unchanged; AddDays
                        ' converts the offset string to a number, so a non-numeric offset throws
                        ' and the per-row Catch skips the row.
                        Dim lsStartDateValidation As String = CStr(If(lsArray(6) & "" = "" Or IsDate(lugrRow.Cells("StartDate").Value & "") = False, lugrRow.Cells("StartDate").Value & "", CDate(lugrRow.Cells("StartDate").Value).AddDays(lsArray(6))))
                        Dim lsEndDateValidation As String = CStr(If(lsArray(7) & "" = "" Or IsDate(lugrRow.Cells("EndDate").Value & "") = False, lugrRow.Cells("EndDate").Value & "", CDate(lugrRow.Cells("EndDate").Value).AddDays(lsArray(7))))
                        If IsDate(lsStartDateValidation) And IsDate(lsEndDateValidation) Then
                            If (CDate(lsStartDateValidation) > CDate(lsEndDateValidation)) Then
                                lbDateOK = False
                            End If
                        End If
                        If lbDateOK = True Then
                            If lsArray(6) & "" = "" Or IsDate(lugrRow.Cells("StartDate").Value & "") = False Then
                                lsStartDate = CStr(lugrRow.Cells("StartDate").Value & "") 'Leave startdate alone.
                            Else
                                lsStartDate = CStr(CDate(lugrRow.Cells("StartDate").Value).AddDays(lsArray(6)))
                            End If
                            If lsArray(7) & "" = "" Or IsDate(lugrRow.Cells("EndDate").Value & "") = False Then
                                lsEndDate = CStr(lugrRow.Cells("EndDate").Value & "") 'Leave enddate alone.
                            Else
                                lsEndDate = CStr(CDate(lugrRow.Cells("EndDate").Value).AddDays(lsArray(7)))
                            End If
                        Else
                            lsStartDate = CStr(lugrRow.Cells("StartDate").Value & "")
                            lsEndDate = CStr(lugrRow.Cells("EndDate").Value & "")
                        End If
                        ' "-1" means the option was checked in the dialog.
                        If lsArray(8) = "-1" Then 'if they chose to copy the prev tasks as well.
                            lsPrevTask = lugrRow.Cells("PredecessorTask").Value.ToString & ""
                            If lsPrevTask <> "" Then
                                ln2 = Array.IndexOf(larrOldLineID, lsPrevTask)
                                ' When predecessors are copied, a predecessor outside the
                                ' selection is kept as the original task's LineID, so the copy
                                ' still follows the original task.
                                If ln2 >= 0 Then
                                    lsPrevTask = larrMapping(ln2)
                                    blnPred = True
                                End If
                            End If
                        Else
                            lsPrevTask = ""
                        End If
                        If lsArray(9) = "-1" Then
                            lsTextMemo = CStr(lugrRow.Cells("TextMemo").Value & "")
                        Else
                            lsTextMemo = ""
                        End If
                        lsDescription = CStr(lugrRow.Cells("Description").Value & "")

                    End If

                    If lsOldLineID <> "" Then
                        ldrEmpProjLine = ds_EmpProjData.Tables("EmployeeProjectData").NewRow()
                        'change the HasNotifications flag depending on if we intend to copy the notifications.

                        'Gets the new guid for the copied item
                        'Find the index of the old guid Associate the row with the new guid
                        ln2 = Array.IndexOf(larrOldLineID, lsOldLineID)
                        If ln2 >= 0 Then
                            ' The copy takes the LineID reserved for its source row, which is the
                            ' value other copies were remapped to.
                            ldrEmpProjLine("LineID") = larrMapping(ln2)
                        Else
                            ldrEmpProjLine("LineID") = System.Guid.NewGuid().ToString()
                        End If

                        lsNewLineID = ldrEmpProjLine("LineID").ToString

                        ldrEmpProjLine("EmployeeID") = lsEmployeeID
                        ldrEmpProjLine("ProjectID") = lsProjectID
                        ldrEmpProjLine("ID") = lsID
                        ldrEmpProjLine("Units") = lugrRow.Cells("Units").Value
                        ldrEmpProjLine("IsExpense") = lnIsExpense
                        ' Timestamps are stored as ISO text of the current UTC time.
                        ldrEmpProjLine("LastUpdated") = gf_ConvertDateToISOFormat(TimeZone.CurrentTimeZone.ToUniversalTime(Now))
                        ldrEmpProjLine("IsItemGroup") = lnIsItemGroup
                        ldrEmpProjLine("IsEmployeeGroup") = lnIsEmployeeGroup
                        If lsStartDate <> "" Then ldrEmpProjLine("StartDate") = CDate(lsStartDate)
                        If lsEndDate <> "" Then ldrEmpProjLine("EndDate") = CDate(lsEndDate)
                        ldrEmpProjLine("Description") = lsDescription
                        ldrEmpProjLine("CreatedOn") = gf_ConvertDateToISOFormat(TimeZone.CurrentTimeZone.ToUniversalTime(Now))
                        ' Copies start with no progress whatever the source row shows.
                        ldrEmpProjLine("PercentComplete") = 0
                        ' The notification flag is carried over only when paste special asked for
                        ' notifications (element 10 is "-1"); a plain paste always gives "0".
                        If lsArray.Length > 0 Then
                            If lsArray(10) = "-1" Then
                                ldrEmpProjLine("HasNotification") = lsHasNotification
                            Else
                                ldrEmpProjLine("HasNotification") = "0"
                            End If
                        Else
                            ldrEmpProjLine("HasNotification") = "0"
                        End If
                        If lsPri <> "" Then ldrEmpProjLine("Priority") = lsPri
                        If lsDelay <> "" Then ldrEmpProjLine("Delay") = lsDelay
                        If lsPrevTask <> "" Then
                            ldrEmpProjLine("PredecessorTask") = lsPrevTask
                            blnPred = True
                        End If
                        If lsTextMemo <> "" Then ldrEmpProjLine("TextMemo") = lsTextMemo

                        ds_EmpProjData.Tables("EmployeeProjectData").Rows.Add(ldrEmpProjLine)
                        If lsArray.Length > 0 Then
                            If lsArray(10) = "-1" Then
                                'Copy notifications if can is checked.
                                If lsHasNotification <> "0" Then
                                    ' Notification copies are written to the database at once,
                                    ' while the allocation row itself is saved only by the Update
                                    ' after the loop.
                                    fp_CopyNotifications(lsOldLineID, lsNewLineID)
                                End If
                            End If
                        End If
                    End If

                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try

            Next

            ' All new rows go to the database in one Update after the loop; an exception here ends
            ' in the outer Catch, which shows its message.
            da_EmpProjData.Update(ds_EmpProjData.Tables("EmployeeProjectData"))

            If blnPred = True Then
                fp_fillPredecessorCombo()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    Private Sub fp_CopyNotifications(ByVal pOldID As String, ByVal pNewID As String)
        'This procedure copies the notification options for the copied row.
        Dim lsSQL As String
        Dim lcmdCopyNotifications As OleDb.OleDbCommand
        Dim lreaderData As OleDb.OleDbDataReader

        ' With the SQL provider the copy is one INSERT ... SELECT run on the server; other
        ' providers read each member row and insert it one by one.
        If gs_DataProvider = "SQL" Then 'New option: SQL is much quicker than pumping this data back and forth to the db server.
            lsSQL = "INSERT INTO NotificationMembers(NotificationID,EmployeeID, IsGroup, "
            lsSQL = lsSQL & "NotificationMethod,EntryType,NotifyUpon, LinkedRecordID, LastUpdated)"
            ' newid() gives every copied member its own NotificationID.
            lsSQL = lsSQL & "(SELECT newid() as NotificationID,EmployeeID, IsGroup, NotificationMethod, "
            lsSQL = lsSQL & "EntryType,NotifyUpon, "
            ' LinkedRecordID is stored wrapped in braces, so the old ID is looked up in the same
            ' "{...}" form.
            lsSQL = lsSQL & "'{" & pNewID & "}' AS LinkedRecordID, "

            If UCase(gs_DataProvider) = "SQL" Then
                lsSQL = lsSQL & "LastUpdated = '" & MakeUSDATE(DateTime.UtcNow, True) & "' "
            Else
                lsSQL = lsSQL & "LastUpdated = #" & MakeUSDATE(DateTime.UtcNow, True) & "# "
            End If

            lsSQL = lsSQL & " FROM NotificationMembers "
            lsSQL = lsSQL & "WHERE LinkedRecordID = '{" & pOldID & "}');"

            gf_ExecuteQuery(lsSQL, cnGlobal)

        Else
            Try
                lsSQL = "SELECT * FROM NotificationMembers WHERE LinkedRecordID = '{" & pOldID & "}';"
                lcmdCopyNotifications = New OleDb.OleDbCommand(lsSQL, cnGlobal)
                lreaderData = lcmdCopyNotifications.ExecuteReader()
                lcmdCopyNotifications.Dispose()
                While lreaderData.Read()
                    'add new notification record with the new ID with all the rest of the old values.
                    lsSQL = "INSERT INTO NotificationMembers(NotificationID,EmployeeID, IsGroup, NotificationMethod,EntryType,"
                    lsSQL = lsSQL & "NotifyUpon, LinkedRecordID, LastUpdated) VALUES("
                    ' Each inserted member gets a fresh GUID.
                    lsSQL = lsSQL & "{guid {" & System.Guid.NewGuid.ToString & "}},"
                    lsSQL = lsSQL & "'" & gf_CleanString(lreaderData("EmployeeID")) & "',"
                    lsSQL = lsSQL & gf_CleanString(lreaderData("IsGroup")) & ","
                    lsSQL = lsSQL & gf_CleanString(lreaderData("NotificationMethod")) & ","
                    lsSQL = lsSQL & gf_CleanString(lreaderData("EntryType")) & ","
                    lsSQL = lsSQL & gf_CleanString(lreaderData("NotifyUpon")) & ","
                    lsSQL = lsSQL & "'{" & pNewID & "}',"
                    ' The date is written with # delimiters for the non-SQL provider.
                    lsSQL = lsSQL & "#" & MakeUSDATE(DateTime.UtcNow, True) & "#); "

                    gf_ExecuteQuery(lsSQL, cnGlobal)
                End While
                lreaderData.Close()
            Catch ex As Exception
                If lreaderData.IsClosed = False Then
                    lreaderData.Close()
                End If
            End Try

        End If

    End Sub
#End Region

#Region "Gantt Events"
    Private Sub gvGANTT_ActiveTaskChanged(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinGanttView.ActiveTaskChangedEventArgs) Handles gvGANTT.ActiveTaskChanged
        'Select the item in the grid when it's selected in the gantt.
        Dim lnRow As Integer
        Dim lsEmployeeProjectID As String

        'Do not do this unless the thing is a child. This way you can select an employee and it's lines won't go into edit mode.
        Try
            ' Summary tasks are skipped so picking an employee or project heading does not
            ' activate one of its lines.
            If e.ActiveTask.IsSummary = False Then
                lsEmployeeProjectID = CStr(e.ActiveTask.Tag)

                With gridEmployeeProjectData
                    .BeginUpdate()
                    'filter to a single row.
                    .Rows.ColumnFilters.ClearAllFilters()

                    ' The grid is filtered to the row whose first column matches the task Tag only
                    ' to find it; Match compares as a pattern.
                    .Rows.ColumnFilters(0).FilterConditions.Add(Infragistics.Win.UltraWinGrid.FilterComparisionOperator.Match, lsEmployeeProjectID)

                    If .Rows.FilteredInRowCount > 0 Then
                        ' The row's Index is taken while filtered and still names the same row
                        ' after the filter is cleared.
                        lnRow = .Rows.GetRowAtVisibleIndex(0).Index
                        .Rows.ColumnFilters.ClearAllFilters()
                        'activate the single row in the grid.
                        .Rows(lnRow).Activated = True
                    End If
                    .EndUpdate()

                End With
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub gvGANTT_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles gvGANTT.KeyPress
        Select Case e.KeyChar
            Case "+"c
                fp_Zoom(False)
            Case "-"c
                fp_Zoom(True)
        End Select

    End Sub

    Private Sub gvGANTT_TaskElementDragComplete(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinGanttView.TaskElementDragCompleteEventArgs) Handles gvGANTT.TaskElementDragComplete
        Dim lnRow As Integer
        Dim lsEmployeeProjectID As String

        If e.Task.IsSummary = False Then
            lsEmployeeProjectID = CStr(e.Task.Tag)
            ' fbGanttUpdatedByUser is True only while dragged dates are pushed into the grid.
            fbGanttUpdatedByUser = True
            With gridEmployeeProjectData
                .BeginUpdate()
                .Rows.ColumnFilters.ClearAllFilters()
                .Rows.ColumnFilters(0).FilterConditions.Add(FilterComparisionOperator.Match, lsEmployeeProjectID)
                If .Rows.FilteredInRowCount > 0 Then
                    lnRow = .Rows.GetRowAtVisibleIndex(0).Index
                    .Rows.ColumnFilters.ClearAllFilters()
                    .Rows(lnRow).Activated = True
                    'Set the dates in the grid.
                    .Rows(lnRow).Cells("StartDate").Value = e.Task.StartDateTime.ToShortDateString()
                    ' A bar runs to the midnight after the line's last day (fp_CopyFromGridRowToGanttRow),
                    ' so the end date is the day before that midnight.
                    .Rows(lnRow).Cells("EndDate").Value = e.Task.EndDateTimeResolved.AddSeconds(-1).ToShortDateString()

                    ' UpdateData commits the cell edits to the grid's data source.
                    .UpdateData()
                End If
                .EndUpdate()
            End With

            fbGanttUpdatedByUser = False
        End If
    End Sub
#End Region

#Region " Combo boxes code"

    Private Sub cmbItemIDForGrid_RowSelected(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowSelectedEventArgs) Handles cmbItemIDForGrid.RowSelected
        'Sets the default Description to the Item's Description to save time.
        Try

            If gridEmployeeProjectData.ActiveRow Is Nothing Then
                Exit Sub
            End If
            ' Picking an item overwrites the active row's Description with the item's, including
            ' text already typed.
            gridEmployeeProjectData.ActiveRow.Cells("Description").Value = e.Row.Cells("Description").Value
        Catch ex As Exception

        End Try

    End Sub

    'Hides the Value column and the header of the combo.
    Private Sub cmbPrioity_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbPrioity.InitializeLayout
        ' The combo's data must have a Value column, or this line throws.
        e.Layout.Bands(0).Columns("Value").Hidden = True
        'Headers are not visible for this combo.
        e.Layout.Bands(0).ColHeadersVisible = False

        gp_SetColorScheme(sender, False, False, True, True, 10, 0)
    End Sub
#End Region

End Class
