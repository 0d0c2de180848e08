' Emails assigned tasks to employees as calendar attachments, and copies a project's budgeted
' hours and expenses into the form's employee–project data. The email routine filters the grid's
' selection and sorts it by employee. It writes one .ics file per task into the log folder and
' sends one message per employee once that employee's rows are done. The budget routine finds the
' project's budget, asks for confirmation, then appends each budget expense and activity line as a
' new row and passes it to da_EmpProjData.Update at once. The combo handler reloads the grid, its
' combos, the Gantt view and dependencies when another employee or project is chosen.
Imports System.IO
Imports System.Data.OleDb
Imports Infragistics.Win.UltraWinGrid

Partial Public Class frmAllocate
    Inherits System.Windows.Forms.Form

#Region "Declaration"

#End Region

    ''' <summary>
    ''' Throughout the loop, strSubject holds the employee ID whose tasks are being collected, and
    ''' empty means none yet. strActivityDetails and larrAttachmentFiles gather that employee's body
    ''' text and file paths until the mail goes out.
    ''' </summary>
    Private Sub fp_SendViaEmail()

        Dim strSubject As String
        Dim strFrom As String
        Dim strActivityDetails As String
        Dim strLogPath As String
        Dim strDBName As String

        Dim strToAddress As String
        Dim strCommand As String
        Dim fp As IO.StreamWriter
        Dim lintMailCount As Integer : Dim larrAttachmentFiles() As String
        Dim lintNoOfAttachments As Integer
        ' When nothing is selected, the active row is used instead, but only if its LineID is
        ' filled.
        Dim lintSelectedRowsCount As Integer = gridEmployeeProjectData.Selected.Rows.Count
        If lintSelectedRowsCount = 0 Then
            If gridEmployeeProjectData.ActiveRow IsNot Nothing Then
                If gridEmployeeProjectData.ActiveRow.Cells("LineID").Value.ToString <> "" Then
                    gridEmployeeProjectData.ActiveRow.Selected = True
                    lintSelectedRowsCount = 1
                Else
                    MessageBox.Show("Nothing selected.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
            Else
                MessageBox.Show("Nothing selected.", "Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
        End If

        'removing the employee group and rows that do not have start and end dates
        Dim i As Integer

        ' Walks backwards because deselecting a row removes it from Selected.Rows, so counting
        ' down keeps the remaining indexes valid. A row with only one of the two dates stays
        ' selected here, but the main loop skips it because it needs both.
        For i = gridEmployeeProjectData.Selected.Rows.Count - 1 To 0 Step -1
            If gridEmployeeProjectData.Selected.Rows.Item(i).Cells("IsEmployeeGroup").Value.ToString = "-1" Then
                gridEmployeeProjectData.Selected.Rows.Item(i).Selected = False
            ElseIf ((gridEmployeeProjectData.Selected.Rows.Item(i).Cells("StartDate").Text = "") And (gridEmployeeProjectData.Selected.Rows.Item(i).Cells("EndDate").Text = "")) Then
                gridEmployeeProjectData.Selected.Rows.Item(i).Selected = False
            End If
        Next i
        If gridEmployeeProjectData.Selected.Rows.Count = 0 Then
            MessageBox.Show("Email cannot be sent to " & gs_Employee_CusLabels(0) & " group." & vbCrLf & "Also, email cannot be sent if Start Date and End Date are empty.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Attachments go to gs_NetLogPath, or to the application folder when that setting is
        ' empty.
        strLogPath = gs_NetLogPath
        If strLogPath = "" Then strLogPath = AppPath
        strDBName = gs_DBName
        strSubject = ""
        ' The sender is looked up in this order: the user's own registry setting, the user's email
        ' in the Employee table, then the global setting stored under an empty user ID.
        strFrom = GetRegistrySettings.gf_GetSettings(gs_UserID, "EMAIL_ADDRESS", "String", "")

        'If empty find out from the Global employee table
        If strFrom <> "" Then
            strFrom = strFrom
        Else
            ' Single quotes in the user ID are doubled so they stay inside the SQL string literal.
            strCommand = "SELECT EmpEmail FROM Employee WHERE EmployeeID = '" & Replace(gs_UserID, "'", "''") & "';"
            strFrom = gf_ExecuteQueryScalar(strCommand, Nothing, False)
        End If
        If strFrom.Trim = "" Then
            strFrom = GetRegistrySettings.gf_GetSettings("", "EMAIL_ADDRESS", "String", "")
        End If

        'Send email only if the FROM email is not blank
        If strFrom = "" Then
            ' The hint depends on the user. SUPERVISOR is told to fix Global Settings, and
            ' everyone else is told to fix their Employee record.
            If gs_UserID.ToUpper <> "SUPERVISOR" Then
                MessageBox.Show("Your email address is blank in the Employee screen and therefore cannot send email.", My.Resources.ApplicationName, MessageBoxButtons.OK)
            Else
                MessageBox.Show("The ""Email From"" address is blank in Global Settings and therefore cannot send email.", My.Resources.ApplicationName, MessageBoxButtons.OK)
            End If
            Exit Sub
        End If
        ' Starts at -1 so the first ReDim Preserve makes a one-element array with index 0.
        lintNoOfAttachments = -1
        ' Painting is suspended from here on. Every exit after this point must call EndUpdate, as
        ' the file-error path does.
        gridEmployeeProjectData.BeginUpdate()

        'Sort alphabetically by EmployeeID
        With gridEmployeeProjectData.DisplayLayout
            ' Sorting the grid by EmployeeID and then sorting the selection lets the loop see each
            ' employee's rows together, which the one-mail-per-employee grouping depends on.
            .Bands(0).Columns("EmployeeID").SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Ascending
        End With
        gridEmployeeProjectData.Selected.Rows.Sort()

        Cursor.Current = Cursors.WaitCursor
        'create a calendar file for every selected task and one email per employee
        For Each dr As UltraGridRow In gridEmployeeProjectData.Selected.Rows
            ' The same filter as the earlier pass, and here both dates must be present.
            If dr.Cells("IsEmployeeGroup").Value.ToString <> "-1" AndAlso ((dr.Cells("StartDate").Text <> "") And (dr.Cells("EndDate").Text <> "")) Then
                ' A new employee ID first flushes the previous employee's mail and resets the
                ' collectors. For example, with selected rows A, A, B, A's mail with two
                ' attachments is sent when the B row arrives, and B's mail is sent after the loop.
                If dr.Cells("EmployeeID").Value.ToString <> strSubject Then
                    If strSubject <> "" Then
                        Dim str As String
                        str = "The attached file contains the task(s) that were assigned to you. Please click on the attached file(s) "
                        str += "to view and add these events to your calendar. Here are the details of the task(s):" & vbCrLf & vbCrLf
                        str += strActivityDetails
                        gp_SendEmail(strToAddress, "", strFrom, "VelroVio Tasks", str, larrAttachmentFiles, True, False)
                        lintMailCount = lintMailCount + 1 : strSubject = "" : strActivityDetails = "" : lintNoOfAttachments = -1
                        larrAttachmentFiles = Nothing
                    End If
                    'Retrieve the empemail of the employee
                    strCommand = "SELECT EmpEmail FROM Employee WHERE EmployeeID = '" & gf_CleanString(dr.Cells("EmployeeID").Value) & "';"
                    strToAddress = gf_ExecuteQueryScalar(strCommand, cnGlobal, False)
                End If

                ' An employee with no email gets no file and no details. strSubject then stays
                ' empty, so the address is looked up again for each of that employee's rows.
                If strToAddress <> "" Then
                    strSubject = dr.Cells("EmployeeID").Value
                    ' strDBName is reused here as the attachment file name. The tick count makes
                    ' the name differ per task, e.g. employee E01 gives Tasks_E01 followed by the
                    ' digits of Now.Ticks and .ics.
                    strDBName = "Tasks_" & strSubject & Now.Ticks & ".ics"

                    Try
                        ' The file is opened in append mode with the system's default ANSI code
                        ' page.
                        fp = New StreamWriter(strLogPath & "\" & strDBName, True, System.Text.Encoding.Default)
                    Catch ex As System.Exception
                        ' Without its file the task cannot be sent: the send stops with the error.
                        MessageBox.Show(ex.Message, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        gridEmployeeProjectData.EndUpdate()
                        Exit Sub
                    End Try

                    ' The array grows by one slot per file, so its last index always equals
                    ' lintNoOfAttachments.
                    lintNoOfAttachments = lintNoOfAttachments + 1
                    ReDim Preserve larrAttachmentFiles(lintNoOfAttachments)
                    larrAttachmentFiles(lintNoOfAttachments) = strLogPath & "\" & strDBName

                    ' These lines build the plain-text part of the email body, one block per task,
                    ' ended by a line of asterisks.
                    strActivityDetails += " Start Date: " & dr.Cells("StartDate").Text & vbCrLf
                    strActivityDetails += " End Date: " & dr.Cells("EndDate").Text & vbCrLf
                    strActivityDetails += " Hours: " & dr.Cells("Units").Text & vbCrLf
                    strActivityDetails += " " & gs_Project_CusLabels(0) & ": " & dr.Cells("ProjectID").Text & vbCrLf

                    ' IsExpense "0" marks an activity line and takes the activity label; any other
                    ' value takes the expense label.
                    strActivityDetails += " " & If(dr.Cells("IsExpense").Value & "" = "0", gs_ActivityCode_CusLabels(0), gs_ExpenseCode_CusLabels(0)) & ": " & dr.Cells("ID").Text & vbCrLf
                    strActivityDetails += "*******************************************************" & vbCrLf & vbCrLf

                    ' Builds a minimal iCalendar file holding a single all-day event.
                    Dim stb As New System.Text.StringBuilder
                    ' CDate parses the grid text with the current culture settings. An all-day
                    ' event ends before its DTEND, so DTEND is the day after the task's end date.
                    Dim dtStart As Date = CDate(dr.Cells("StartDate").Text)
                    Dim dtEnd As Date = CDate(dr.Cells("EndDate").Text).AddDays(1)
                    stb.AppendLine("BEGIN:VCALENDAR")
                    stb.AppendLine("VERSION:2.0")
                    stb.AppendLine("BEGIN:VEVENT")
                    ' Timestamps are written in UTC in the compact yyyyMMddTHHmmssZ form.
                    stb.AppendLine("CREATED: " & Now.ToUniversalTime.ToString("yyyyMMddTHHmmssZ"))
                    stb.AppendLine("DTSTAMP: " & Now.ToUniversalTime.ToString("yyyyMMddTHHmmssZ"))
                    ' Month and day are zero-padded by hand, so month 3 and day 5 become 03 and
                    ' 05, giving yyyy0305.
                    stb.AppendLine("DTSTART;VALUE=DATE:" + dtStart.Year.ToString + IIf(dtStart.Month.ToString.Length = 1, "0" & dtStart.Month.ToString, dtStart.Month.ToString) + IIf(dtStart.Day.ToString.Length = 1, "0" & dtStart.Day.ToString, dtStart.Day.ToString))
                    ' Uses the end date already moved one day on. AddDays carries it into the next
                    ' month or year when needed, and the same padding applies.
                    stb.AppendLine("DTEND;VALUE=DATE:" + dtEnd.Year.ToString + IIf(dtEnd.Month.ToString.Length = 1, "0" & dtEnd.Month.ToString, dtEnd.Month.ToString) + IIf(dtEnd.Day.ToString.Length = 1, "0" & dtEnd.Day.ToString, dtEnd.Day.ToString))
                    stb.AppendLine("PRIORITY: 5")
                    stb.AppendLine("SUMMARY: BQ: " & dr.Cells("ProjectID").Text & " for " & dr.Cells("Units").Text & " hours")
                    stb.AppendLine("DESCRIPTION: You are assigned to work on " & dr.Cells("ProjectID").Text & " " & gs_Project_CusLabels(0) & " for " & dr.Cells("Units").Text & " hours. Activity = " & dr.Cells("ID").Text)
                    ' Marks the event as free time in clients that read this property, so the task
                    ' does not block the calendar.
                    stb.AppendLine("X-MICROSOFT-CDO-BUSYSTATUS:FREE")
                    stb.AppendLine("END:VEVENT")
                    stb.AppendLine("END:VCALENDAR")

                    ' The file is closed before any mail can reference it, so the attachment is
                    ' complete when sent.
                    fp.Write(stb.ToString())
                    fp.Close() : fp.Dispose()

                End If
            End If
        Next
        ' Painting resumes before the last mail is sent.
        gridEmployeeProjectData.EndUpdate()

        ' The loop only sends when the employee changes, so the last employee collected is sent
        ' here.
        If strSubject <> "" Then
            Dim str As String
            str = "The attached file contains the task(s) that were assigned to you. Please click on the attached file(s) "
            str += "to view and add these events to your calendar. Here are the details of the task(s):" & vbCrLf & vbCrLf
            str += strActivityDetails
            gp_SendEmail(strToAddress, "", strFrom, "VelroVio Tasks", str, larrAttachmentFiles, True, False)
            lintMailCount = lintMailCount + 1
        End If
        Cursor.Current = Cursors.Default
        If lintMailCount > 0 Then
            MessageBox.Show("A total of " & lintMailCount & " email sent successfully!", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("No email was sent because the email addresses for the selected " & gs_Employee_CusLabels(0) & "(s) are blank.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    ''' <summary>
    ''' Checks that the project has a budget and asks the user before importing. Any exception ends
    ''' the routine without a message.
    ''' </summary>
    Private Sub fp_CopyFromBudget(ByVal strProjectID As String)
        Dim strBudgetID As String

        Try
            Cursor.Current = Cursors.WaitCursor
            strBudgetID = gf_ExecuteQueryScalar("Select BudgetID From Project Where ProjectID='" & Replace(strProjectID, "'", "''") & "'", Nothing, False)
            ' Concatenating with "" turns a Nothing scalar into "", so a missing project or a null
            ' BudgetID both count as no budget.
            If (String.Concat(strBudgetID, "") = "") Then
                MessageBox.Show("There is no assigned " & gs_Budget_Cuslabels(0) & " for this " & gs_Project_CusLabels(0), My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            If MessageBox.Show("Are you sure you want to import budgeted time and expense tasks?", My.Resources.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
            Call fp_getBudgetedHrsToEmpProjData(strProjectID, strBudgetID)
        Catch ex As System.Exception
        End Try

    End Sub

    ''' <summary>
    ''' Reads every expense and activity line of the budget and adds each one as a new
    ''' EmployeeProjectData row for the project. Each row is saved as soon as it is added.
    ''' </summary>
    Private Sub fp_getBudgetedHrsToEmpProjData(ByVal strProjectID As String, ByVal lsBudgetID As String)
        Try
            Dim drNewRow As DataRow
            Dim sCmd As String
            Dim IntRegionCounter As Integer
            Dim blnShowMessage As Boolean
            Dim blnSkip As Boolean
            Dim blnConfirm As Boolean
            Dim lstrEmployeeItem As String

            Dim blnIsEmployeeGroup As Integer

            blnShowMessage = False
            blnSkip = False
            blnConfirm = False
            Dim lstrID As String = ""
            ' The UNION labels expense lines with IsExpense '-1' and activity lines with '0'. EG
            ' and GID carry the group IDs used when a line has no item ID.
            sCmd = "SELECT BudgetExpense.BEUnits AS Units, BudgetExpense.EmployeeID AS EmployeeID, BudgetExpense.EGID as EGID, BudgetExpense.ExpID AS ID," & _
                    "BudgetExpense.BEDescription AS Description,  '-1' AS IsExpense,  BudgetExpense.EGID  as EG, BudgetExpense.XGID as GID FROM Budget INNER " & _
                    " JOIN BudgetExpense ON Budget.BudgetID = BudgetExpense.BudgetID where  BudgetExpense.BudgetID=? UNION " & _
                    "SELECT BudgetActivity.BAHours AS Units, BudgetActivity.EmployeeID AS EmployeeID, BudgetActivity.EGID as EGID, BudgetActivity.ActivityID AS ID, " & _
                    "BudgetActivity.BADescription AS Description,  '0' AS IsExpense, BudgetActivity.EGID as EG, BudgetActivity.AGID as GID  FROM Budget INNER JOIN BudgetActivity ON Budget.BudgetID = " & _
                    " BudgetActivity.BudgetID where BudgetActivity.BudgetID=?;"

            Dim cmdGBE As OleDbCommand
            IntRegionCounter = 0
            cmdGBE = New OleDbCommand(sCmd, cnGlobal)
            ' OleDb parameters are positional, so the two "?" placeholders are filled in order,
            ' both with the budget ID. Appending "" turns Nothing into "".
            cmdGBE.Parameters.AddWithValue("?", lsBudgetID & "")
            cmdGBE.Parameters.AddWithValue("?", lsBudgetID & "")
            Dim drMatch As OleDbDataReader = cmdGBE.ExecuteReader
            blnIsEmployeeGroup = 0
            blnSkip = False
            blnConfirm = False

            While drMatch.Read
                Try
                    ' A blank EmployeeID means the budget line is for an employee group. Its EGID
                    ' is then stored in the EmployeeID column and IsEmployeeGroup is set to -1.
                    If drMatch.Item("EmployeeID").ToString.Trim <> String.Empty Then ''Check if row is of a not valid employee
                        blnIsEmployeeGroup = 0 'False
                        lstrEmployeeItem = "EmployeeID"
                    Else
                        blnIsEmployeeGroup = -1 ' True
                        lstrEmployeeItem = "EGID"
                    End If

                    ' Duplicates are matched on employee or group, item ID, expense flag and group
                    ' flag. The question is asked only at the first duplicate, and its answer
                    ' applies to all later ones. Answering No adds the duplicates anyway.
                    If ds_EmpProjData.Tables("EmployeeProjectData").Select("EmployeeID='" & drMatch.Item(lstrEmployeeItem) & "' AND ID='" & drMatch.Item("ID") & "' AND IsExpense='" & drMatch.Item("IsExpense") & "' AND IsEmployeeGroup = " & blnIsEmployeeGroup).Length > 0 Then
                        If blnConfirm = False Then
                            If MessageBox.Show("Some or all of the Employee and Units/Hours combination of the budget already exists for this Project, would you like to skip those records?", My.Resources.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                                blnSkip = True
                            End If
                        End If
                        blnConfirm = True
                        If blnSkip = True Then
                            ' Jumps to the end of the loop body, so this line is neither added nor
                            ' saved.
                            GoTo SkipIt
                        End If
                    End If
                Catch ex As System.Exception
                End Try
                drNewRow = ds_EmpProjData.Tables("EmployeeProjectData").NewRow
                ' Each imported row gets a fresh GUID as its LineID.
                drNewRow.Item("LineID") = Guid.NewGuid
                drNewRow.Item("EmployeeID") = drMatch.Item(lstrEmployeeItem)

                drNewRow.Item("IsEmployeeGroup") = blnIsEmployeeGroup

                drNewRow.Item("ProjectID") = strProjectID
                ' A line with no item ID refers to an item group. EG is used when present,
                ' otherwise GID, and IsItemGroup is set to -1.
                If drMatch.Item("ID") & "" = "" Then
                    If drMatch.Item("EG") & "" <> "" Then drNewRow.Item("ID") = drMatch.Item("EG") Else drNewRow.Item("ID") = drMatch.Item("GID")
                    drNewRow.Item("IsItemGroup") = -1
                Else
                    drNewRow.Item("ID") = drMatch.Item("ID")
                    drNewRow.Item("IsItemGroup") = 0
                End If
                drNewRow.Item("Units") = drMatch.Item("Units")
                drNewRow.Item("IsExpense") = drMatch.Item("IsExpense")
                drNewRow.Item("Description") = drMatch.Item("Description")
                ds_EmpProjData.Tables("EmployeeProjectData").Rows.Add(drNewRow)

                ' Only rows in the Added state are passed, so each new row is written right after
                ' it is added, inside the loop.
                da_EmpProjData.Update(ds_EmpProjData.Tables("EmployeeProjectData").Select(Nothing, Nothing, DataViewRowState.Added))

                ' The confirmation is shown once for each row added.
                gp_ShowConfirmMessage(My.Resources.MsgDataUpdated, True, True)
SkipIt:
            End While
            drMatch.Close()
        Catch Excep As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clears column filters, then refills the grid for the chosen value. The second argument is
    ''' True when the view-by combo shows the employee label. The grid combos are refilled only when
    ''' a value is chosen, using the IsGroup cell of the selected row. The Gantt view and
    ''' dependencies are refreshed either way.
    ''' </summary>
    Private Sub cmbEmpPrj_RowSelected(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowSelectedEventArgs) Handles cmbEmpPrj.RowSelected
        Try
            gridEmployeeProjectData.Rows.ColumnFilters.ClearAllFilters()
            fp_FillGrid(cmbEmpPrj.Value, cmbViewBy.Value = gs_Employee_CusLabels(0))
            If cmbEmpPrj.Value IsNot Nothing Then
                fp_fillGridCombos(cmbEmpPrj.Value, cmbViewBy.Value = gs_Employee_CusLabels(0), cmbEmpPrj.SelectedRow.Cells("IsGroup").Value)
            End If
            'Update the Gantt view and its dependencies
            fp_UpdateGANTTView(Nothing)
            fp_UpdateDependencies()
        Catch ex As Exception
        End Try
    End Sub

End Class
