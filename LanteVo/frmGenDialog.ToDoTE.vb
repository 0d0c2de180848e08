' Collects and saves one time entry from a to-do dialog. Three drop-down grids pick the employee,
' project and activity, and text boxes hold hours, description and memo. Choosing a project
' reloads the employee and activity lists through the two fp_ToDoTE_cmb loaders, which narrow each
' list by user security settings and by the project's control and budget rules;
' fp_ToDoTE_cmbProjectID fills the project list itself. Each loader builds SQL text with single
' quotes doubled and binds the result to its combo's DataSource. fp_ToDoTESave checks the fields
' in a fixed order, stops at the first gap, and closes the form with OK only after a successful
' save.
Option Strict Off
Option Explicit On
Partial Public Class frmGenDialog
	Inherits System.Windows.Forms.Form

#Region "Function"
    ''' <summary>
    ''' Validates the dialog, then hands the values to saveNewTimeEntry. Every failed check shows a
    ''' message, focuses the offending control and jumps to Cleanup, so nothing is saved.
    ''' </summary>
    Private Sub fp_ToDoTESave()
        Dim lb_RetVal As Boolean
        Dim ls_ErrMsg As String

        ' The shared Validated handler is run by hand on all three combos. Any typed text that
        ' matches no row is cleared before the emptiness checks below, whether or not the
        ' controls' own Validated events have fired.
        Call cmbToDoTEEmployeeID_Validated(cmbToDoTEEmployeeID, New System.EventArgs())
        Call cmbToDoTEEmployeeID_Validated(cmbToDoTEProjectID, New System.EventArgs())
        Call cmbToDoTEEmployeeID_Validated(cmbToDoTEActivityID, New System.EventArgs())

        ' Appending "" turns a Nothing value into an empty string, so an unset combo fails this
        ' comparison instead of throwing. The checks form one ElseIf chain, so only the first
        ' problem is reported.
        If cmbToDoTEEmployeeID.Value & "" = "" Then
            MessageBox.Show("Please select " & gs_Employee_CusLabels(0) & " first.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            cmbToDoTEEmployeeID.Focus()
            GoTo Cleanup
        ElseIf cmbToDoTEProjectID.Value & "" = "" Then
            MessageBox.Show("Please select " & gs_Project_CusLabels(0) & " first.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            cmbToDoTEProjectID.Focus()
            GoTo Cleanup
        ElseIf cmbToDoTEActivityID.Value & "" = "" Then
            MessageBox.Show("Please select " & gs_ActivityCode_CusLabels(0) & " first.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            cmbToDoTEActivityID.Focus()
            GoTo Cleanup
        ElseIf txtToDoTEHours.Text & "" = "" Then
            MessageBox.Show("Please enter hours first.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            txtToDoTEHours.Focus()
            GoTo Cleanup
        ElseIf Not IsNumeric(txtToDoTEHours.Text & "") Then
            MessageBox.Show("Please enter hours in number.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            txtToDoTEHours.Focus()
            txtToDoTEHours.SelectAll()
            GoTo Cleanup
        ElseIf txtToDoTEDescription.Text & "" = "" Then
            MessageBox.Show("Please enter description first.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            txtToDoTEDescription.Focus()
            GoTo Cleanup
        ElseIf txtToDoTEMemo.Text.Trim = "" Then
            Dim ls_Sql As String = "SELECT TEMemoRequired FROM Project WHERE ProjectID = '" & Replace(cmbToDoTEProjectID.Text, "'", "''") & "';"
            ' A nonzero TEMemoRequired on the selected project blocks the save. A zero means a
            ' blank memo is allowed through.
            Dim li_MemoRequired As Integer = gf_ExecuteQueryScalar(ls_Sql, Nothing, True)
            If li_MemoRequired <> 0 Then
                Dim ls_MsgToDisplay As String
                ls_MsgToDisplay = "Time entry was not saved because the " & gs_Project_CusLabels(0) & " setting " & vbCrLf
                ls_MsgToDisplay = ls_MsgToDisplay & "requires a memo for each time entry. "
                MessageBox.Show(ls_MsgToDisplay, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                GoTo Cleanup
            End If
        End If

        ' The combos' displayed Text is passed rather than their Value. The date goes as a
        ' culture-formatted string. The memo is sent as RTF only when its plain text is non-empty,
        ' so a blank memo arrives as "" rather than as empty RTF markup. ls_ErrMsg comes back
        ' holding any message from the save.
        lb_RetVal = saveNewTimeEntry(dtpToDoTEDate.Value.ToString,
                                    txtToDoTEHours.Text,
                                    cmbToDoTEActivityID.Text,
                                    cmbToDoTEEmployeeID.Text,
                                    cmbToDoTEProjectID.Text,
                                    txtToDoTEDescription.Text, If(txtToDoTEMemo.Text <> "", txtToDoTEMemo.Rtf, ""), ls_ErrMsg)

        ' Any message from the save is shown, even on failure, and the generic success text is
        ' replaced with the custom label. The dialog closes only when lb_RetVal is True. A False
        ' result with no message leaves it open without any notice.
        If ls_ErrMsg & "" <> "" Then
            ' Trim lets a success text with stray spaces still match and be relabelled.
            If ls_ErrMsg.Trim = "Data saved successfully." Then
                ls_ErrMsg = gs_TimeEntry_CusLabels(0) & " saved successfully."
            End If
            MessageBox.Show(ls_ErrMsg, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            If lb_RetVal Then
                DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        ElseIf lb_RetVal Then
            MessageBox.Show(gs_TimeEntry_CusLabels(0) & " saved successfully.", My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
Cleanup:
    End Sub
    ''' <summary>
    ''' Fills the employee combo. Either it restricts the list to the current user (and possibly
    ''' their reports), or, for a given project, to that project's controlled employees or budget
    ''' employees. Only employees with Status 'Active' are ever listed.
    ''' </summary>
    Private Function fp_ToDoTE_cmbEmployeeID(Optional ByVal pProjectID As String = "") As Boolean
        Dim ls_Sql As String
        Dim ls_WhereClause As String
        Dim lb_GeneralSecurityUseProjectMgr As Boolean
        Dim lb_EmployeeSec As Boolean
        Dim lb_EmployeeMgrSec As Boolean
        Dim ls_ProjectBudgetID As String

        ' A missing GENERAL/CMPT setting reads as False, so project-manager limiting is off by
        ' default.
        lb_GeneralSecurityUseProjectMgr = CBool(gf_GetSettings("GENERAL", "CMPT", "String", CStr(False)))
        lb_EmployeeMgrSec = True
        lb_EmployeeSec = True

        ' Both security flags start True, so a SUPERVISOR user, or any user when security is off,
        ' is never limited by them. Otherwise a 0 in slot 4 or slot 18 turns the matching flag
        ' off.
        If gb_SecurityOn And gs_UserID <> "SUPERVISOR" Then
            If gi_TimeEntrySec(4) = 0 Then
                lb_EmployeeSec = False
            Else
                lb_EmployeeSec = True
            End If

            If gi_TimeEntrySec(18) = 0 Then
                lb_EmployeeMgrSec = False
            Else
                lb_EmployeeMgrSec = True
            End If
        End If

        Dim ls_RetVal As String

        Try
            ' WHERE 1=1 lets every later filter start with AND, whichever branches add to it.
            ls_Sql = "SELECT EmployeeID, EmpFName, EmpLName, EmpTitle, IsSub FROM Employee WHERE 1=1 "
            ' Example: with CMPT off, slot 4 = 0 and slot 18 = 1, the clause becomes (EmployeeID =
            ' user OR EmpManager = user). With CMPT on, only the user's own row is listed, because
            ' the manager part is skipped.
            If lb_GeneralSecurityUseProjectMgr Or lb_EmployeeSec = False Then
                ls_WhereClause = " AND (EmployeeID = '" & Replace(gs_UserID, "'", "''") & "' "
                If Not lb_GeneralSecurityUseProjectMgr And lb_EmployeeMgrSec Then
                    ls_WhereClause = ls_WhereClause & " OR Employee.EmpManager = '" & Replace(gs_UserID, "'", "''") & "' "
                End If
                ls_WhereClause = ls_WhereClause & ")"
            Else
                If pProjectID = "" Then
                    ls_WhereClause = ""
                Else
                    ' A nonzero ProjectControlOff leaves ls_RetVal empty, which skips the
                    ' control-list filter and goes on to the budget test.
                    If gf_ExecuteQueryScalar("SELECT ProjectControlOff FROM Project WHERE ProjectID='" & Replace(pProjectID, "'", "''") & "'", cnGlobal, True) <> "0" Then
                        ls_RetVal = ""
                    Else
                        ls_RetVal = "SELECT Count(ProjectID) FROM ProjectControl "
                        ls_RetVal = ls_RetVal & "WHERE ProjectID = '" & Replace(pProjectID, "'", "''") & "' AND "
                        ls_RetVal = ls_RetVal & "ControlType = 1;"
                        ls_RetVal = gf_ExecuteQueryScalar(ls_RetVal, Nothing, False)
                    End If

                    ' The count of type-1 control rows decides the filter. For example, a count of
                    ' "3" limits the list to those controlled employees, while "0" or "" falls
                    ' through to the budget rule.
                    If ls_RetVal <> "" And ls_RetVal <> "0" Then
                        ls_WhereClause = " AND EmployeeID IN(SELECT ControlID FROM ProjectControl WHERE ProjectControl.ProjectID='" & Replace(pProjectID, "'", "''") & "' AND ProjectControl.ControlType=1) "
                    ElseIf gf_ExecuteQueryScalar("SELECT Use_EmpfromBudgetOnly FROM Project WHERE ProjectID='" & Replace(pProjectID, "'", "''") & "'", cnGlobal, True) <> "0" Then
                        ls_ProjectBudgetID = gf_ExecuteQuery("SELECT BudgetID FROM Project WHERE ProjectID='" & Replace(pProjectID, "'", "''") & "'", cnGlobal)
                        If ls_ProjectBudgetID <> "" Then
                            ls_WhereClause = " AND ((EmployeeID IN(SELECT DISTINCT EmployeeID FROM BudgetActivity WHERE"
                            ls_WhereClause = ls_WhereClause & " BudgetID = '" & Replace(ls_ProjectBudgetID, "'", "''") & "')) OR (EmployeeID IN(SELECT "
                            ls_WhereClause = ls_WhereClause & "EmployeeGroupDetail.EmployeeID FROM BudgetActivity INNER JOIN EmployeeGroupDetail "
                            ls_WhereClause = ls_WhereClause & "ON BudgetActivity.EGID = EmployeeGroupDetail.EGID WHERE "
                            ls_WhereClause = ls_WhereClause & "BudgetActivity.BudgetID = '" & Replace(ls_ProjectBudgetID, "'", "''") & "')))"
                        End If
                    End If
                End If
            End If

            ' If no branch set ls_WhereClause it is still Nothing, which VB concatenates as an
            ' empty string, so only the Active filter applies.
            ls_Sql = ls_Sql & ls_WhereClause & " AND Employee.Status = 'Active'"

            cmbToDoTEEmployeeID.DataSource = gf_GetDataTable(ls_Sql, cnGlobal)
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Function

    ''' <summary>
    ''' Fills the activity combo, either from the user's own activity controls or from the project's
    ''' activity controls or budget. The final filter keeps only rows where IsInActive is 0 or NULL.
    ''' </summary>
    Private Function fp_ToDoTE_cmbActivityID(Optional ByVal pProjectID As String = "") As Boolean
        Dim lb_EnforceSecurity As Boolean = True
        ' lb_EnforceSecurity ends False only when security is on, the user is not SUPERVISOR,
        ' there are at least 5 paid users and slot 22 is not 1. False is the case that limits the
        ' list.
        If gb_SecurityOn And gs_UserID <> "SUPERVISOR" Then
            'Less than 5 paid user --> no security
            If gvi_NumOfPaidUsers < 5 Then
                lb_EnforceSecurity = True
            ElseIf gi_TimeEntrySec(22) = 1 Then
                'Activity security is OPEN
                lb_EnforceSecurity = True
            Else
                'Activity security is CLOSE
                lb_EnforceSecurity = False
            End If
        End If

        Dim ls_Sql As String
        Dim ls_WhereClause As String
        Dim ls_tmp As String
        Dim ls_ProjectBudgetID As String

        Try
            ls_Sql = "SELECT ActivityID, ActivityDescription, ActivityBillable, AC_MinHours FROM Activity "

            If Not lb_EnforceSecurity Then
                ls_Sql = ls_Sql & " WHERE Activity.ActivityID IN "
                ls_Sql = ls_Sql & " (SELECT ControlID FROM EmployeeControl WHERE ControlType=2 AND EmployeeID = '" & Replace(gs_UserID, "'", "''") & "') "
                ' ls_Sql already holds a WHERE here, so a single space is stored instead of "".
                ' That makes the final line pick " AND " rather than add a second WHERE.
                ls_WhereClause = " "
            ElseIf pProjectID = "" Then
                ls_WhereClause = ""
            Else
                'If user select one project. This project has checked Security pass down the control ID
                If gf_ExecuteQueryScalar("SELECT ProjectControlOff FROM Project WHERE ProjectID='" & Replace(pProjectID, "'", "''") & "'", cnGlobal, True) <> "0" Then
                    ls_tmp = ""
                Else
                    ls_tmp = "SELECT Count(ProjectID) FROM ProjectControl "
                    ls_tmp = ls_tmp & "WHERE ProjectID = '" & Replace(pProjectID, "'", "''") & "' AND "
                    ls_tmp = ls_tmp & "ControlType = 2;"
                    ls_tmp = gf_ExecuteQueryScalar(ls_tmp, Nothing, False)
                End If
                ' A nonzero type-2 control count restricts activities to the project's control
                ' list. Otherwise the budget setting is tried next.
                If ls_tmp <> "" And ls_tmp <> "0" Then
                    ls_WhereClause = " WHERE (IsInActive = 0 OR IsInActive IS NULL) AND ActivityID IN(SELECT ControlID FROM ProjectControl WHERE ProjectControl.ProjectID='" & Replace(pProjectID, "'", "''") & "' AND ProjectControl.ControlType=2) "
                ElseIf gf_ExecuteQueryScalar("SELECT Use_ACfromBudgetOnly FROM Project WHERE ProjectID='" & Replace(pProjectID, "'", "''") & "'", cnGlobal, True) <> "0" Then
                    ls_ProjectBudgetID = gf_ExecuteQuery("SELECT BudgetID FROM Project WHERE ProjectID='" & Replace(pProjectID, "'", "''") & "'", cnGlobal)
                    If ls_ProjectBudgetID <> "" Then
                        ls_WhereClause = " WHERE (IsInActive = 0 OR IsInActive IS NULL) AND (ActivityID IN(SELECT DISTINCT ActivityID FROM BudgetActivity WHERE"
                        ls_WhereClause = ls_WhereClause & " BudgetID = '" & Replace(ls_ProjectBudgetID, "'", "''") & "')) OR (ActivityID IN(SELECT "
                        ls_WhereClause = ls_WhereClause & "ActivityGroupDetail.ActivityID FROM BudgetActivity INNER JOIN ActivityGroupDetail "
                        ls_WhereClause = ls_WhereClause & "ON BudgetActivity.AGID = ActivityGroupDetail.AGID WHERE "
                        ls_WhereClause = ls_WhereClause & "BudgetActivity.BudgetID = '" & Replace(ls_ProjectBudgetID, "'", "''") & "'))"
                    End If
                End If
            End If

            ' Example: with no project and no user limit, ls_WhereClause is "", so this appends "
            ' WHERE (IsInActive = 0 ...)". When the clause is Nothing it also compares equal to ""
            ' and gets WHERE. Any other clause gets AND.
            ls_Sql = ls_Sql & ls_WhereClause & If(ls_WhereClause = "", " WHERE ", " AND ") & " (IsInActive = 0 OR IsInActive IS NULL) "
            cmbToDoTEActivityID.DataSource = gf_GetDataTable(ls_Sql, cnGlobal)
        Catch ex As Exception
            MessageBox.Show(ex.Message & vbCrLf & ex.StackTrace)
        End Try

    End Function

    ''' <summary>
    ''' Loads open projects into the project combo, ordered by ProjectID. It can limit them to
    ''' projects assigned to the user through EmployeeControl type 1, or to projects the user
    ''' manages.
    ''' </summary>
    Private Sub fp_ToDoTE_cmbProjectID()
        Dim ls_Sql As String
        Dim lb_EnforceSecurity As Boolean
        Dim lb_EnforceSecurityMgr As Boolean

        lb_EnforceSecurity = True
        lb_EnforceSecurityMgr = False

        If gb_SecurityOn And gs_UserID <> "SUPERVISOR" Then
            If gvi_NumOfPaidUsers < 5 Then
                'Less than 5 paid user --> no security
                'We know this customer will never need to be concerned with user-level security
                'so we are going to let them open everything regardless of security setting.
                lb_EnforceSecurity = True   'even though lb_enforce implies higher security, in this case
                'it is really saying that they lack the ability to disable security.
            ElseIf gi_TimeEntrySec(22) = 1 Then
                'case: security is permanently enabled, but user level security is off in time entry screen
                lb_EnforceSecurity = True
            Else
                lb_EnforceSecurity = False
            End If
            ' Manager limiting comes from slot 38 and is set only inside the security branch, so
            ' SUPERVISOR, or running with security off, keeps it False.
            If gi_TimeEntrySec(38) = 1 Then
                lb_EnforceSecurityMgr = True
            Else
                lb_EnforceSecurityMgr = False
            End If
        End If

        Dim strKey As String

        strKey = "SELECT ProjectID, ProjectName, ClientID FROM Project WHERE 1=1 "
        If Not lb_EnforceSecurity Then

            strKey = strKey & " AND Project.ProjectID IN "
            strKey = strKey & " (SELECT ControlID FROM EmployeeControl WHERE ControlType=1 AND EmployeeID = '" & Replace(gs_UserID, "'", "''") & "') "

        End If

        ' Projects whose status is Canceled, Completed, Inactive, Hold or Main are always left
        ' out. Any other status, including NULL handling as the database applies it to <>, decides
        ' what remains.
        strKey = strKey & " AND (Project.ProjectStatus <> 'Canceled' AND Project.ProjectStatus <> 'Completed' AND Project.ProjectStatus <> 'Inactive' AND Project.ProjectStatus <> 'Hold' and Project.ProjectStatus <> 'Main') "

        'Possible problem arises if the user's Project Manager security is defined and Project Manager security is to be enforced.
        'This condition will apply the additional project project manager security at the project level so that project managers will
        'never be able to see a project in which they aren't assigned as the project manager.
        If lb_EnforceSecurity And lb_EnforceSecurityMgr Then
            ' This filter applies only together with lb_EnforceSecurity True. A user already
            ' limited by EmployeeControl never gets the manager filter as well.
            strKey = strKey & " AND Project.EmployeeID = '" & Replace(gs_UserID, "'", "''") & "'"
        End If
        strKey = strKey & " ORDER BY Project.ProjectID; "
        cmbToDoTEProjectID.DataSource = gf_GetDataTable(strKey, cnGlobal)

    End Sub

#End Region


	''' <summary>
	''' Sets column order, captions and widths for the project drop-down, and labels ClientID with
	''' the custom client label. The shared layout and colour helpers then run with fixed arguments.
	''' </summary>
	Private Sub cmbToDoTEProjectID_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbToDoTEProjectID.InitializeLayout
		With e.Layout.Bands(0)
			.Columns("ProjectID").Header.VisiblePosition = 0
            .Columns("ProjectID").Header.Caption = "ID"
            .Columns("ProjectID").Width = 100
            .Columns("ProjectName").Header.VisiblePosition = 1
            .Columns("ProjectName").Header.Caption = "Name"
            .Columns("ProjectName").Width = 150
            .Columns("ClientID").Header.VisiblePosition = 4
            .Columns("ClientID").Header.Caption = gs_Client_CusLabels(0) & " ID"
        End With

        Call gp_SetGridlayout(e, False)


        Call gp_SetColorScheme(sender, False, False, True, True, 10, 0)

    End Sub

    ''' <summary>
    ''' Arranges the five employee columns left to right and shows IsSub as a narrow check box.
    ''' </summary>
    Private Sub cmbToDoTEEmployeeID_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbToDoTEEmployeeID.InitializeLayout
        With e.Layout.Bands(0)
            .Columns("EmployeeID").Header.VisiblePosition = 0
            .Columns("EmployeeID").Header.Caption = "ID"
            .Columns("EmployeeID").Width = 100

            .Columns("EmpFName").Header.VisiblePosition = 1
            .Columns("EmpFName").Header.Caption = "First Name"
            .Columns("EmpFName").Width = 100

            .Columns("EmpLName").Header.VisiblePosition = 2
            .Columns("EmpLName").Header.Caption = "Last Name"
            .Columns("EmpLName").Width = 100

            .Columns("EmpTitle").Header.VisiblePosition = 3
            .Columns("EmpTitle").Header.Caption = "Title"
            .Columns("EmpTitle").Width = 100

            .Columns("IsSub").Header.VisiblePosition = 4
            .Columns("IsSub").Header.Caption = "Sub"
            .Columns("IsSub").Width = 40
            .Columns("IsSub").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.CheckBox
        End With

        Call gp_SetGridlayout(e, False)

        Call gp_SetColorScheme(sender, False, False, True, True, 10, 0)

    End Sub

    ''' <summary>
    ''' Shows ID, description and a Billable check box. AC_MinHours is kept hidden because the
    ''' RowSelected handler still reads it. Unlike the other two layouts, this one does not call
    ''' gp_SetGridlayout.
    ''' </summary>
    Private Sub cmbToDoTEActivityID_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles cmbToDoTEActivityID.InitializeLayout

        With e.Layout.Bands(0)
            .Columns("ActivityID").Header.Caption = "ID"
            .Columns("ActivityID").Header.VisiblePosition = 0
            .Columns("ActivityID").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
            .Columns("ActivityID").Width = 100

            .Columns("ActivityDescription").Header.Caption = "Description"
            .Columns("ActivityDescription").Header.VisiblePosition = 1
            .Columns("ActivityDescription").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Left
            .Columns("ActivityDescription").Width = 200

            .Columns("ActivityBillable").Header.Caption = "Billable"
            .Columns("ActivityBillable").Header.Appearance.TextHAlign = Infragistics.Win.HAlign.Center
            .Columns("ActivityBillable").Header.VisiblePosition = 2
            .Columns("ActivityBillable").Width = 50
            .Columns("ActivityBillable").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.CheckBox

            .Columns("AC_MinHours").Hidden = True
        End With

        Call gp_SetColorScheme(sender, False, False, True, True, 10, 0)

    End Sub
    ''' <summary>
    ''' One handler serves key presses in all three combos and passes them to gp_ddkeyup with True.
    ''' </summary>
    Private Sub cmbToDoTEProjectID_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmbToDoTEProjectID.KeyDown, cmbToDoTEEmployeeID.KeyDown, cmbToDoTEActivityID.KeyDown

        Call gp_ddkeyup(e, sender, True)

    End Sub

    ''' <summary>
    ''' Picking an activity overwrites the hours box with that activity's minimum hours. A DBNull
    ''' value becomes "", which the save then rejects as missing hours.
    ''' </summary>
    Private Sub cmbToDoTEActivityID_RowSelected(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.RowSelectedEventArgs) Handles cmbToDoTEActivityID.RowSelected
        If Not cmbToDoTEActivityID.SelectedRow Is Nothing Then
            txtToDoTEHours.Text = cmbToDoTEActivityID.SelectedRow.Cells("AC_MinHours").Value.ToString
        End If
    End Sub

    ''' <summary>
    ''' The handler is shared by all three combos and uses late binding on sender, which Option
    ''' Strict Off permits. Text left without a matching row is cleared, so only list items survive.
    ''' </summary>
    Private Sub cmbToDoTEEmployeeID_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbToDoTEProjectID.Validated, cmbToDoTEEmployeeID.Validated, cmbToDoTEActivityID.Validated
        If sender.SelectedRow Is Nothing Then
            sender.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' The employee and activity lists are rebuilt for the newly chosen project. Entries no longer
    ''' in those lists are then blanked, which keeps a stale selection from reaching fp_ToDoTESave.
    ''' </summary>
    Private Sub cmbToDoTEProjectID_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbToDoTEProjectID.ValueChanged
        Call fp_ToDoTE_cmbEmployeeID(CStr(cmbToDoTEProjectID.Text & ""))
        Call fp_ToDoTE_cmbActivityID(CStr(cmbToDoTEProjectID.Text & ""))
        If cmbToDoTEEmployeeID.IsItemInList = False Then cmbToDoTEEmployeeID.Text = ""
        If cmbToDoTEActivityID.IsItemInList = False Then cmbToDoTEActivityID.Text = ""
    End Sub

End Class
