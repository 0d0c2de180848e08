' Offers a numeric-only keystroke filter for the to-do hours box, the dialog kinds this form can
' show, and saveNewTimeEntry, which turns to-do field values into a saved time entry.
' saveNewTimeEntry reads timecard settings through gf_GetSettings, narrows the user's rights from
' gi_TimeEntrySec when security is on, then checks hours and date limits. If those pass, it fills
' a TimeEntry object from Activity, Employee and Project lookups and calls InsertTimeEntry.
' Failures come back through rtnMessage with a False result.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports LanteVo.BQTimeEntry
Imports LanteVo.GetRegistrySettings
Imports LanteVo.TimeLockRegLic
Imports System.Data.SqlClient
Imports System.Data.OleDb



Partial Public Class frmGenDialog
	Inherits System.Windows.Forms.Form

    Private Sub txtToDoTEHours_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtToDoTEHours.KeyPress
        Dim Keyascii As Short = Asc(e.KeyChar)

        ' The helper gets the key code and can come back with it set to zero; marking the event
        ' handled then stops the character from reaching the box.
        mdlGProc.gp_DoNumKeyPress(sender, Keyascii)
        If Keyascii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Values start at 1, so an unset value of zero matches no dialog kind.
    ''' </summary>
    Public Enum DlgType
        PaymentDetail = 1
        CustomList = 2
        DCAAPassword = 3
        AllocatePasteSpecial = 4
        COA = 5
        ToDoTE = 6
    End Enum
    ''' <summary>
    ''' Returns True only when InsertTimeEntry succeeds; every rejection leaves rtn False.
    ''' rtnMessage must come in empty, since any text already in it makes the method return False
    ''' before anything is saved.
    ''' </summary>
    Private Function saveNewTimeEntry(ByVal pDate As String, ByVal pHours As String, ByVal pActivity As String, _
                                     ByVal pEmployee As String, ByVal pProject As String, ByVal pTEDescription As String, _
                                     ByVal pMemo As String, ByRef rtnMessage As String) As Boolean

        Dim sSQL As String
        Dim lIncomeAccountID As String
        Dim sMsgText, sTaxable1, sExpenseAccountID As String
        Dim bMemoOnInvoices, bMemoOnJournal As Boolean
        Dim cMinIncr As Double
        Dim bBHonly As Boolean
        Dim DateLimit As Integer
        Dim lDateLimit As Short

        Dim sMinHours As String
        Dim sValue As String
        Dim sTEDate As String
        Dim bDateEditing, bAllowZeroEntry, bAllowNegativeEntry As Boolean
        Dim bIgnoreOT As Boolean
        Dim bEvalTEBillableHrsOnly As Boolean
        Dim bCheckOverTimePrivs As Boolean
        Dim bCheckMinHoursPrivs As Boolean
        Dim bEditTEMemo As Boolean
        Dim bEditTEdescription As Boolean
        Dim br As Boolean

        Dim sActivityIDslct As String
        Dim objTE As TimeEntry
        Dim rtn As Boolean

        ' Doubling each single quote keeps the activity ID a valid SQL string literal; the later
        ' queries use the same pattern.
        sSQL = "SELECT IncomeAccountID FROM Activity WHERE ActivityID = '" & Replace(pActivity, "'", "''") & "';"
        lIncomeAccountID = gf_ExecuteQueryScalar(sSQL, Nothing, False)

        sSQL = "SELECT ExpenseAccountID FROM Activity WHERE ActivityID = '" & Replace(pActivity, "'", "''") & "';"
        sExpenseAccountID = gf_ExecuteQueryScalar(sSQL, Nothing, False)

        sMsgText = GetRegistrySettings.gf_GetSettings("FRMTIMECARDMEMO", "MEMOONINVOICES", "String", String.Empty) & ""

        ' An empty MEMOONINVOICES setting counts as True, unlike MEMOONJOURNAL below, where an
        ' empty value counts as False.
        If sMsgText.ToString.Trim.Length = 0 OrElse CBool(sMsgText) Then bMemoOnInvoices = True Else bMemoOnInvoices = False

        sMsgText = GetRegistrySettings.gf_GetSettings("FRMTIMECARDMEMO", "MEMOONJOURNAL", "String", String.Empty) & ""

        If sMsgText.ToString.Trim.Length = 0 OrElse Not CBool(sMsgText) Then bMemoOnJournal = False Else bMemoOnJournal = True

        sMsgText = gf_GetSettings("FRMTIMECARD", "TIMEINCR", "Number", "")

        ' With no TIMEINCR setting, the minimum increment is a quarter hour.
        If sMsgText <> "" Then
            cMinIncr = CDbl(sMsgText)
        Else
            cMinIncr = 0.25
        End If

        sValue = gf_GetSettings("FRMTIMECARD", "ALLOW_ZEROHOUR_ENTRY", "String", "")

        ' Mapping a blank to "0" makes CBool give False, so zero-hour entries are refused unless
        ' the setting allows them.
        If sValue.Trim = "" Then sValue = "0"

        bAllowZeroEntry = CBool(sValue)

        'Used to verify time entry date within limits

        sValue = gf_GetSettings("FRMTIMECARD", "TEDATELIMIT", "String", "")

        ' Default backward limit: 365 days.
        If sValue <> "" Then
            DateLimit = CInt(sValue)
        Else
            DateLimit = 365
        End If

        sValue = gf_GetSettings("FRMTIMECARD", "TEDATELIMITFORWARD", "String", "")

        ' With no forward setting, lDateLimit stays 0, so any future date fails the check when it
        ' runs. The parsed value is stored in a Short.
        If sValue <> "" Then
            lDateLimit = Integer.Parse(sValue)
        End If

        'Used to verify Negative Entry
        sValue = gf_GetSettings("FRMTIMECARD", "ALLOW_NEGATIVE_ENTRY", "String", "")

        If sValue.Trim = "" Then
            sValue = "0"
        End If

        bAllowNegativeEntry = CBool(sValue)

        sMsgText = gf_GetSettings("FRMTIMECARD", "B_HOURS_ONLY", "String", "0")

        ' B_HOURS_ONLY defaults to "0", which leaves the increment applied to all hours.
        If CInt(sMsgText) = 0 Then bBHonly = False Else bBHonly = True

        sValue = gf_GetSettings("FRMTIMECARD", "IGNORE_OT", "String", "")

        If sValue.Trim = "" Then sValue = "0"

        bIgnoreOT = CBool(sValue)

        sMsgText = gf_GetSettings("FRMTIMECARD", "EVALTEBILLABLEHRSONLY", "String", "")

        ' A blank EVALTEBILLABLEHRSONLY counts as True; a nonblank value is True for any number
        ' except 0.
        If Trim(sMsgText) <> "" Then
            If CInt(sMsgText) = 0 Then bEvalTEBillableHrsOnly = False Else bEvalTEBillableHrsOnly = True
        Else
            bEvalTEBillableHrsOnly = True
        End If

        ' Every right starts granted and is only narrowed for a non-SUPERVISOR user while security
        ' is on.
        bCheckOverTimePrivs = True
        bCheckMinHoursPrivs = True
        bEditTEMemo = True
        bEditTEdescription = True

        If gb_SecurityOn And Not (gs_UserID = "SUPERVISOR") Then

            If gi_TimeEntrySec(19) = 0 Then
                bCheckOverTimePrivs = False
            Else
                bCheckOverTimePrivs = True
            End If

            If gi_TimeEntrySec(17) = 0 Then
                bCheckMinHoursPrivs = False
            Else
                bCheckMinHoursPrivs = True
            End If

            ' Below five paid users, memo editing stays allowed whatever entry 22 holds.
            If gvi_NumOfPaidUsers < 5 Then
                bEditTEMemo = True
            ElseIf gi_TimeEntrySec(22) = 1 Then
                bEditTEMemo = True
            Else
                bEditTEMemo = False
            End If

            If gi_TimeEntrySec(12) = 1 Then
                bEditTEdescription = True
            Else
                bEditTEdescription = False
            End If

        End If


        sTEDate = pDate
        ' bDateEditing is only a copy of the zero-entry setting and gates the zero-hours check.
        bDateEditing = bAllowZeroEntry


        'If zero hour entries are not allowed and hours are zero
        If bDateEditing = False And CDbl(pHours) = 0 Then
            rtnMessage = " Zero hour Time Entry is not allowed."
        Else

            Dim iDays As Integer

            'Date limit on this one is not checked for with the integration's because they error prevent.
            iDays = CInt(DateDiff(Microsoft.VisualBasic.DateInterval.Day, CDate(sTEDate), CDate(Now.ToShortDateString), _
                                          FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))

            'Verify that they should have access to change these fields
            If bEditTEdescription = False Then

                'Is Minimum Days Limit violated.
                Dim iMax As Integer = DateLimit
                Dim iMin As Integer = lDateLimit

                'Is Maximum Days Limit violated.
                Select Case iDays
                    Case 0
                    Case Is > 0
                        ' With the default limit of 365, an entry 400 days old is refused.
                        If iDays > iMax Then
                            Dim str As String = "Your security settings restrict you from recording a time entry "

                            str &= "that is more than " & iMax & " days old."

                            rtnMessage = str
                            rtn = False
                            GoTo returnPart
                        End If
                    Case Is < 0
                        ' Example: with a forward limit of 7, a date five days ahead gives -iDays
                        ' = 5, which is allowed; with a limit of 0, even tomorrow is refused.
                        If -iDays <= iMin Then
                            Exit Select
                        End If
                        Dim strMin As String = "Your security settings restrict you from recording a time entry " & Microsoft.VisualBasic.ChrW(13) & Microsoft.VisualBasic.ChrW(10)

                        strMin &= "that is more than " & iMin & " days in advance."

                        rtnMessage = strMin
                        rtn = False
                        GoTo returnPart
                End Select
            End If

            ' Negative hours are refused here without setting any message text.
            If Not bAllowNegativeEntry And (CDbl(pHours) < 0.0# Or CDbl(pHours) < 0) Then
                rtn = False
            ElseIf Not rtnMessage = "" Then
                rtn = False

            Else

                sActivityIDslct = pActivity

                Dim ts As Short

                ' The "JET" provider selects the Access dialect of TimeEntry; any other provider
                ' uses SQL.
                If gs_DataProvider.ToUpper = "JET" Then
                    objTE = New TimeEntry(cnGlobal, DataBaseType.MSAccess)
                Else
                    objTE = New TimeEntry(cnGlobal, DataBaseType.SQL)
                End If

                objTE.AllowOverTime = bCheckOverTimePrivs

                ' Each table is filtered to one ID, and later code reads Rows(0), so the activity
                ' and project rows must exist.
                objTE.ActivityTable = gf_GetDataTable("Select * FROM Activity WHERE ActivityID='" & Replace(pActivity, "'", "''") & "';", cnGlobal)
                objTE.EmployeeTable = gf_GetDataTable("Select * FROM Employee WHERE EmployeeID='" & Replace(pEmployee, "'", "''") & "';", cnGlobal)
                objTE.ProjectTable = gf_GetDataTable("Select * FROM Project WHERE ProjectID='" & Replace(pProject, "'", "''") & "';", cnGlobal)

                objTE.IGNORE_OTRatesFor_COMP_VAC_SICK_HOL = bIgnoreOT

                ' sMinHours holds the project's BudgetID here, not an hour count.
                sMinHours = objTE.ProjectTable.Rows(0)("BudgetID") & ""
                ts = objTE.ProjectTable.Rows(0)("Use_EmpfromBudgetOnly") & ""

                ' The budget membership check runs only when the project is flagged to take
                ' employees from its budget and has a budget.
                If ts = True And sMinHours <> "" Then

                    sSQL = "SELECT EmployeeID FROM BudgetActivity WHERE "
                    sSQL = sSQL & "BudgetID = '" & Replace(sMinHours, "'", "''") & "' AND "
                    sSQL = sSQL & "EmployeeID = '" & Replace(objTE.EmployeeID, "'", "''") & "';"


                    ' The first query looks for the employee listed directly on a budget activity.
                    Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand(sSQL, cnGlobal)
                    Dim rd As OleDb.OleDbDataReader

                    rd = cmd.ExecuteReader

                    If Not rd.Read Then

                        rd.Close()

                        ' If there is no direct listing, the same command is reused to check
                        ' membership through an employee group, with the employee bound to the
                        ' positional "?" parameter.
                        sSQL = "SELECT EmployeeGroupDetail.EmployeeID FROM BudgetActivity INNER JOIN EmployeeGroupDetail "
                        sSQL += "ON BudgetActivity.EGID = EmployeeGroupDetail.EGID WHERE "
                        sSQL = sSQL & "((BudgetActivity.BudgetID = '" & Replace(sMinHours, "'", "''") & "')) AND EmployeeGroupDetail.EmployeeID = ?;"

                        cmd.CommandText = sSQL
                        cmd.Parameters.AddWithValue("?", objTE.EmployeeID)

                        rd = cmd.ExecuteReader

                        If Not rd.Read Then

                            If rd.IsClosed = False Then
                                rd.Close()
                            End If

                            rd = Nothing
                            cmd = Nothing
                            ' The refusal text is built from the custom labels for project, budget
                            ' and employee.
                            rtnMessage = "You are not allowed to record time against this " & gs_Project_CusLabels(0)

                            rtnMessage += ". REASON: The " & gs_Project_CusLabels(0) & " has a " & gs_Budget_Cuslabels(0)
                            rtnMessage += " associated to it. Also, the " & gs_Project_CusLabels(0) & " settings have been "

                            rtnMessage += "restricted to time entry to those " & gs_Employee_CusLabels(0) & " who are listed "
                            rtnMessage += "in the budget. Your " & gs_Employee_CusLabels(0) & " id is not a part of that budget and therefore is restricted."

                            rtn = False
                            GoTo returnPart

                        End If

                        rd.Close()

                    End If

                    ' Closes whichever reader is still open after either lookup path.
                    If Not rd.IsClosed = True Then rd.Close()

                    rd = Nothing
                    cmd = Nothing

                End If

                ' The description is assigned only when the min-hours right holds, and it is cut
                ' to 100 characters.
                If bCheckMinHoursPrivs Then
                    If Not pTEDescription = String.Empty Then
                        If pTEDescription.Length > 100 Then
                            pTEDescription = pTEDescription.Substring(0, 100)
                        End If
                    End If
                    objTE.Description = pTEDescription

                End If

                objTE.GeneralTimeEntry = New GeneralTimeEntry(cnGlobal)
                objTE.GetCorrectRates = New RatesForTimeEntry(cnGlobal)


                objTE.IsOverTime = False

                'Always set to zero.
                objTE.ExtraWork = 0

                objTE.ExpenseAccountID = sExpenseAccountID
                objTE.IncomeAccountID = lIncomeAccountID
                ' The activity's billable flag is the default; a control row found below can
                ' override it.
                objTE.Billable = CInt(objTE.ActivityTable.Rows(0)("ActivityBillable"))

                ' Without memo rights, the override comes from the logged-in user's
                ' EmployeeControl row (gs_UserID, not pEmployee); otherwise it comes from the
                ' project's ProjectControl row.
                If Not bEditTEMemo Then
                    sSQL = "SELECT Billable FROM EmployeeControl WHERE ControlType=2 AND EmployeeID ='" & _
                                                        Replace(gs_UserID, "'", "''") & "' AND ControlID = '" & Replace(pActivity, "'", "''") & "';"
                Else
                    sSQL = "SELECT Billable FROM ProjectControl WHERE ControlType=2 AND ProjectID ='" & _
                                                        Replace(pProject, "'", "''") & "' AND ControlID = '" & Replace(pActivity, "'", "''") & "';"

                End If

                sTaxable1 = gf_ExecuteQueryScalar(sSQL, cnGlobal, False)

                ' No row leaves the activity default; "0" clears billable, and any other value
                ' sets it to -1.
                If Not sTaxable1 = "" Then
                    If sTaxable1 = "0" Then
                        objTE.Billable = CInt("0")
                    Else
                        objTE.Billable = CInt("-1")
                    End If
                End If

                objTE.Tax1 = 0.0#
                objTE.Tax2 = 0.0#
                objTE.Tax3 = 0.0#


                ' Start and stop are both today at 8:00 AM, whatever pDate is.
                objTE.StartTime = CDate(Now.ToShortDateString & " 8:00 AM")

                objTE.StopTime = CDate(Now.ToShortDateString & " 8:00 AM")

                ' A blank memo leaves the object's memo untouched.
                If Not pMemo = "" Then
                    objTE.Memo = pMemo


                End If
                objTE.ShowMemoOnInvoice = bMemoOnInvoices
                objTE.ShowMemoOnJournal = bMemoOnJournal

                ' Only the "ENT" flavor copies the activity's Other1–Other3 fields.
                If gs_ProdFlavor = "ENT" Then
                    objTE.Other1 = objTE.ActivityTable.Rows(0)("Other1") & ""
                    objTE.Other2 = objTE.ActivityTable.Rows(0)("Other2") & ""
                    objTE.Other3 = objTE.ActivityTable.Rows(0)("Other3") & ""
                End If


                ' The flag is passed as the string "True" or "False".
                objTE.EvaluateTEBillableOnly = CStr(bEvalTEBillableHrsOnly)

                ' The same hours go into both aHours and TEHours.
                If pHours <> "" Then
                    objTE.aHours = CDbl(pHours)
                    objTE.TEHours = CDbl(pHours)

                End If

                objTE.MinimumTimeIncrement = CDec(cMinIncr)
                objTE.ApplyTimeIncrToBHrsOnly = bBHonly

                objTE.IsApproved = 0


                ' Wrapping pDate in "#" makes CDate read it as a VB date literal.
                objTE.TEDate = CDate("#" & pDate & "#")
                objTE.ApprovalStatus = 0

                br = objTE.InsertTimeEntry()

                ' The object's message replaces rtnMessage, whether the insert succeeded or not.
                rtnMessage = objTE.ReturnMessage

                ' A log line is written even when the insert fails, with fields joined by "~" and
                ' Chr(246) separators.
                WriteToEventLogFile(gs_UserID & "~" & Chr(246) & "~Time Entry ~" & Chr(246) & "~New~" & Chr(246) & "~" & _
                        CStr(objTE.TEDate) & ":" & objTE.EmployeeID & ":" & objTE.ProjectID & ":" & objTE.ActivityID & ":" & CStr(objTE.TEHours))


                rtn = br



            End If
        End If
' Every GoTo rejection lands here with rtn still False.
returnPart:
        Return rtn
    End Function
End Class
