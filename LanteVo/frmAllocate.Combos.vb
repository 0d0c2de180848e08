' Applies the user's permission settings to the allocation form and fills its project, employee
' and item drop-downs from the database. fp_SetSecurity turns the global permission array into
' form flags, toolbar states and grid add/delete settings. fb_RestrictToManager and
' fb_SkipEmployeeControl are read later by the query builders, so security has to be applied
' before the combos are filled for those filters to apply. The top combo lists either projects or
' employees and employee groups, headed by an add-new placeholder row, while fp_fillGridCombos
' fills the grid's item, employee and project drop-downs for the current view. On activation the
' form rebuilds only the lists whose source tables changed since its last refresh, then selects
' any record just created through quick add; on close it saves its settings.
#Region " Imports "

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinCalcManager
Imports Infragistics.Win.UltraWinSchedule
#End Region


Imports BQClientWiz2013
Partial Public Class frmAllocate
    Inherits System.Windows.Forms.Form

#Region " Private Members "

#End Region

#Region " Security "

    ''************************************************************************************
    ''' <summary>
    ''' Sets Security
    ''' </summary>
    ''' <remarks></remarks>
    ''************************************************************************************
    Private Sub fp_SetSecurity()
        ' Any exception goes to gp_ExceptionHandler, so flags already assigned keep their new
        ' values and later ones keep their old values.
        Try

            ' A supervisor login or disabled security returns here, so no flag, tool or grid
            ' setting is changed and all keep whatever values they already had.
            If gb_SecurityOn = False Or gs_UserID.Trim().ToUpper() = "SUPERVISOR" Then Return

            ' Index 0 of the permission array controls read access. A zero shows the permissions
            ' message and clears only fbAllowRead; every other flag and tool is left as it was.
            If gi_AllocateHoursUnits(0) = 0 Then
                MessageBox.Show(My.Resources.MsgPermissions, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                fbAllowRead = False
            Else
                fbAllowRead = True

                ' These blanket grants are a baseline only; each of these flags is set again by
                ' one of the index checks below, so the final values always come from the array.
                fbAllowUpdate = True
                fbAllowDelete = True
                fbAllowAddNew = True

                fbAllowAccessAllAllocation = True
                fbAllowUpdatePercentComplete = True
                fbAllowUpdateMemo = True
                fbAllowAccessNotifications = True

                ' Index 1 controls adding: the add and budget tools and the grid's fixed add row
                ' on top are switched on or off together.
                If gi_AllocateHoursUnits(1) = 1 Then
                    'Add
                    TB.Tools("kAddNew").SharedProps.Enabled = True
                    TB.Tools("kBudget").SharedProps.Enabled = True
                    gridEmployeeProjectData.DisplayLayout.Bands(0).Override.AllowAddNew = AllowAddNew.FixedAddRowOnTop
                    fbAllowAddNew = True
                Else
                    'Add
                    TB.Tools("kAddNew").SharedProps.Enabled = False
                    TB.Tools("kBudget").SharedProps.Enabled = False
                    fbAllowAddNew = False
                    gridEmployeeProjectData.DisplayLayout.Bands(0).Override.AllowAddNew = AllowAddNew.No
                End If

                ' Index 2 affects only the update flag; no tool or grid setting depends on it
                ' here.
                If gi_AllocateHoursUnits(2) = 1 Then
                    'Update
                    fbAllowUpdate = True
                Else
                    fbAllowUpdate = False
                End If

                ' Index 3 controls deleting in both places it can happen, the grid band and the
                ' delete tool.
                If gi_AllocateHoursUnits(3) = 1 Then
                    'Delete
                    gridEmployeeProjectData.DisplayLayout.Bands(0).Override.AllowDelete = DefaultableBoolean.True
                    TB.Tools("kDelete").SharedProps.Enabled = True
                    fbAllowDelete = True
                Else
                    gridEmployeeProjectData.DisplayLayout.Bands(0).Override.AllowDelete = DefaultableBoolean.False
                    TB.Tools("kDelete").SharedProps.Enabled = False
                    fbAllowDelete = False
                End If

                ' Index 4 switches printing and sending e-mail together, so one cannot be allowed
                ' without the other.
                If gi_AllocateHoursUnits(4) = 1 Then
                    'Print
                    TB.Tools("kPrint").SharedProps.Enabled = True
                    TB.Tools("kSendEmail").SharedProps.Enabled = True
                Else
                    TB.Tools("kPrint").SharedProps.Enabled = False
                    TB.Tools("kSendEmail").SharedProps.Enabled = False
                End If

                ' This index has inverted meaning: 0 restricts project lists to projects managed
                ' by the current user, and any other value lifts the restriction. For example, a
                ' value of 1 sets fb_RestrictToManager to False.
                If gi_AllocateHoursUnits(5) = 0 Then
                    'RestrictToManager
                    fb_RestrictToManager = True
                Else
                    fb_RestrictToManager = False
                End If

                ' This value can be overridden by the paid-user check below, so the order of these
                ' two steps matters.
                If gi_AllocateHoursUnits(6) = 1 Then
                    'Skip employee control.
                    fb_SkipEmployeeControl = True
                Else
                    fb_SkipEmployeeControl = False
                End If

                If gi_AllocateHoursUnits(7) = 1 Then
                    'Access all allocations.
                    fbAllowAccessAllAllocation = True
                Else
                    fbAllowAccessAllAllocation = False
                End If

                If gi_AllocateHoursUnits(8) = 1 Then
                    'Update Percentage complete.
                    fbAllowUpdatePercentComplete = True
                Else
                    fbAllowUpdatePercentComplete = False
                End If

                If gi_AllocateHoursUnits(9) = 1 Then
                    'Update Memo.
                    fbAllowUpdateMemo = True
                Else
                    fbAllowUpdateMemo = False
                End If

                If gi_AllocateHoursUnits(10) = 1 Then
                    'Access Notification.
                    fbAllowAccessNotifications = True
                Else
                    fbAllowAccessNotifications = False
                End If

                ' With fewer than five paid users all four skip flags are forced True, whatever
                ' the arrays hold. For example, with 3 paid users an index 6 value of 0 is ignored
                ' and fb_SkipEmployeeControl still ends up True.
                If gvi_NumOfPaidUsers < 5 Then
                    fb_SkipEmployeeControl = True
                    fb_SkipActivityEmployeeControl = True
                    fb_SkipExpenseEmployeeControl = True
                    fb_SkipProjectEmployeeControl = True
                Else
                    ' CBool treats any non-zero value as True, while the project flag just below
                    ' needs exactly 1. For example, a value of 2 at index 11 sets the activity
                    ' flag, but 2 at project index 14 leaves the project flag False.
                    fb_SkipActivityEmployeeControl = CBool(gi_ActivitySec(11))
                    fb_SkipExpenseEmployeeControl = CBool(gi_ExpenseCodeSec(11))
                    If gi_ProjectSec(14) = 1 Then
                        fb_SkipProjectEmployeeControl = True
                    Else
                        fb_SkipProjectEmployeeControl = False
                    End If
                End If

                ' Runs only on the permitted path, after every tool's enabled state has been
                ' decided.
                gp_HideToolBarTools(TB, False)
            End If
        Catch ex As Exception
            gp_ExceptionHandler(ex, False, False)
        End Try

    End Sub

#End Region

#Region " Form functions "
    ''************************************************************************************
    ''' <summary>
    ''' Fill Employee Project Combo.
    ''' </summary>
    ''' <remarks></remarks>
    ''************************************************************************************
    Private Sub fp_FillEmpPrjCombo(Optional ByVal lb_Employee As Boolean = False)
        ' lb_Employee selects the list: False loads projects, True loads employees and groups,
        ' with vendors included when the Show Vendors box is ticked. Any exception is caught and
        ' ignored, so on failure the combo keeps whatever state the failing step left it in.
        Try
            Dim f_dt As DataTable
            If lb_Employee = False Then
                f_dt = ff_GetProjectTable()
            Else
                f_dt = ff_GetEmployeeTable(chkShowVendors.Checked)
            End If
            With cmbEmpPrj
                ' Clearing the data source first detaches the previous table before the new one is
                ' bound. If the getter returned Nothing after an error, the combo stays empty.
                .DataSource = Nothing
                .DataSource = f_dt
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''************************************************************************************
    ''' <summary>
    ''' Function to get project table
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''************************************************************************************
    Private Function ff_GetProjectTable() As DataTable
        Try
            Dim f_dt As New DataTable
            ' Only active projects are listed, with ProjectID and ProjectName returned as ID and
            ' Name so the combo uses the same column names as the employee table.
            Dim ls_SQLString As String = "SELECT ProjectID as ID, ProjectName as Name, EmployeeID AS ProjectManager, 0 as IsGroup FROM Project WHERE ProjectStatus = 'Active' "
            ' Manager restriction keeps only projects whose EmployeeID is the logged-in user.
            ' Doubling apostrophes keeps an ID such as O'Neil from ending the SQL string literal
            ' early.
            If fb_RestrictToManager = True Then
                ls_SQLString = ls_SQLString & " AND EmployeeID = '" & Replace(gs_UserID, "'", "''") & "' "
            End If
            ' Unless employee control is skipped, the list is limited to projects linked to the
            ' user through EmployeeControl rows with ControlType 1.
            If fb_SkipEmployeeControl = False Then
                ls_SQLString = ls_SQLString & " AND (ProjectID IN(SELECT ControlID FROM EmployeeControl WHERE ControlType=1 AND EmployeeID = '" & Replace(gs_UserID, "'", "''") & "')) "
            End If
            ls_SQLString = ls_SQLString & " ORDER BY ProjectID ASC;"
            f_dt = gf_GetDataTable(ls_SQLString, cnGlobal)

            ' The placeholder row is inserted at index 0 after the query, so it stays first
            ' despite the ORDER BY. Only its ID is set; its other columns stay null.
            Dim lRowNew As DataRow = f_dt.NewRow()
            lRowNew("ID") = My.Resources.AddNewText
            f_dt.Rows.InsertAt(lRowNew, 0)

            Return f_dt
        Catch ex As Exception
            ' On failure the user sees the message and the caller receives Nothing instead of a
            ' table.
            MessageBox.Show(ex.Message, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds one list of active employees and active employee groups, with groups marked by
    ''' IsGroup -1 and employees by 0. Vendors, meaning employees with isSub non-zero and vendor
    ''' groups, are left out unless lb_IncludeVendor is True. UNION ALL takes its column names from
    ''' the first SELECT, so the group rows' fourth column appears under EmpLName. Because rows are
    ''' sorted by ID, groups are interleaved with employees rather than listed after them.
    ''' </summary>
    Private Function ff_GetEmployeeTable(Optional ByVal lb_IncludeVendor As Boolean = False) As DataTable
        Try
            Dim f_dt As New DataTable
            Dim ls_SQLString As String = "SELECT Employee.EmployeeID as ID, Employee.EmpFName as Name, " & _
                                         " Employee.EmpMI, Employee.EmpLName, Employee.isSub, 0 as IsGroup " & _
                                         " FROM Employee WHERE " & _
                                         " Status='Active' "

            If Not lb_IncludeVendor Then
                ls_SQLString &= " AND isSub=0 "
            End If

            ls_SQLString &= " UNION ALL "

            ls_SQLString &= " SELECT EGID as ID, EGName as Name, " & _
                            " '' as EmpMI, '' as EmpFName, IsVendorGroup as isSub, -1 as IsGroup " & _
                            " FROM EmployeeGroup WHERE " & _
                            " IsInActive=0 "
            If Not lb_IncludeVendor Then
                ls_SQLString &= " AND IsVendorGroup = 0 "
            End If
            ls_SQLString &= " order by ID "

            ls_SQLString = ls_SQLString & ";"
            f_dt = gf_GetDataTable(ls_SQLString, cnGlobal)

            ' The add-new placeholder sets isSub and IsGroup to 0 so code that tests those columns
            ' treats it as an ordinary non-vendor entry; it is inserted after sorting so it stays
            ' on top.
            Dim rowAddNew As DataRow = f_dt.NewRow()
            rowAddNew("ID") = My.Resources.AddNewText
            rowAddNew("isSub") = 0
            rowAddNew("IsGroup") = 0
            f_dt.Rows.InsertAt(rowAddNew, 0)

            Return f_dt
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return Nothing
        End Try
    End Function

    ''************************************************************************************
    ''' <summary>
    ''' Fill grid combos.
    ''' </summary>
    ''' <remarks></remarks>
    ''************************************************************************************
    Private Sub fp_fillGridCombos(ByVal ls_ID As String, Optional ByVal lb_ViewByEmployee As Boolean = False, Optional ByVal isEmpGroup As Boolean = False)

        ' In project view ls_ID is a project ID and three drop-downs are rebuilt: activities,
        ' expenses and the employees allowed on that project. In employee view only the item and
        ' project drop-downs are rebuilt, filtered by the logged-in user's employee control rather
        ' than by ls_ID.
        Try
            If lb_ViewByEmployee = False Then
                Dim ls_SQLEmpString As String = ""
                Dim ls_SQLActString As String = "", ls_SQLActGrp As String = ""
                Dim ls_SQLExpString As String = "", ls_SQLExpGrp As String = ""


                Dim ls_projectControlCheck As String = ""
                ls_projectControlCheck = "SELECT ProjectControlOff FROM Project WHERE ProjectID='" & Replace(ls_ID, "'", "''") & "'"
                ls_projectControlCheck = gf_ExecuteQueryScalar(ls_projectControlCheck, cnGlobal, False)
                ' A ProjectControlOff value of -1 means the project does not limit its items, so
                ' every activity is listed, including inactive ones. Any other value joins
                ' ProjectControl rows with ControlType 2 for this project.
                If ls_projectControlCheck = "-1" Then
                    ls_SQLActString = "SELECT Activity.ActivityID AS ID, Activity.ActivityDescription AS Description, 'Service' AS Type,  0 as IsGroup " & _
                                      "FROM Activity WHERE 1=1 "
                Else
                    ls_SQLActString = "SELECT Activity.ActivityID AS ID, Activity.ActivityDescription AS Description, 'Service' AS Type,  0 as IsGroup " & _
                                      "FROM ProjectControl, Activity WHERE "
                    ls_SQLActString = ls_SQLActString & " ProjectControl.ControlID=Activity.ActivityID " & _
                                      "AND ProjectControl.ProjectID='" & Replace(ls_ID, "'", "''") & "' AND ProjectControl.ControlType=2"
                End If

                Dim l_dtAct As DataTable = gf_GetDataTable(ls_SQLActString, cnGlobal)
                ' When the project lists no activities, the code falls back to all active
                ' activities plus every activity group. Otherwise it lists only the groups that
                ' contain at least one of the project's controlled activities.
                If l_dtAct.Rows.Count <= 0 Then
                    ls_SQLActString = " SELECT Activity.ActivityID AS ID, Activity.ActivityDescription AS Description, 'Service' AS Type,  0 as IsGroup " & _
                                      "FROM Activity " & _
                                      "  WHERE (((Activity.IsInActive)=0)) OR (((Activity.IsInActive) Is Null)) "

                    ls_SQLActGrp = " SELECT AGID as ID, AGDesc as Description, 'Service' as Type, -1 as IsGroup " & _
                                   " FROM ActivityGroup  " & _
                                   " "
                    l_dtAct = Nothing
                Else
                    ls_SQLActGrp = "SELECT ActivityGroup.AGID as ID , ActivityGroup.AGDesc as Description, 'Service' as Type, -1 as IsGroup FROM ActivityGroup WHERE ActivityGroup.AGID in"
                    ls_SQLActGrp = ls_SQLActGrp & " (SELECT DISTINCT (ActivityGroupDetail.AGID) FROM ActivityGroupDetail " & _
                                                     " INNER JOIN ProjectControl on ActivityGroupDetail.ActivityID = ProjectControl.ControlID "
                    ls_SQLActGrp = ls_SQLActGrp & " WHERE (ProjectControl.ProjectID='" & Replace(ls_ID, "'", "''") & "') AND (ProjectControl.ControlType=2)) "
                End If

                ' UNION, not UNION ALL, removes duplicate rows. The combined query is run again,
                ' which replaces the probe result held in l_dtAct.
                ls_SQLActString = ls_SQLActString & " UNION "
                ls_SQLActString = ls_SQLActString & ls_SQLActGrp
                l_dtAct = gf_GetDataTable(ls_SQLActString, cnGlobal)

                ' Expenses follow the same pattern as activities, using ControlType 3 rows and the
                ' same fallback to all active expenses and all expense groups.
                If ls_projectControlCheck = "-1" Then
                    ls_SQLExpString = "SELECT  Expense.ExpID AS ID, Expense.ExpDescription AS Description, 'Expense' AS Type, 0 as IsGroup " & _
                                      " FROM Expense WHERE 1=1 "
                Else
                    ls_SQLExpString = "SELECT  ProjectControl.ControlID AS ID, Expense.ExpDescription AS Description, 'Expense' AS Type, 0 as IsGroup " & _
                                      " FROM ProjectControl, Expense WHERE "
                    ls_SQLExpString = ls_SQLExpString & " ProjectControl.ControlID=Expense.ExpID " & _
                                      "AND ProjectControl.ProjectID='" & Replace(ls_ID, "'", "''") & "' AND ProjectControl.ControlType=3"
                End If

                Dim l_dtExp As DataTable = gf_GetDataTable(ls_SQLExpString, cnGlobal)
                If l_dtExp.Rows.Count <= 0 Then
                    ls_SQLExpString = "SELECT Expense.ExpID AS ID,  Expense.ExpDescription AS Description, 'Expense' AS Type, 0 as IsGroup " & _
                                      " FROM Expense  WHERE (((Expense.IsInActive)=0)) OR (((Expense.IsInActive) Is Null)) "

                    ls_SQLExpGrp = "SELECT XGID as ID, XGName as Description, 'Expense' AS Type, -1 as IsGroup FROM ExpenseGroup"
                    l_dtExp = Nothing
                Else
                    ls_SQLExpGrp = "SELECT ExpenseGroup.XGID as ID , ExpenseGroup.XGName as Description, 'Expense' as Type, -1 as IsGroup FROM ExpenseGroup WHERE ExpenseGroup.XGID in"
                    ls_SQLExpGrp = ls_SQLExpGrp & " (SELECT DISTINCT (ExpenseGroupDetail.XGID) FROM ExpenseGroupDetail " & _
                                                     " INNER JOIN ProjectControl on ExpenseGroupDetail.ExpID = ProjectControl.ControlID "
                    ls_SQLExpGrp = ls_SQLExpGrp & " WHERE (ProjectControl.ProjectID='" & Replace(ls_ID, "'", "''") & "') AND (ProjectControl.ControlType=3)) "

                End If
                ls_SQLExpString = ls_SQLExpString & " UNION "
                ls_SQLExpString = ls_SQLExpString & ls_SQLExpGrp
                l_dtExp = gf_GetDataTable(ls_SQLExpString, cnGlobal)
                ' Merging both tables into a new DataTable gives one item list in which activities
                ' carry Type 'Service' and expenses carry Type 'Expense', with group rows marked
                ' by IsGroup -1.
                Dim dt As New DataTable
                dt.Merge(l_dtAct)
                dt.Merge(l_dtExp)
                cmbItemIDForGrid.DataSource = dt

                ' ProjectControlOff is queried a second time for the employee list. The two SELECT
                ' forms name their columns differently, and because the first SELECT of the union
                ' decides the column names, the table's columns differ between the two cases.
                If gf_ExecuteQueryScalar("SELECT ProjectControlOff FROM Project WHERE ProjectID='" & Replace(ls_ID, "'", "''") & "'", cnGlobal, False) = "-1" Then
                    ls_SQLEmpString = "SELECT EmployeeID , Employee.EmpLName, Employee.EmpMI,Employee.EmpFName,Employee.isSub, 0 as IsGroup FROM Employee WHERE 1=1 "
                Else
                    ls_SQLEmpString = "SELECT  ProjectControl.ControlID as EmployeeID ,Employee.EmpFName as Name, Employee.EmpMI,Employee.EmpLName,Employee.isSub,0 as IsGroup FROM ProjectControl, Employee WHERE "
                    ls_SQLEmpString = ls_SQLEmpString & " ProjectControl.ControlID=Employee.EmployeeID " & _
                                      "AND ProjectControl.ProjectID='" & Replace(ls_ID, "'", "''") & "' AND ProjectControl.ControlType=1 "
                End If
                ' Vendors, employees with isSub non-zero, are filtered out unless Show Vendors is
                ' ticked; the fallback queries below carry the same filter in their own text.
                If Not chkShowVendors.Checked Then
                    ls_SQLEmpString = ls_SQLEmpString & " AND Employee.isSub = 0 "
                End If
                Dim l_dtEmp As DataTable = gf_GetDataTable(ls_SQLEmpString, cnGlobal)
                ' If the project has no matching employees, the list falls back to every employee
                ' whose status is Active or empty. For example, with Show Vendors unticked and no
                ' ControlType 1 rows for the project, the list shows active non-vendor employees
                ' plus the non-vendor groups appended below.
                If l_dtEmp.Rows.Count <= 0 Then


                    If chkShowVendors.Checked Then
                        ls_SQLEmpString = "SELECT Employee.EmployeeID, Employee.EmpFName as Name, " & _
                            "Employee.EmpMI, Employee.EmpLName , Employee.IsSub, 0 as IsGroup " & _
                                             "  FROM Employee  WHERE " & _
                                             "(((Employee.Status)='Active' Or (Employee.Status) Is Null)) "
                        l_dtEmp = Nothing
                    Else
                        ls_SQLEmpString = "SELECT Employee.EmployeeID, Employee.EmpFName as Name, " & _
                            "Employee.EmpMI ,Employee.EmpLName , Employee.IsSub, 0 as IsGroup " & _
                                            "  FROM Employee  WHERE " & _
                                            "(((Employee.Status)='Active' Or (Employee.Status) Is Null)) and Employee.IsSub = 0 "
                        l_dtEmp = Nothing
                    End If
                End If
                ' Active employee groups are appended to whichever employee query was chosen, and
                ' their IDs land in the first column of the result.
                ls_SQLEmpString = ls_SQLEmpString & " UNION ALL "
                ls_SQLEmpString = ls_SQLEmpString & " SELECT EGID as ID, EGName as Name, " & _
                                               " '' as EmpMI, '' as EmpFName, IsVendorGroup as isSub, -1 as IsGroup " & _
                                               " FROM EmployeeGroup WHERE " & _
                                               " IsInActive=0 "
                If Not chkShowVendors.Checked Then
                    ls_SQLEmpString = ls_SQLEmpString & " AND EmployeeGroup.IsVendorGroup = 0 ;"
                End If
                ' Whichever query was chosen is run again here with the groups appended, and the
                ' result is bound to the grid's employee drop-down.
                l_dtEmp = gf_GetDataTable(ls_SQLEmpString, cnGlobal)
                cmbEmployeeIDForGrid.DataSource = l_dtEmp

            Else
                ' The three module skip flags are recalculated for the ID being viewed and stored
                ' on the form.
                fb_SkipActivityEmployeeControl = fp_getModuleEmployeeCtrl(ls_ID, 1) 'Activity
                fb_SkipExpenseEmployeeControl = fp_getModuleEmployeeCtrl(ls_ID, 21) 'Expense
                fb_SkipProjectEmployeeControl = fp_getModuleEmployeeCtrl(ls_ID, 16) 'Project

                Dim ls_SQLString As String
                Dim ls_ProjSQL As String
                'select expense code  by employee.
                If isEmpGroup = False Then

                    ls_SQLString = "SELECT Activity.ActivityID AS ID, Activity.ActivityDescription AS Description, 'Service' AS Type, 0 as IsGroup "
                    ls_SQLString = ls_SQLString & "FROM Activity "
                    ' Employee-control filtering applies only when it is not skipped, the user is
                    ' not SUPERVISOR and security is on. Each row is matched against the logged-in
                    ' user, not against ls_ID.
                    If fb_SkipEmployeeControl = False And gs_UserID.ToUpper() <> "SUPERVISOR" And gb_SecurityOn = True Then
                        ls_SQLString = ls_SQLString & " INNER JOIN EmployeeControl ON Activity.ActivityID= EmployeeControl.ControlID "
                        ls_SQLString = ls_SQLString & " WHERE (EmployeeControl.EmployeeID='" & Replace(gs_UserID, "'", "''") & "') AND (EmployeeControl.ControlType=2) "
                        ls_SQLString = ls_SQLString & "AND ((Activity.IsInActive = 0 OR Activity.IsInActive IS NULL)) "
                    Else
                        ls_SQLString = ls_SQLString & "WHERE (Activity.IsInActive = 0 OR Activity.IsInActive IS NULL) "

                    End If

                    ls_SQLString = ls_SQLString & " UNION "
                    ls_SQLString = ls_SQLString & "SELECT Expense.ExpID AS ID, Expense.ExpDescription AS Description, 'Expense' AS Type, 0 as IsGroup "
                    ls_SQLString = ls_SQLString & "FROM Expense "
                    If fb_SkipEmployeeControl = False And gs_UserID.ToUpper() <> "SUPERVISOR" And gb_SecurityOn = True Then
                        ls_SQLString = ls_SQLString & " INNER JOIN EmployeeControl ON Expense.ExpID= EmployeeControl.ControlID "
                        ls_SQLString = ls_SQLString & " WHERE (EmployeeControl.EmployeeID='" & Replace(gs_UserID, "'", "''") & "') AND (EmployeeControl.ControlType=3) "
                        ls_SQLString = ls_SQLString & "AND (Expense.IsInActive = 0 OR Expense.IsInActive IS NULL) "

                    Else
                        ls_SQLString = ls_SQLString & "WHERE (Expense.IsInActive = 0 OR Expense.IsInActive IS NULL) "

                    End If

                    ls_SQLString = ls_SQLString & " UNION "
                    ls_SQLString = ls_SQLString & "SELECT ActivityGroup.AGID as ID , ActivityGroup.AGDesc as Description, 'Service' as Type, -1 as IsGroup FROM ActivityGroup "
                    ls_SQLString = ls_SQLString & "WHERE (ActivityGroup.IsInActive = 0 OR ActivityGroup.IsInActive IS NULL) "
                    If fb_SkipEmployeeControl = False And gs_UserID.ToUpper() <> "SUPERVISOR" And gb_SecurityOn = True Then
                        ls_SQLString = ls_SQLString & "AND ActivityGroup.AGID IN"
                        ls_SQLString = ls_SQLString & " (SELECT DISTINCT ActivityGroupDetail.AGID FROM ActivityGroupDetail  "
                        ls_SQLString = ls_SQLString & "INNER JOIN EmployeeControl on ActivityGroupDetail.ActivityID = EmployeeControl.ControlID "
                        ls_SQLString = ls_SQLString & " WHERE (EmployeeControl.EmployeeID='" & Replace(gs_UserID, "'", "''") & "') AND (EmployeeControl.ControlType=2)) "
                    End If
                    ls_SQLString = ls_SQLString & " UNION "
                    ls_SQLString = ls_SQLString & "SELECT ExpenseGroup.XGID as ID , ExpenseGroup.XGName as Description, 'Expense' as Type, -1 as IsGroup FROM ExpenseGroup "
                    ls_SQLString = ls_SQLString & "WHERE (ExpenseGroup.IsInActive = 0 OR ExpenseGroup.IsInActive IS NULL) "
                    If fb_SkipEmployeeControl = False And gs_UserID.ToUpper() <> "SUPERVISOR" And gb_SecurityOn = True Then
                        ls_SQLString = ls_SQLString & "AND ExpenseGroup.XGID IN"
                        ls_SQLString = ls_SQLString & " (SELECT DISTINCT ExpenseGroupDetail.XGID FROM ExpenseGroupDetail  "
                        ls_SQLString = ls_SQLString & "INNER JOIN EmployeeControl on ExpenseGroupDetail.ExpID = EmployeeControl.ControlID "
                        ls_SQLString = ls_SQLString & " WHERE (EmployeeControl.EmployeeID='" & Replace(gs_UserID, "'", "''") & "') AND (EmployeeControl.ControlType=3)) "
                    End If
                    ' The four parts are joined with UNION, so an ID and description pair that
                    ' appears in more than one part is listed once.
                    ls_SQLString = ls_SQLString & ";"

                    'select project task values by employee.
                    ls_ProjSQL = "SELECT ProjectID, ProjectName FROM Project "

                    If fb_SkipEmployeeControl = False And gs_UserID.ToUpper() <> "SUPERVISOR" And gb_SecurityOn = True Then
                        ls_ProjSQL = ls_ProjSQL & "INNER JOIN EmployeeControl ON Project.ProjectID = EmployeeControl.ControlID "
                        ls_ProjSQL = ls_ProjSQL & "WHERE (EmployeeControl.EmployeeID='" & Replace(gs_UserID, "'", "''") & "') AND (EmployeeControl.ControlType=1) "
                        ls_ProjSQL = ls_ProjSQL & "AND Project.ProjectStatus = 'Active' "

                    Else
                        ls_ProjSQL = ls_ProjSQL & "WHERE Project.ProjectStatus = 'Active' "
                    End If
                    ' The manager restriction is appended after the WHERE clause in both branches,
                    ' so it always narrows the set of active projects instead of replacing the
                    ' filter.
                    If fb_RestrictToManager = True Then
                        ls_ProjSQL = ls_ProjSQL & "AND (Project.EmployeeID = '" & Replace(gs_UserID, "'", "''") & "') "
                    End If

                    ls_ProjSQL = ls_ProjSQL & "ORDER BY Project.ProjectID ASC "
                    ls_ProjSQL = ls_ProjSQL & ";"

                Else

                    ' For an employee group, activities and expenses are still limited by the
                    ' logged-in user's control rows through IN subqueries instead of the joins
                    ' used above.
                    ls_SQLString = " SELECT Activity.ActivityID AS ID, Activity.ActivityDescription AS Description, 'Service' AS Type, 0 as IsGroup "
                    ls_SQLString = ls_SQLString & " FROM Activity "
                    ls_SQLString = ls_SQLString & " WHERE (Activity.IsInActive = 0 OR Activity.IsInActive IS NULL) "

                    If fb_SkipEmployeeControl = False And gs_UserID.ToUpper() <> "SUPERVISOR" And gb_SecurityOn = True Then
                        ls_SQLString = ls_SQLString & " AND (ActivityID IN(SELECT ControlID FROM EmployeeControl WHERE ControlType=2 AND EmployeeID = '" & Replace(gs_UserID, "'", "''") & "')) "
                    End If

                    ls_SQLString = ls_SQLString & " UNION "

                    ls_SQLString = ls_SQLString & " SELECT Expense.ExpID AS ID, Expense.ExpDescription AS Description, 'Expense' AS Type, 0 as IsGroup "
                    ls_SQLString = ls_SQLString & " FROM Expense "
                    ls_SQLString = ls_SQLString & " WHERE (Expense.IsInActive = 0 OR Expense.IsInActive IS NULL) "

                    If fb_SkipEmployeeControl = False And gs_UserID.ToUpper() <> "SUPERVISOR" And gb_SecurityOn = True Then
                        ls_SQLString = ls_SQLString & " AND (ExpID IN(SELECT ControlID FROM EmployeeControl WHERE ControlType=3 AND EmployeeID = '" & Replace(gs_UserID, "'", "''") & "')) "
                    End If

                    ls_SQLString = ls_SQLString & " UNION "

                    ls_SQLString = ls_SQLString & " SELECT ActivityGroup.AGID as ID , ActivityGroup.AGDesc as Description, 'Service' as Type, -1 as IsGroup FROM ActivityGroup "
                    ls_SQLString = ls_SQLString & " WHERE (ActivityGroup.IsInActive = 0 OR ActivityGroup.IsInActive IS NULL) "

                    ls_SQLString = ls_SQLString & " UNION "

                    ls_SQLString = ls_SQLString & " SELECT ExpenseGroup.XGID as ID , ExpenseGroup.XGName as Description, 'Expense' as Type, -1 as IsGroup FROM ExpenseGroup "
                    ls_SQLString = ls_SQLString & " WHERE (ExpenseGroup.IsInActive = 0 OR ExpenseGroup.IsInActive IS NULL) "
                    ls_SQLString = ls_SQLString & ";"

                    ls_ProjSQL = "SELECT ProjectID, ProjectName FROM Project"
                    ls_ProjSQL = ls_ProjSQL & " WHERE (ProjectStatus = 'Active') "
                    If fb_RestrictToManager = True Then
                        ls_ProjSQL = ls_ProjSQL & " AND (EmployeeID = '" & Replace(gs_UserID, "'", "''") & "') "
                    End If
                    If fb_SkipEmployeeControl = False And gs_UserID.ToUpper() <> "SUPERVISOR" And gb_SecurityOn = True Then
                        ls_ProjSQL = ls_ProjSQL & " AND (ProjectID IN(SELECT ControlID FROM EmployeeControl WHERE ControlType=1 AND EmployeeID = '" & Replace(gs_UserID, "'", "''") & "')) "
                    End If
                    ls_ProjSQL = ls_ProjSQL & " ORDER BY ProjectID ASC "
                    ls_ProjSQL = ls_ProjSQL & ";"

                End If

                ' Both grid drop-downs are bound straight to fresh query results; the employee
                ' drop-down keeps its earlier contents in this view.
                cmbItemIDForGrid.DataSource = gf_GetDataTable(ls_SQLString, cnGlobal)

                cmbProjectIDForGrid.DataSource = gf_GetDataTable(ls_ProjSQL, cnGlobal)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub


    Private Sub frmAllocate_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Try
            ' The first activation after loading only clears the loading flag, because the lists
            ' were filled during load.
            If blnIsLoading = True Then
                blnIsLoading = False
                Exit Sub

            End If
            ' The global g_dt timestamps are compared with this form's last refresh time. A list
            ' is rebuilt only when one of its source tables changed since then; both checks use
            ' the time from before this refresh.
            Dim ld_LastRefreshed As Date = f_dtLastRefreshed
            ' Worked case: with a last refresh at 10:00, a project change at 10:05 and an activity
            ' change at 10:03, both lists are rebuilt. The second test still compares against
            ' 10:00, even though f_dtLastRefreshed has just been set to the current time.
            If f_dtLastRefreshed < g_dtEmployee OrElse f_dtLastRefreshed < g_dtProject OrElse f_dtLastRefreshed < g_dtEG Then
                ' The view combo showing the first employee label selects the employee list; any
                ' other value selects the project list.
                fp_FillEmpPrjCombo(If(cmbViewBy.Value = gs_Employee_CusLabels(0), True, False))
                f_dtLastRefreshed = Now
            End If
            If ld_LastRefreshed < g_dtActivity OrElse ld_LastRefreshed < g_dtExpense OrElse ld_LastRefreshed < g_dtAG OrElse ld_LastRefreshed < g_dtEXG Then
                ' An empty ID is passed. In project view the item and employee lists then come
                ' from rows matching ProjectID = '' or, when there are none, from the full active
                ' lists.
                fp_fillGridCombos("", If(cmbViewBy.Value = gs_Employee_CusLabels(0), True, False))
                f_dtLastRefreshed = Now
            End If

            ' Runs after the refreshes, so a record just created through quick add is already in
            ' the rebuilt list when its text is selected. Any exception in this handler is caught
            ' and ignored.
            FillNewlyAddedEntities()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Used for Quick Add Scenario
    ''' This is called from Activated event
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FillNewlyAddedEntities()

        ' Only project and employee quick adds select the new record in the top combo; any other
        ' entity type is discarded without effect.
        If gs_NewlyAddedRecord.Trim <> "" Then
            Select Case _mQAE
                Case QuickAddEntities.Project, QuickAddEntities.Employee
                    cmbEmpPrj.Text = gs_NewlyAddedRecord
            End Select
        End If

        ' Both globals are reset on every call, so a quick-added record is applied at most once
        ' and cannot reappear on a later activation.
        _mQAE = QuickAddEntities.None
        gs_NewlyAddedRecord = ""
    End Sub
#End Region
    ''' <summary>
    ''' Runs on every close, whatever closed the form. Neither call is inside a Try, so an exception
    ''' from either one is raised from this handler.
    ''' </summary>
    Private Sub frmAllocate_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        fp_SaveRegSettings()
        gp_TBSpellProcess(Me.Name, TBSpell, False)
    End Sub

End Class
