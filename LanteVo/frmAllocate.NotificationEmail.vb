' Sends task notifications for the row that is active in gridEmployeeProjectData, shifts dependent
' tasks after a predecessor's dates change, and handles grid events for selection, sorting and
' cell activation. fp_SendNotificationEmail builds one "updated" and one "completed" text from the
' active row, then walks the recipient table. It sends in-app messages inside that loop and sends
' the gathered emails after it. fp_ChangePredecessorTask rewrites StartDate and EndDate in the
' EmployeeProjectData table for each related record. The cell handlers fill in empty start and end
' dates and switch the band-wide AllowUpdate flag on for PercentComplete and back off using the
' form's permission flags.
Partial Public Class frmAllocate
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region "Page 1 Code"

    ''' <summary>
    ''' Notifies each row of dtEmployee about the active grid row, so an active row must exist.
    ''' dtEmployee must supply IsGroup, EmployeeID, NotificationMethod and NotifyUpon. In-app
    ''' messages go out one per employee during the loop. Email goes out at the end as at most two
    ''' messages, each addressed to a comma-joined list.
    ''' </summary>
    Private Sub fp_SendNotificationEmail(ByVal dtEmployee As DataTable)

        Dim iCounter As Integer
        Dim lsNotifyUpdatesByEmail As String
        Dim lsNotifyCompletedByEmail As String
        Dim lsDBPath As String = gs_NetLogPath
        If lsDBPath = "" Then lsDBPath = AppPath
        lsNotifyUpdatesByEmail = ""
        ' The sender address is tried in three places in order: the per-user registry setting, the
        ' user's EmpEmail in the Employee table, and the registry setting stored with an empty
        ' user.
        Dim lsEmailAddress As String = GetRegistrySettings.gf_GetSettings(gs_UserID, "EMAIL_ADDRESS", "String", "")
        Dim lsFromAddress As String

        If lsEmailAddress <> "" Then
            lsFromAddress = lsEmailAddress
        Else
            ' Single quotes in the ID are doubled so that the value stays inside the SQL string
            ' literal.
            Dim lsSQL As String = "SELECT EmpEmail FROM Employee WHERE EmployeeID = '" & Replace(gs_UserID, "'", "''") & "';"
            lsFromAddress = gf_ExecuteQueryScalar(lsSQL, Nothing, False)
        End If

        If lsFromAddress.Trim = "" Then
            lsFromAddress = GetRegistrySettings.gf_GetSettings("", "EMAIL_ADDRESS", "String", "")
        End If

        iCounter = -1
        Dim lsSubject As String
        Dim lsMessage As String
        Dim lsMessageUpdates As String
        Dim lsMessageCompleted As String
        Dim lsSQL1 As String
        Dim ldt As DataTable
        Dim rowApptUser As DataRow

        Cursor.Current = Cursors.WaitCursor
        ' Both bodies are built once from the active row before the loop, so every recipient gets
        ' the same text. Concatenating onto the unassigned string works because VB's & operator
        ' treats Nothing as empty.
        lsMessageUpdates = lsMessageUpdates & "Below Task has been updated" & vbCrLf
        lsMessageUpdates = lsMessageUpdates & " Start Date: " & gridEmployeeProjectData.ActiveRow.Cells("StartDate").Text & vbCrLf
        lsMessageUpdates = lsMessageUpdates & " End Date: " & gridEmployeeProjectData.ActiveRow.Cells("EndDate").Text & vbCrLf
        lsMessageUpdates = lsMessageUpdates & " Hours: " & gridEmployeeProjectData.ActiveRow.Cells("Units").Text & vbCrLf
        lsMessageUpdates = lsMessageUpdates & " " & gs_Project_CusLabels(0) & ": " & gridEmployeeProjectData.ActiveRow.Cells("ProjectID").Text & vbCrLf
        ' An IsExpense value of "0" picks the activity-code label and any other value picks the
        ' expense-code label. Appending "" makes a null cell compare as "", which falls to the
        ' expense label.
        lsMessageUpdates = lsMessageUpdates & " " & If(gridEmployeeProjectData.ActiveRow.Cells("IsExpense").Value & "" = "0", gs_ActivityCode_CusLabels(0), gs_ExpenseCode_CusLabels(0)) & ": " & gridEmployeeProjectData.ActiveRow.Cells("ID").Text & vbCrLf
        lsMessageUpdates = lsMessageUpdates & "*******************************************************" & vbCrLf & vbCrLf

        lsMessageCompleted = lsMessageCompleted & "Below Task has been completed" & vbCrLf
        lsMessageCompleted = lsMessageCompleted & " Start Date: " & gridEmployeeProjectData.ActiveRow.Cells("StartDate").Text & vbCrLf
        lsMessageCompleted = lsMessageCompleted & " End Date: " & gridEmployeeProjectData.ActiveRow.Cells("EndDate").Text & vbCrLf
        lsMessageCompleted = lsMessageCompleted & " Hours: " & gridEmployeeProjectData.ActiveRow.Cells("Units").Text & vbCrLf
        lsMessageCompleted = lsMessageCompleted & " " & gs_Project_CusLabels(0) & ": " & gridEmployeeProjectData.ActiveRow.Cells("ProjectID").Text & vbCrLf
        lsMessageCompleted = lsMessageCompleted & " " & If(gridEmployeeProjectData.ActiveRow.Cells("IsExpense").Value & "" = "0", gs_ActivityCode_CusLabels(0), gs_ExpenseCode_CusLabels(0)) & ": " & gridEmployeeProjectData.ActiveRow.Cells("ID").Text & vbCrLf
        lsMessageCompleted = lsMessageCompleted & "*******************************************************" & vbCrLf & vbCrLf
        lsNotifyCompletedByEmail = ""
        lsNotifyUpdatesByEmail = ""

        For iCounter = 0 To dtEmployee.Rows.Count - 1

            ' IsGroup "0" means EmployeeID names one employee. Any other value makes it a group
            ' ID, which is expanded through EmployeeGroupDetail further down.
            If dtEmployee.Rows(iCounter)("IsGroup").ToString = "0" Then
                lsSQL1 = "SELECT EmpEmail FROM Employee WHERE EmployeeID = '" & Replace(dtEmployee.Rows(iCounter)("EmployeeID").ToString, "'", "''") & "';"
                ' Any NotificationMethod other than "0" adds the employee's address to a list.
                ' NotifyUpon 1 picks the updates list and 2 picks the completed list; other
                ' numbers add nothing. CDbl throws if NotifyUpon is empty or not numeric.
                If dtEmployee.Rows(iCounter)("NotificationMethod").ToString <> "0" Then
                    'ONLY received email
                    If CDbl(dtEmployee.Rows(iCounter)("NotifyUpon").ToString) = 1 Then
                        'updates
                        lsNotifyUpdatesByEmail = lsNotifyUpdatesByEmail & gf_ExecuteQueryScalar(lsSQL1, cnGlobal, False)
                        ' A comma follows each address. If the lookup returns nothing, the list is
                        ' unchanged and the EndsWith test prevents a second comma. For example,
                        ' "a@x," stays "a@x,", and an empty list stays empty.
                        If lsNotifyUpdatesByEmail <> "" And Not lsNotifyUpdatesByEmail.EndsWith(",") Then
                            lsNotifyUpdatesByEmail = lsNotifyUpdatesByEmail & ","
                        End If
                    ElseIf CDbl(dtEmployee.Rows(iCounter)("NotifyUpon").ToString) = 2 Then
                        'Completed
                        lsNotifyCompletedByEmail = lsNotifyCompletedByEmail & gf_ExecuteQueryScalar(lsSQL1, cnGlobal, False)
                        If lsNotifyCompletedByEmail <> "" And Not lsNotifyCompletedByEmail.EndsWith(",") Then
                            lsNotifyCompletedByEmail = lsNotifyCompletedByEmail & ","
                        End If
                    End If
                End If
                ' Any NotificationMethod other than "1" also sends an in-app message. So "0" gives
                ' a message only, "1" gives email only, and any other value, such as "2", gives
                ' both.
                If dtEmployee.Rows(iCounter)("NotificationMethod").ToString <> "1" And CDbl(dtEmployee.Rows(iCounter)("NotifyUpon").ToString) = 1 Then
                    'ONly send BQ message
                    gp_SendBQMessage(lsMessageUpdates, dtEmployee.Rows(iCounter)("EmployeeID").ToString, gs_UserID, MessageActionType.LOGS_IN)
                ElseIf dtEmployee.Rows(iCounter)("NotificationMethod").ToString <> "1" And CDbl(dtEmployee.Rows(iCounter)("NotifyUpon").ToString) = 2 Then
                    'ONly send BQ message
                    gp_SendBQMessage(lsMessageCompleted, dtEmployee.Rows(iCounter)("EmployeeID").ToString, gs_UserID, MessageActionType.LOGS_IN)
                End If
            Else
                ' Every member of the group is treated with the group row's NotificationMethod and
                ' NotifyUpon. Addresses are appended once per occurrence, so someone listed both
                ' alone and through a group is added twice.
                lsSQL1 = "SELECT EmployeeID FROM EmployeeGroupDetail WHERE EGID='" & Replace(dtEmployee.Rows(iCounter)("EmployeeID").ToString, "'", "''") & "';"
                ldt = gf_GetDataTable(lsSQL1, cnGlobal)
                For Each rowApptUser In ldt.Rows
                    lsSQL1 = "SELECT EmpEmail FROM Employee WHERE EmployeeID = '" & Replace(rowApptUser("EmployeeID").ToString, "'", "''") & "';"
                    If dtEmployee.Rows(iCounter)("NotificationMethod").ToString <> "0" Then
                        'ONLY received email
                        If CDbl(dtEmployee.Rows(iCounter)("NotifyUpon").ToString) = 1 Then
                            'updates
                            lsNotifyUpdatesByEmail = lsNotifyUpdatesByEmail & gf_ExecuteQueryScalar(lsSQL1, cnGlobal, False)
                            If lsNotifyUpdatesByEmail <> "" And Not lsNotifyUpdatesByEmail.EndsWith(",") Then
                                lsNotifyUpdatesByEmail = lsNotifyUpdatesByEmail & ","
                            End If
                        ElseIf CDbl(dtEmployee.Rows(iCounter)("NotifyUpon").ToString) = 2 Then
                            'Completed
                            lsNotifyCompletedByEmail = lsNotifyCompletedByEmail & gf_ExecuteQueryScalar(lsSQL1, cnGlobal, False)
                            If lsNotifyCompletedByEmail <> "" And Not lsNotifyCompletedByEmail.EndsWith(",") Then
                                lsNotifyCompletedByEmail = lsNotifyCompletedByEmail & ","
                            End If
                        End If
                    End If

                    If dtEmployee.Rows(iCounter)("NotificationMethod").ToString <> "1" And CDbl(dtEmployee.Rows(iCounter)("NotifyUpon").ToString) = 1 Then
                        'ONly send BQ message
                        gp_SendBQMessage(lsMessageUpdates, rowApptUser("EmployeeID"), gs_UserID, MessageActionType.LOGS_IN)
                    ElseIf dtEmployee.Rows(iCounter)("NotificationMethod").ToString <> "1" And CDbl(dtEmployee.Rows(iCounter)("NotifyUpon").ToString) = 2 Then
                        'ONly send BQ message
                        gp_SendBQMessage(lsMessageCompleted, rowApptUser("EmployeeID"), gs_UserID, MessageActionType.LOGS_IN)
                    End If
                Next
            End If
        Next iCounter
        ' Drops the final comma, so "a@x,b@y," becomes "a@x,b@y".
        If lsNotifyUpdatesByEmail.EndsWith(",") Then lsNotifyUpdatesByEmail = lsNotifyUpdatesByEmail.Substring(0, lsNotifyUpdatesByEmail.Length - 1)
        If lsNotifyCompletedByEmail.EndsWith(",") Then lsNotifyCompletedByEmail = lsNotifyCompletedByEmail.Substring(0, lsNotifyCompletedByEmail.Length - 1)

        ' When email is pending and no sender was found, nothing is mailed and only a warning is
        ' shown; in-app messages have already gone out by this point. The user ID is upper-cased,
        ' so the supervisor wording matches any case.
        If lsFromAddress = "" And (lsNotifyUpdatesByEmail <> "" Or lsNotifyCompletedByEmail <> "") Then
            If gs_UserID.ToUpper <> "SUPERVISOR" Then
                Windows.Forms.MessageBox.Show("Your email address is blank in the Employee screen and therefore cannot send email.", My.Resources.ApplicationName, MessageBoxButtons.OK)
            Else
                MessageBox.Show("The ""Email From"" address is blank in Global Settings and therefore cannot send email.", My.Resources.ApplicationName, MessageBoxButtons.OK)
            End If
        Else
            ' Updates and completions are sent as separate emails. Each one carries all of its
            ' recipients in the single comma-joined list passed to gp_SendEmail.
            If lsNotifyUpdatesByEmail <> "" Then
                lsSubject = "The following task(s) were Updated."
                ' The subject sentence also starts the body, directly followed by the details
                ' built from the active row.
                lsMessage = lsSubject & "Here are the details of the task(s):" & vbCrLf & vbCrLf
                lsMessage = lsMessage & lsMessageUpdates

                gp_SendEmail(lsNotifyUpdatesByEmail, "", lsFromAddress, "VelroVio Tasks", lsMessage, Nothing, True, False)
            End If

            If lsNotifyCompletedByEmail <> "" Then
                lsSubject = "The following task(s)were completed. "
                lsMessage = lsSubject & "Here are the details of the task(s):" & vbCrLf & vbCrLf
                lsMessage = lsMessage & lsMessageCompleted

                gp_SendEmail(lsNotifyCompletedByEmail, "", lsFromAddress, "VelroVio Tasks", lsMessage, Nothing, True, False)
            End If
            Cursor.Current = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Moves forward the dates of every record returned by ff_GetRecursiveRecords for the active
    ''' row's LineID. The ID is quoted for the SQL provider and written as a {guid {...}} literal
    ''' otherwise. The returned text is split on commas, and each piece is pasted unquoted into
    ''' WHERE clauses, so it must already be in that literal form.
    ''' </summary>
    Private Sub fp_ChangePredecessorTask()

        Dim lsRecordID As String
        Dim lsRecursiveRecords As String
        If gs_DataProvider = "SQL" Then
            lsRecordID = "'" & gridEmployeeProjectData.ActiveRow.Cells("LineID").Value.ToString & "'"
        Else
            lsRecordID = "{guid {" & gridEmployeeProjectData.ActiveRow.Cells("LineID").Value.ToString & "}}"
        End If
        ff_GetRecursiveRecords(lsRecordID, lsRecursiveRecords)
        Dim lssplitRecursive() As String = lsRecursiveRecords.Split(","c)
        Dim iCounter1 As Integer
        Dim lsSQL As String
        Dim lsRet As String
        Dim ldt As DataTable
        Dim lsStartDate As String
        Dim lsPredecessorTaskEndDate As String
        Dim i As Integer
        Dim liDelay As String
        Dim lsNewStartdate As String
        Dim lsNewEnddate As String
        Dim lsDaysToAdd As String
        For iCounter1 = 0 To lssplitRecursive.Length - 1

            ' Self-join that reads the end date of this record's predecessor. An empty result
            ' means there is no predecessor, and the record is skipped.
            lsSQL = "SELECT p.EndDate from EmployeeProjectData c inner join EmployeeProjectData p "
            lsSQL = lsSQL & "ON c.PredecessorTask = p.LineID "
            lsSQL = lsSQL & "WHERE c.LineID = " & lssplitRecursive(iCounter1) & ";"

            ' The predecessor's end date is read from the database on each pass. A record later in
            ' the list therefore sees any dates already written for earlier records.
            lsRet = gf_ExecuteQueryScalar(lsSQL, cnGlobal, False)

            If lsRet <> "" Then

                lsSQL = "SELECT LineID, StartDate, EndDate, Delay FROM EmployeeProjectData WHERE LineID = " & lssplitRecursive(iCounter1)
                ldt = gf_GetDataTable(lsSQL, cnGlobal)
                If Not ldt Is Nothing AndAlso ldt.Rows.Count > 0 Then
                    For i = 0 To ldt.Rows.Count - 1
                        If Not IsDBNull(ldt.Rows(i).Item("Delay")) Then
                            liDelay = ldt.Rows(i).Item("Delay")
                        Else
                            liDelay = "0"
                        End If
                        If Not IsDBNull(ldt.Rows(i).Item("StartDate")) Then
                            lsStartDate = ldt.Rows(i).Item("StartDate")
                        Else
                            lsStartDate = ""
                        End If
                        If lsStartDate <> "" Then
                            If Not IsDBNull(ldt.Rows(i).Item("EndDate")) Then
                                ' Despite its name, this variable holds the record's own EndDate,
                                ' not the predecessor's.
                                lsPredecessorTaskEndDate = ldt.Rows(i).Item("EndDate")
                            Else
                                lsPredecessorTaskEndDate = ""
                            End If
                            If lsPredecessorTaskEndDate <> "" Then
                                ' The task's length in days is kept so the end date can move with
                                ' the start date. For example, a start on Monday and an end on
                                ' Wednesday gives 2. A negative length becomes 0.
                                lsDaysToAdd = DateDiff(DateInterval.Day, CDate(lsStartDate), CDate(lsPredecessorTaskEndDate))
                                If CInt(lsDaysToAdd) < 0 Then lsDaysToAdd = "0"


                            End If
                            ' New start = predecessor end + Delay + 1 day. For example, a
                            ' predecessor ending on Thursday with Delay 0 gives Friday, and Delay
                            ' 1 gives Saturday. A task only moves if this date is later than its
                            ' current start, so tasks never move earlier.
                            lsNewStartdate = DateAdd(DateInterval.Day, CInt(liDelay) + 1, CDate(lsRet))
                            If lsNewStartdate > CDate(lsStartDate) Then
                                ' Saturday moves 2 days and Sunday moves 1, and both land on
                                ' Monday. The Sunday check therefore cannot fire again after a
                                ' Saturday shift.
                                If CDate(lsNewStartdate).DayOfWeek = DayOfWeek.Saturday Then lsNewStartdate = DateAdd(DateInterval.Day, 2, CDate(lsNewStartdate))
                                If CDate(lsNewStartdate).DayOfWeek = DayOfWeek.Sunday Then lsNewStartdate = DateAdd(DateInterval.Day, 1, CDate(lsNewStartdate))
                                If lsPredecessorTaskEndDate <> "" Then
                                    ' New end = new start + stored length, counting weekend days,
                                    ' then pushed off a weekend. For example, a Friday start with
                                    ' length 2 gives Sunday, which becomes Monday. EndDate is only
                                    ' written when the record already had one.
                                    lsNewEnddate = DateAdd(DateInterval.Day, CInt(lsDaysToAdd), CDate(lsNewStartdate))
                                    If CDate(lsNewEnddate).DayOfWeek = DayOfWeek.Saturday Then lsNewEnddate = DateAdd(DateInterval.Day, 2, CDate(lsNewEnddate))
                                    If CDate(lsNewEnddate).DayOfWeek = DayOfWeek.Sunday Then lsNewEnddate = DateAdd(DateInterval.Day, 1, CDate(lsNewEnddate))
                                End If
                                Dim lsLineID As String = ldt.Rows(i).Item("LineID").ToString
                                ' The SQL provider gets quoted dates, an ISO LastUpdated and a
                                ' quoted LineID. The other provider gets #-delimited dates, a
                                ' decimal LastUpdated and a guid literal. Both stamp the current
                                ' time in UTC.
                                If gs_DataProvider = "SQL" Then
                                    lsSQL = "UPDATE EmployeeProjectData Set StartDate = '" & MakeUSDATE(CDate(lsNewStartdate), False) & "' "
                                    If lsPredecessorTaskEndDate <> "" Then lsSQL = lsSQL & ", EndDate = '" & MakeUSDATE(CDate(lsNewEnddate), False) & "' "
                                    lsSQL = lsSQL & ", LastUpdated='" & gf_ConvertDateToISOFormat(TimeZone.CurrentTimeZone.ToUniversalTime(Now)) & "'"
                                    lsSQL = lsSQL & " WHERE LineID = '" & Replace(lsLineID, "'", "''") & "';"
                                Else
                                    lsSQL = "UPDATE EmployeeProjectData Set StartDate = #" & MakeUSDATE(CDate(lsNewStartdate), False) & "# "
                                    If lsPredecessorTaskEndDate <> "" Then lsSQL = lsSQL & ", EndDate = #" & MakeUSDATE(CDate(lsNewEnddate), False) & "# "
                                    lsSQL = lsSQL & ", LastUpdated=" & gf_GetDecimalDate(TimeZone.CurrentTimeZone.ToUniversalTime(Now)) & ""
                                    lsSQL = lsSQL & " WHERE LineID = {guid {" & lsLineID & "}};"
                                End If
                                gf_ExecuteQueryScalar(lsSQL, Nothing, False)
                            End If
                        End If
                    Next i
                End If
            End If
        Next iCounter1
    End Sub

    Private Sub gridEmployeeProjectData_AfterSelectChange(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.AfterSelectChangeEventArgs) Handles gridEmployeeProjectData.AfterSelectChange
        ' Copy is enabled only when rows are selected and adding is allowed. Clearing the
        ' selection disables copy, paste and paste special together.
        If gridEmployeeProjectData.Selected.Rows.Count > 0 Then
            If fbAllowAddNew = True Then
                lnkCopy.Enabled = True
            End If
        Else
            lnkCopy.Enabled = False
            lnkPaste.Enabled = False
            lnkPasteSpecial.Enabled = False
        End If
    End Sub

    Private Sub gridEmployeeProjectData_AfterSortChange(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinGrid.BandEventArgs) Handles gridEmployeeProjectData.AfterSortChange
        ' The scroll tip shows the first sorted column, which is the primary sort key.
        e.Band.ScrollTipField = e.Band.SortedColumns(0).Key
    End Sub

    Private Sub gridEmployeeProjectData_BeforeCellActivate(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelableCellEventArgs) Handles gridEmployeeProjectData.BeforeCellActivate

        ' Editing PercentComplete on a saved row (one with a LineID) depends on
        ' fbAllowUpdatePercentComplete. The switch is band-wide and lasts until
        ' BeforeCellDeactivate sets it from fbAllowUpdate.
        If e.Cell.Column.ToString = "PercentComplete" Then
            If e.Cell.Row.Cells("LineID").Value.ToString <> "" Then
                If fbAllowUpdatePercentComplete Then
                    gridEmployeeProjectData.DisplayLayout.Bands(0).Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True
                Else
                    gridEmployeeProjectData.DisplayLayout.Bands(0).Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
                End If
            End If
        End If
        Dim lnElapsedDays As Integer

        ' Entering an empty EndDate while StartDate is filled fills it in. Grid events are turned
        ' off meanwhile so the value changes don't re-enter handlers, and they are turned back on
        ' afterwards.
        If e.Cell.Column.ToString = "EndDate" Then
            If gridEmployeeProjectData.ActiveRow.Cells("EndDate").Value & "" = "" _
            AndAlso gridEmployeeProjectData.ActiveRow.Cells("StartDate").Value & "" <> "" Then
                gridEmployeeProjectData.EventManager.AllEventsEnabled = False
                ' An empty Units value or an IsExpense of "-1" skips the hours rule, and EndDate
                ' just copies StartDate.
                If e.Cell.Row.Cells("StartDate").Text & "" <> "" AndAlso e.Cell.Row.Cells("Units").Text & "" <> "" _
                AndAlso e.Cell.Row.Cells("IsExpense").Text <> "-1" AndAlso e.Cell.Row.Cells("EndDate").Text & "" = "" Then
                    ' Units are hours at 8 per day. A remainder above 5 rounds to whole days,
                    ' otherwise one day is added to the whole days. For example, 14 hours leaves
                    ' 6, and 1.75 rounds to 2 days. 10 hours leaves 2, and 1 + 1 becomes 2 days.
                    ' Either way the end is start + 1.
                    If CDbl(e.Cell.Row.Cells("Units").Text) Mod 8 > 5 Then
                        lnElapsedDays = Val(e.Cell.Row.Cells("Units").Text) / 8
                    Else
                        lnElapsedDays = Int(Val(e.Cell.Row.Cells("Units").Text) / 8) + 1
                    End If
                    ' End = start + days - 1. For example, 4 hours gives 1 day, so the end is the
                    ' start date, while 8 hours leaves 0 and gives 2 days. A Saturday or Sunday
                    ' end then moves to Monday.
                    e.Cell.Row.Cells("EndDate").Value = DateAdd(DateInterval.Day, lnElapsedDays - 1, CDate(e.Cell.Row.Cells("StartDate").Value))
                    If CDate(e.Cell.Row.Cells("EndDate").Value).DayOfWeek = DayOfWeek.Saturday Then e.Cell.Row.Cells("EndDate").Value = DateAdd(DateInterval.Day, 2, CDate(e.Cell.Row.Cells("EndDate").Value))
                    If CDate(e.Cell.Row.Cells("EndDate").Value).DayOfWeek = DayOfWeek.Sunday Then e.Cell.Row.Cells("EndDate").Value = DateAdd(DateInterval.Day, 1, CDate(e.Cell.Row.Cells("EndDate").Value))

                Else
                    gridEmployeeProjectData.ActiveRow.Cells("EndDate").Value = gridEmployeeProjectData.ActiveRow.Cells("StartDate").Value & ""
                End If
                gridEmployeeProjectData.EventManager.AllEventsEnabled = True
            End If
        End If

        Dim ld_prev_date, ld_nextbusday_date As Date
        'SR: 039080 
        If e.Cell.Column.ToString = "StartDate" AndAlso e.Cell.Text = "" Then
            If Not fd_LastDateEntered = CDate("01/01/1990") Then
                ld_prev_date = fd_LastDateEntered
            Else
                ld_prev_date = Date.Today
            End If
            ld_nextbusday_date = DateAdd(DateInterval.Day, 1, ld_prev_date)
            If ld_nextbusday_date.DayOfWeek = DayOfWeek.Sunday Then
                ld_nextbusday_date = DateAdd(DateInterval.Day, 1, ld_nextbusday_date)
            ElseIf ld_nextbusday_date.DayOfWeek = DayOfWeek.Saturday Then
                ld_nextbusday_date = DateAdd(DateInterval.Day, 2, ld_nextbusday_date)
            End If
            e.Cell.Value = ld_nextbusday_date
        End If

    End Sub

    ''' <summary>
    ''' When leaving PercentComplete, band-wide editing goes back to the form's general
    ''' fbAllowUpdate flag. Any exception, such as the one raised when no cell is active, is
    ''' ignored.
    ''' </summary>
    Private Sub gridEmployeeProjectData_BeforeCellDeactivate(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles gridEmployeeProjectData.BeforeCellDeactivate
        Try
            If gridEmployeeProjectData.ActiveCell.Column.ToString = "PercentComplete" Then
                If Not fbAllowUpdate Then
                    gridEmployeeProjectData.DisplayLayout.Bands(0).Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
                Else
                    gridEmployeeProjectData.DisplayLayout.Bands(0).Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
