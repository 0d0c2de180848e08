' Builds the account-register popup menu from the database, keeps the tabbed-MDI flag and a status
' panel's color in step with their controls, and builds list queries that are limited to the
' current employee when employee control applies. On each main timer tick, it starts the
' background worker and refreshes the active MDI child, chosen by the child form's Name. On the
' same tick, it may enable the recurring timer, check for messages, and run a project due-date
' notification check. The notification check runs at most once per calendar day and remembers its
' last day in the user registry.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Global Declerations"

#End Region

#Region "Account Reg Menu Items"
    ''' <summary>
    ''' Rebuilds the kUseRegister popup with one button per active account whose type ID is 0, 1 or
    ''' 2, grouped by type ID in descending order. On Error Resume Next makes any failing line be
    ''' skipped silently, so a failed query leaves the popup empty rather than raising.
    ''' </summary>
    Friend Sub fp_AddAccountRegisterMenuItems()
        On Error Resume Next
        'Declarations

        Dim lt_Object As Infragistics.Win.UltraWinToolbars.ToolBase
        Dim ls_SQLString As String

        'Remove previous recent commands
        While CType(MainMenu.Tools("kUseRegister"), Infragistics.Win.UltraWinToolbars.PopupMenuTool).Tools.Count > 0
            ' Each pass takes the popup's first tool and removes it from the manager's root Tools
            ' collection, which in Infragistics also removes its instances from menus. That makes
            ' the popup count fall to zero, and it frees the AccountID keys before they are added
            ' again below.
            lt_Object = CType(MainMenu.Tools("kUseRegister"), Infragistics.Win.UltraWinToolbars.PopupMenuTool).Tools.Item(0)
            MainMenu.Tools.Remove(lt_Object)
        End While

        'Setup the command to get the account names
        ls_SQLString = "SELECT AccountID,AccountName,AccountTypeName" & _
                        " FROM AccountList INNER JOIN AccountTypeList" & _
                        " ON AccountList.AccountTypeID=AccountTypeList.AccountTypeID" & _
                        " WHERE (AccountList.AccountTypeID=0" & _
                        " OR AccountList.AccountTypeID=1" & _
                        " OR AccountList.AccountTypeID=2)" & _
                        " AND (AccountList.IsInActive=0)" & _
                        " ORDER BY AccountList.AccountTypeID DESC ;"

        'Do It
        Dim dt As DataTable = Nothing
        ' The result is checked for Nothing below, so a failed query adds no buttons after the old
        ' ones were cleared.
        dt = mdlGProc.gf_GetDataTable(ls_SQLString, mdlGDatabase.cnGlobal)

        Dim I As Integer
        If dt IsNot Nothing Then
            ' Add each Account to the user menus
            For I = 0 To dt.Rows.Count - 1
                ' The tool key is the AccountID text, so it must not already exist in the root
                ' Tools collection; the clearing loop above ensures that for keys from the
                ' previous build.
                Dim lt_BTItem As New Infragistics.Win.UltraWinToolbars.ButtonTool(dt.Rows(I).Item("AccountID").ToString)

                ' Caption joins the ID and name, e.g. AccountID 12 and name Checking give
                ' "12-Checking"; appending an empty string turns a null name into an empty one,
                ' giving "12-".
                lt_BTItem.SharedProps.Caption = dt.Rows(I).Item("AccountID").ToString & "-" & _
                    dt.Rows(I).Item("AccountName") & ""
                ' Tag keeps the account type name with the button.
                lt_BTItem.SharedProps.Tag = dt.Rows(I).Item("AccountTypeName") & ""
                ' Infragistics tools must exist in the manager's root collection before an
                ' instance can be placed in a popup, so this add comes before the popup add.
                MainMenu.Tools.AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {lt_BTItem})

                With CType(MainMenu.Tools("kUseRegister"), Infragistics.Win.UltraWinToolbars.PopupMenuTool).Tools
                    .AddRange(New Infragistics.Win.UltraWinToolbars.ToolBase() {lt_BTItem})
                End With
            Next
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Fires on any property change of the tabbed manager, not only Enabled, and simply copies its
    ''' current Enabled state into gb_TabMdi.
    ''' </summary>
    Private Sub MainTabbedCtr_PropertyChanged(ByVal sender As Object, ByVal e As Infragistics.Win.PropertyChangedEventArgs) Handles MainTabbedCtr.PropertyChanged
        If MainTabbedCtr.Enabled = True Then
            gb_TabMdi = True
        Else
            gb_TabMdi = False
        End If
    End Sub

    ''' <summary>
    ''' Panel is tinted with the form color while it shows text and made transparent when its text
    ''' is empty.
    ''' </summary>
    Private Sub Panel0_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel0.TextChanged
        If Panel0.Text <> "" Then
            Panel0.BackColor = gc_FormColor
        Else
            Panel0.BackColor = System.Drawing.Color.Transparent
        End If
    End Sub

    ''' <summary>
    ''' Returns the SELECT used to fill project, activity or expense lists, chosen by pTable
    ''' regardless of case. When employee control applies, it joins EmployeeControl for the current
    ''' user with ControlType 1, 2 or 3. Any other pTable leaves ls_SQL unassigned, so Nothing is
    ''' returned.
    ''' </summary>
    Private Function fp_SetEmpCtrSQL(ByVal pTable As String) As String
        'use this procedure to modify the sql string to include the employee control
        'based on table passed
        Try
            'see if the num of users is greater than 5 .....4/19/06
            If gvi_NumOfPaidUsers < 5 Then
                ' With 4 paid users, for example, no per-employee filtering is done.
                fb_SkipEmployeeControl = True
            ElseIf (CDbl(gi_ReportsMenuStandardSec(12)) = 1) Then
                ' Slot 12 of the reports security array set to 1 also turns filtering off.
                fb_SkipEmployeeControl = True ' Hide rights........8/12/09
            Else
                fb_SkipEmployeeControl = False
            End If
        Catch
            ' Any failure here, such as a non-numeric security value that CDbl cannot convert,
            ' falls back to unfiltered lists.
            fb_SkipEmployeeControl = True
        End Try

        Dim ls_SQL As String
        ' Filtering needs all three: no skip, security on, and a user other than SUPERVISOR
        ' compared case-insensitively.
        If Not fb_SkipEmployeeControl And gb_SecurityOn And gs_UserID.ToUpper <> "SUPERVISOR" Then   'skip for supervisor '2.27.14- TT2678
            Select Case pTable.ToUpper
                Case "PROJECT"
                    ls_SQL = "SELECT ProjectID, ProjectName "
                    ls_SQL = ls_SQL & "FROM Project INNER JOIN EmployeeControl ON Project.ProjectID = EmployeeControl.ControlID "
                    ' Single quotes in the user ID are doubled so an ID like O'Neil stays inside
                    ' the SQL literal.
                    ls_SQL = ls_SQL & " WHERE (EmployeeControl.EmployeeID='" & Replace(gs_UserID, "'", "''") & "') AND (EmployeeControl.ControlType=1) "
                Case "ACTIVITY"
                    ls_SQL = "SELECT ActivityID, ActivityDescription FROM Activity "
                    ls_SQL = ls_SQL & " INNER JOIN EmployeeControl ON Activity.ActivityID = EmployeeControl.ControlID "
                    ls_SQL = ls_SQL & " WHERE ((EmployeeControl.EmployeeID='" & Replace(gs_UserID, "'", "''") & "') AND (EmployeeControl.ControlType=2)) "
                    ' This filtered activity query counts a null isInActive as active, while the
                    ' unfiltered query below keeps only rows with isInActive=0.
                    ls_SQL = ls_SQL & " AND (isInActive = 0 OR isInActive IS NULL) "
                    ls_SQL = ls_SQL & " ORDER BY ActivityID "
                Case "EXPENSE"
                    ls_SQL = "SELECT ExpID, ExpDescription FROM Expense "
                    ls_SQL = ls_SQL & " INNER JOIN EmployeeControl ON Expense.ExpID = EmployeeControl.ControlID "
                    ls_SQL = ls_SQL & " WHERE ((EmployeeControl.EmployeeID='" & Replace(gs_UserID, "'", "''") & "') AND (EmployeeControl.ControlType=3)) "
                    ls_SQL = ls_SQL & " ORDER BY ExpID "
            End Select
        Else  'normal sql
            Select Case pTable.ToUpper
                Case "PROJECT"
                    ls_SQL = "SELECT ProjectID, ProjectName FROM Project ORDER BY ProjectID;"
                Case "ACTIVITY"
                    ls_SQL = "SELECT ActivityID, ActivityDescription FROM Activity WHERE isInActive=0 ORDER BY ActivityID;"
                Case "EXPENSE"
                    ls_SQL = "SELECT ExpID, ExpDescription FROM Expense ORDER BY ExpID;"
            End Select
        End If
        ' Assigning the function name sets the return value; in the unmatched case this is
        ' Nothing.
        fp_SetEmpCtrSQL = ls_SQL
    End Function

    ''' <summary>
    ''' Exceptions are swallowed so one failing refresh does not stop later ticks. The worker start
    ''' and form refresh happen only when an MDI child is active. The recurring, message and
    ''' notification checks below run on every tick unless paused.
    ''' </summary>
    Private Sub TmrMain_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TmrMain.Tick
        Try
            ' (A And B) AndAlso C: the active child is tested last. The IsBusy test matters
            ' because RunWorkerAsync throws InvalidOperationException if the worker is still
            ' running.
            If Not BGWorkerMain.IsBusy _
                And Not gb_PauseBackgroundProcess _
                AndAlso Me.ActiveMdiChild IsNot Nothing Then ''To avoid null exceptions

                ' Compared against the form's Name with an exact string match; a child not listed
                ' here gets no refresh and the worker is not started.
                Select Case Me.ActiveMdiChild.Name
                    Case "frmTimeCard"
                        BGWorkerMain.RunWorkerAsync()

                        frmTimeCard.DefInstance.fp_RefreshData()
                    Case "frmCalView"
                        BGWorkerMain.RunWorkerAsync()

                        frmCalView.DefInstance.fp_RefreshData()
                    Case "frmExpLog"
                        BGWorkerMain.RunWorkerAsync()

                        frmExpLog.DefInstance.fp_RefreshData()
                    Case "frmFeeSchedExp"
                        BGWorkerMain.RunWorkerAsync()

                        frmFeeSchedExp.DefInstance.fp_AutoRefreshData()
                    Case "frmBillRev"
                        BGWorkerMain.RunWorkerAsync()
                        frmBillRev.DefInstance.subFillCombos(False, "ALL")
                    Case "frmBudg"
                        BGWorkerMain.RunWorkerAsync()
                        ' Calling the Activated handler directly with Nothing arguments reuses the
                        ' form's own reload logic without real activation.
                        frmBudg.DefInstance.frmBudg_Activated(Nothing, Nothing) 'Activated
                    Case "frmClient"
                        BGWorkerMain.RunWorkerAsync()
                        frmClient.DefInstance.frmClient_Activated(Nothing, Nothing) 'Activated
                    Case "frmEstimate"
                        BGWorkerMain.RunWorkerAsync()
                        frmEstimate.DefInstance.frmEstimate_Activated(Nothing, Nothing) 'Activated
                    Case "frmFeeShed"

                        BGWorkerMain.RunWorkerAsync()

                        frmFeeShed.DefInstance.fp_AutoRefreshData()
                    Case "frmFilter"
                        BGWorkerMain.RunWorkerAsync()
                        frmFilter.frmFilter_Activated(Nothing, Nothing) 'Activated
                    Case "frmInvRev"
                        BGWorkerMain.RunWorkerAsync()
                        frmInvRev.DefInstance.frmInvRev_Activated(Nothing, Nothing) 'Activated
                    Case "frmAssign"
                        BGWorkerMain.RunWorkerAsync()
                        frmAssign.frmAssign_Activated(Nothing, Nothing) 'Activated
                    Case "frmNewPTO"
                        BGWorkerMain.RunWorkerAsync()
                        frmNewPTO.frmNewPTO_Activated(Nothing, Nothing) 'Activated
                    Case "frmPO"
                        BGWorkerMain.RunWorkerAsync()
                        frmPO.frmPO_Activated(Nothing, Nothing) 'Activated
                    Case "frmProject"
                        BGWorkerMain.RunWorkerAsync()
                        frmProject.DefInstance.frmProject_Activated(Nothing, Nothing) 'Activated
                    Case "frmProjectChg"
                        BGWorkerMain.RunWorkerAsync()
                        frmProjectChg.frmProjectChg_Activated(Nothing, Nothing) 'Activated
                    Case "frmSecurity"
                        BGWorkerMain.RunWorkerAsync()
                        frmSecurity.DefInstance.fp_AutoRefreshData()
                    Case "frmSimpleEL"
                        BGWorkerMain.RunWorkerAsync()
                        frmSimpleEL.frmSimpleEL_Activated(Nothing, Nothing)
                    Case "frmSimpleTC"
                        BGWorkerMain.RunWorkerAsync()
                        frmSimpleTC.frmSimpleTC_Activated(Nothing, Nothing) 'Activated
                    Case "frmTimer"
                        BGWorkerMain.RunWorkerAsync()

                        Dim lfrmPointer As frmTimer
                        ' Casting the active child ensures the refresh reaches the instance
                        ' actually on screen.
                        lfrmPointer = Me.ActiveMdiChild
                        lfrmPointer.fp_AutoRefreshData()
                    Case "frmVendor"
                        BGWorkerMain.RunWorkerAsync()
                        frmVendor.DefInstance.frmVendor_Activated(Nothing, Nothing) 'Activated
                    Case "frmVendorBills"
                        BGWorkerMain.RunWorkerAsync()
                        frmVendorBills.frmVendorBills_Activated(Nothing, Nothing) 'Activated
                    Case "frmEmp"
                        BGWorkerMain.RunWorkerAsync()
                        frmEmp.DefInstance.frmEmp_Activated(Nothing, Nothing) 'Activated
                    Case "frmCliCon"
                        BGWorkerMain.RunWorkerAsync()
                        frmCliCon.DefInstance.frmCliCon_Activated(Nothing, Nothing)
                    Case "frmBillSched"
                        BGWorkerMain.RunWorkerAsync()
                        frmBillSched.DefInstance.frmBillSched_Activated(Nothing, Nothing)
                    Case "frmprojectCtrl"
                        BGWorkerMain.RunWorkerAsync()
                        ' The caption picks which DefInstance variant to refresh: if the first
                        ' custom employee label were "Employee", a caption of "Employee Control"
                        ' passes True.
                        If Me.ActiveMdiChild.Text = gs_Employee_CusLabels(0) + " Control" Then
                            frmprojectCtrl.DefInstance(True).frmprojectCtrl_Activated(Nothing, Nothing)
                        Else
                            frmprojectCtrl.DefInstance(False).frmprojectCtrl_Activated(Nothing, Nothing)
                        End If

                    Case "frmRetainerBilling"
                        BGWorkerMain.RunWorkerAsync()
                        frmRetainerBilling.DefInstance.frmRetainerBilling_Activated(Nothing, Nothing)
                    Case "frmManInv"
                        BGWorkerMain.RunWorkerAsync()
                        frmManInv.DefInstance.frmManInv_Activated(Nothing, Nothing)
                    Case "frmExpense"
                        BGWorkerMain.RunWorkerAsync()
                        frmExpense.DefInstance.frmExpense_Activated(Nothing, Nothing)
                    Case "frmActivity"
                        BGWorkerMain.RunWorkerAsync()
                        frmActivity.DefInstance.frmActivity_Activated(Nothing, Nothing)
                    Case "frmMessage"
                        BGWorkerMain.RunWorkerAsync()
                        frmMessage.DefInstance.frmMessage_Activated(Nothing, Nothing)
                    Case "frmSettings"
                        BGWorkerMain.RunWorkerAsync()
                        ' Unlike the other handlers, this one receives the form instance as
                        ' sender.
                        frmSettings.DefInstance.frmSettings_Activated(frmSettings.DefInstance, Nothing)
                    Case Else
                        'should do nothing
                End Select
            End If
            '9.3.16 - TT3100
            If gb_PauseBackgroundProcess = False Then
                ' Only a gap of exactly one day triggers: a recurring date of yesterday gives 1,
                ' so it is reset to today and tmrRecurring is enabled; a gap of zero or of two or
                ' more days leaves it as is.
                If DateDiff(DateInterval.Day, gd_RecurringDate, Now.Date) = 1 Then
                    gd_RecurringDate = Now.Date
                    tmrRecurring.Enabled = True
                End If
            End If
            If gb_PauseBackgroundProcess = False Then
                ' g_dtMessages is compared with UTC now, and DateDiff counts crossed minute
                ' boundaries, so 10:00:59 to 10:01:00 already counts as 1.
                If DateDiff(DateInterval.Minute, g_dtMessages, Now.ToUniversalTime) > 0 Then
                    gp_CheckForMessages(gs_UserID, MessageActionType.LOGS_IN, g_dtMessages)
                End If
            End If
            If gb_PauseBackgroundProcess = False Then
                fp_CheckForNotifications()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Checks at most once per day whether projects are due within the configured number of days
    ''' and, if any are, sends a notification to the current user. gdNotified is a nullable date
    ''' that is loaded from the registry on the first call.
    ''' </summary>
    Public Sub fp_CheckForNotifications()
        Dim ls_DueDate As String, ls_SQL As String
        Dim larr_Users() As String
        Try
            If gdNotified Is Nothing Then
                ' No stored date means this session has not checked yet, so today is recorded and
                ' the check proceeds.
                If GetRegistrySettings.gf_GetUserRegistry("NOTIFY_PROJECT", "gdNotified", "") = "" Then
                    gdNotified = Now.Date
                Else
                    gdNotified = GetRegistrySettings.gf_GetUserRegistry("NOTIFY_PROJECT", "gdNotified", "")
                    ' The stored registry string is converted to a date; if it is today, the check
                    ' already ran and is skipped.
                    If DateDiff(DateInterval.Day, gdNotified.Value, Now.Date) = 0 Then
                        GoTo Exit_Block
                    Else
                        gdNotified = Now.Date
                    End If
                End If
            Else
                If DateDiff(DateInterval.Day, gdNotified.Value, Now.Date) = 0 Then
                    GoTo Exit_Block
                Else
                    ' The in-memory date is set before querying, so later ticks today skip the
                    ' check even if nothing is found. The registry is written only when a
                    ' notification is sent.
                    gdNotified = Now.Date
                End If
            End If
            ' The string setting is converted to Boolean, so the default "0" gives False and "1"
            ' gives True.
            If GetRegistrySettings.gf_GetSettings(gs_UserID, "NOTIFY_PROJECT_DUE_DATE", "String", "0") Then

                ls_DueDate = GetRegistrySettings.gf_GetSettings(gs_UserID, "NOTIFY_PROJECT_DUE_DATE_DAYS", "", "7")
                ' The days string is converted for AddDays, so "7" on the 3rd gives the 10th,
                ' formatted as a short date.
                ls_DueDate = Format(Now.AddDays(ls_DueDate), "Short Date")

                ls_SQL = "SELECT Count(ProjectID) "
                ls_SQL = ls_SQL & " FROM Project "


                ' Non-supervisors with security on and project security slot 14 equal to 0 count
                ' only projects assigned to them in EmployeeControl.
                If gs_UserID.ToUpper <> "SUPERVISOR" _
                        AndAlso (gb_SecurityOn _
                        And gi_ProjectSec(14) = 0) Then

                    ls_SQL = ls_SQL & " INNER JOIN (SELECT ControlID FROM EmployeeControl WHERE ControlType = 1 AND EmployeeID = '" & Replace(gs_UserID, "'", "''") & "') EC "
                    ls_SQL = ls_SQL & " ON Project.ProjectID = EC.ControlID "
                End If
                ' The date window is today through the due date inclusive, written as quoted ISO
                ' strings for SQL Server and as #US dates# for Access.
                Select Case gs_DataProvider.ToUpper
                    Case "SQL"
                        ls_SQL = ls_SQL & " WHERE (DueDate<='" & gf_ConvertDateToISOFormat(ls_DueDate) & "' "
                        ls_SQL = ls_SQL & " AND DueDate >='" & gf_ConvertDateToISOFormat(Today) & "' "
                        ls_SQL = ls_SQL & " AND ProjectStatus <> 'Canceled' AND ProjectStatus <> 'Inactive' AND ProjectStatus <> 'Completed')"

                    Case Else 'Access
                        ls_SQL = ls_SQL & " WHERE (DueDate<=#" & MakeUSDATE(ls_DueDate, False) & "# "
                        ls_SQL = ls_SQL & " AND DueDate >=#" & MakeUSDATE(Today, False) & "# "
                        ls_SQL = ls_SQL & " AND ProjectStatus <> 'Canceled' AND ProjectStatus <> 'Inactive' AND ProjectStatus <> 'Completed')"
                End Select
                ' 2/11/2013 : Added INactive status to query
                'updated query based on employee
                If gs_UserID.ToUpper <> "SUPERVISOR" Then
                    ' This filter sits outside the WHERE parentheses, so for any non-supervisor it
                    ' further limits the count to projects whose EmployeeID is the current user.
                    ls_SQL = ls_SQL & " AND Project.EmployeeID = '" & Replace(gs_UserID, "'", "''") & "'"
                End If

                ls_SQL = ls_SQL & " ;"

                ' One notification goes to the current user, who is both recipient and sender;
                ' only then is today's date saved so the next session skips the check today.
                If CInt(gf_ExecuteQueryScalar(ls_SQL, Nothing, True)) > 0 Then
                    ReDim larr_Users(0)
                    larr_Users(0) = gs_UserID
                    gp_SendNotification(larr_Users, gs_UserID, "PROJECT DUE DATE", Nothing)
                    GetRegistrySettings.gf_SetUserRegistry("NOTIFY_PROJECT", "gdNotified", gdNotified)
                End If
            End If
        Catch ex As Exception
            ' On any failure, the stored date is cleared so the next session checks again; the
            ' in-memory date still holds today, so this session does not retry until the day
            ' changes.
            GetRegistrySettings.gf_SetUserRegistry("NOTIFY_PROJECT", "gdNotified", "")
        End Try
' Target for the already-checked-today exits, which leave without querying or touching the
' registry.
Exit_Block:
    End Sub

End Class
