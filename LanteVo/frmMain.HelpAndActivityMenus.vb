' Handles two toolbar menus of the main form. mnuHelp maps Help-menu tool keys to an about splash,
' support web pages, help-file views and an update check. mnuActivity configures and opens the
' report filter form for activity and expense reports. Both handlers branch on e.Tool.Key, and any
' key not listed falls through and does nothing. mnuActivity works on frmRptFilter's default
' instance as shared state: it resets it, fills its report path, flags, captions, fields and list
' SQL, and then shows it.
#Region " Imports "

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32

#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region " Menu Click "

    Public Sub mnuHelp(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)

        ' Keys are compared case-sensitively here, unlike mnuActivity, which lowercases the key
        ' first, so a key must match exactly to be handled.
        Select Case e.Tool.Key
            Case "mnuHelpAbout"
                ' The splash form is reused as the About box: isCalledFromMenu marks this use, and
                ' the load progress label and bar are hidden because no loading is taking place.
                Dim frmSplashInstance As frmSplash
                Me.Refresh()
                frmSplashInstance = New frmSplash
                If Not frmSplashInstance Is Nothing Then
                    frmSplashInstance.isCalledFromMenu = True
                    frmSplashInstance.Visible = False
                    frmSplashInstance.lblProgress.Visible = False
                    frmSplashInstance.pbLoad.Visible = False
                    frmSplashInstance.Visible = True
                    frmSplashInstance.Show()
                    frmSplashInstance.BringToFront()
                End If
            ' Each web link opens through gp_RunProcess inside a Try with an empty Catch, so a
            ' failed launch ends the click without a message.
            Case "mnuHelpFAQ"
                Try
                    gp_RunProcess("http://www.vendor.example/Support.asp?pageId=FAQ")
                Catch Excep As Exception
                End Try
            Case "mnuHelpContents"
                ' Clears the text of the first status-bar panel before the help contents are
                ' shown.
                sbFrmMain.Items(0).Text = ""
                Try
                    mdlFayaz.gp_ShowHelp(1, Me)
                Catch ex As Exception
                End Try
            Case "kSupport"
                Try
                    gp_RunProcess("http://www.vendor.example/Support.asp?pageId=Home")
                Catch New_Ex As System.Exception
                End Try
            Case "kDownload"
                Try
                    gp_RunProcess("http://www.vendor.example/Support.asp?pageId=Download")
                Catch Excep As Exception
                End Try
            Case "mnuHelpSearch"
                Try
                    ' Help.ShowHelpIndex opens the index of the help file at gsHelpFilePath, with
                    ' this form as its parent.
                    Help.ShowHelpIndex(Me, gsHelpFilePath)
                Catch Excep As Exception
                End Try
            Case "mnuGetUpdates"
                ' The tool is disabled while gp_GetUpdates runs so it cannot be clicked again
                ' during the check. There is no Try here, so if gp_GetUpdates throws, the
                ' re-enable step is skipped and the tool stays disabled.
                MainMenu.Tools("mnuGetUpdates").SharedProps.Enabled = False
                gp_GetUpdates(False)
                MainMenu.Tools("mnuGetUpdates").SharedProps.Enabled = True
        End Select

    End Sub

    ''' <summary>
    ''' Sets up the one shared report filter form for the chosen report, then shows it. Each branch
    ''' sets every visibility flag explicitly. fp_SaveFilters clears every caption, field and SQL
    ''' first, so one a branch leaves unset stays empty.
    ''' </summary>
    Public Sub mnuActivity(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)

        ' Holds each filter's list query before it is copied to the matching rsSQL property.
        Dim strSql As String

        ' Every assignment in this block goes to the single default instance, so all branches
        ' share the same form object.
        With frmRptFilter.DefInstance
            ' This must run before any branch assigns values, because it resets the values the
            ' branch is about to set.
            .fp_SaveFilters()

            ' fp_AssignParent is called here, before the branch runs, and again just before the
            ' form is shown.
            fp_AssignParent(frmRptFilter.DefInstance)

            ' Lowercasing the key makes matching case-insensitive, so a tool key of "mnuActivity3"
            ' reaches the "mnuactivity3" branch.
            Select Case e.Tool.Key.ToLower
                ' The two summaries share one setup. They differ only in report file, overtime
                ' visibility and the third filter's query, caption and combo column, which are
                ' chosen by the two inner key checks.
                Case "mnuactivitysummary", "mnuexpensesummary"

                    If e.Tool.Key.ToLower = "mnuactivitysummary" Then
                        .fs_ReportName = gs_ReportDir & "Activity\Activity summary.rpt"
                        .blnOTVisible = True
                        .strOT = "TX"
                    Else
                        .fs_ReportName = gs_ReportDir & "TimeExpense\Expense Summary.rpt"
                        .blnOTVisible = False
                    End If
                    .blnClientsVisible = False
                    .blnProjectsVisible = False

                    .blnBillableVisible = True
                    .strBillable = "TX"

                    .blnBilledVisible = True
                    .strBilled = "TX"

                    .blnApprovedVisible = True
                    .strApproved = "TX"

                    .dateVisible1 = True
                    .dateVisible2 = False

                    .filterVisible1 = True
                    .filterVisible2 = True
                    .filterVisible3 = True

                    ' Date slot 1 filters on TimeExpense.TEDate, and its caption shows while no
                    ' date is chosen.
                    .dateCaption1 = "All Dates"
                    .dateField1 = "TimeExpense.TEDate"

                    ' Captions are built from the user's custom labels; for example, a project
                    ' label of "Project" gives "All Projects".
                    .filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                    .filterCaption2 = "All " & gs_Employee_CusLabels(0) & "s"

                    ' Each filter slot n takes four matching values: caption, report field
                    ' (filterFieldn), combo column (comboFieldn) and list query (rsSQLn).
                    .filterField1 = "TimeExpense.ProjectID"
                    .comboField1 = "ProjectID"
                    strSql = Me.fp_SetEmpCtrSQL("Project")
                    .rsSQL1 = strSql

                    .filterField2 = "TimeExpense.EmployeeID"
                    .comboField2 = "EmployeeID"
                    ' The combo column EmployeeID is the first column of this query, so the list
                    ' is keyed on it.
                    strSql = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                    .rsSQL2 = strSql

                    .filterField3 = "TimeExpense.ActivityID"
                    ' Both summaries filter on TimeExpense.ActivityID, but the expense summary
                    ' fills the list from the Expense query and keys the combo on ExpID instead of
                    ' ActivityID.
                    If e.Tool.Key.ToLower = "mnuactivitysummary" Then
                        strSql = Me.fp_SetEmpCtrSQL("Activity")
                        .filterCaption3 = "All " & gs_ActivityCode_CusLabels(0)
                        .comboField3 = "ActivityID"
                    Else
                        strSql = Me.fp_SetEmpCtrSQL("Expense")
                        .filterCaption3 = "All " & gs_ExpenseCode_CusLabels(0)
                        .comboField3 = "ExpID"
                    End If
                    .rsSQL3 = strSql
                Case "mnuexpensecodes"

                    ' The expense codes report uses only filter slot 1. The other slots are hidden
                    ' and keep the values fp_SaveFilters gave them.
                    .fs_ReportName = gs_ReportDir & "Expense\Expense Codes.rpt"

                    .blnClientsVisible = False
                    .blnProjectsVisible = False

                    .blnBillableVisible = True
                    .strBillable = "EX"
                    .blnBilledVisible = False

                    .blnApprovedVisible = False
                    .blnOTVisible = False
                    .dateVisible1 = False
                    .dateVisible2 = False

                    .filterVisible1 = True
                    .filterVisible2 = False
                    .filterVisible3 = False

                    ' For example, an expense label of "Expense" gives the caption "All Expense
                    ' Codes".
                    .filterCaption1 = "All " & gs_ExpenseCode_CusLabels(0) & " Codes"

                    .filterField1 = "Expense.ExpID"
                    .comboField1 = "ExpID"
                    strSql = Me.fp_SetEmpCtrSQL("Expense")
                    .rsSQL1 = strSql
                Case "mnuactivitycode"

                    .fs_ReportName = gs_ReportDir & "Activity\Activity Codes Master File.rpt"

                    .blnClientsVisible = False
                    .blnProjectsVisible = False

                    .blnBillableVisible = True
                    .strBillable = "ACT"

                    .blnBilledVisible = False

                    .blnApprovedVisible = False
                    .blnOTVisible = False
                    .dateVisible1 = False
                    .dateVisible2 = False

                    .filterVisible1 = True
                    .filterVisible2 = False
                    .filterVisible3 = False

                    ' Turns a label ending in "y" into its plural; for example, "Activity" becomes
                    ' "Activit" plus "ies", giving "All Activities". The label must be non-empty,
                    ' because a length of zero makes the start index -1 and Substring throws.
                    If gs_ActivityCode_CusLabels(0).Substring(gs_ActivityCode_CusLabels(0).Length - 1, 1).ToUpper = "Y" Then
                        .filterCaption1 = "All " & gs_ActivityCode_CusLabels(0).Substring(0, gs_ActivityCode_CusLabels(0).Length - 1) & "ies"
                    Else
                        .filterCaption1 = "All " & gs_ActivityCode_CusLabels(0)
                    End If


                    .filterField1 = "Activity.ActivityID"
                    .comboField1 = "ActivityID"
                    strSql = Me.fp_SetEmpCtrSQL("Activity")
                    .rsSQL1 = strSql
                ' This report reads TimeEntry rather than TimeExpense, so the date and filter
                ' fields name TimeEntry columns.
                Case "mnuactivity2"

                    .fs_ReportName = gs_ReportDir & "Project\Project Time Records(by emp-activity).rpt"

                    .blnClientsVisible = False
                    .blnProjectsVisible = False

                    .blnBillableVisible = True
                    .strBillable = "TE"

                    .blnBilledVisible = True
                    .strBilled = "TE"

                    .blnApprovedVisible = False
                    .blnOTVisible = False
                    .dateVisible1 = True
                    .dateVisible2 = False

                    .filterVisible1 = True
                    .filterVisible2 = True
                    .filterVisible3 = False

                    .dateCaption1 = "All Dates"
                    .dateField1 = "TimeEntry.TEDate"

                    .filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                    .filterCaption2 = "All " & gs_Employee_CusLabels(0) & "s"

                    .filterField1 = "TimeEntry.ProjectID"
                    .comboField1 = "ProjectID"
                    strSql = Me.fp_SetEmpCtrSQL("Project")
                    .rsSQL1 = strSql

                    .filterField2 = "TimeEntry.EmployeeID"
                    .comboField2 = "EmployeeID"
                    strSql = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                    .rsSQL2 = strSql
                Case "mnuactivity3"

                    ' This branch sets all three filter slots. Slot 3 carries the employee list,
                    ' and slot 2 is set up for clients but has filterVisible2 set to False.
                    .fs_ReportName = gs_ReportDir & "Activity\Activity  by Project.rpt"

                    .blnClientsVisible = False
                    .blnProjectsVisible = False

                    .blnBillableVisible = True
                    .strBillable = "TE"

                    .blnBilledVisible = True
                    .strBilled = "TE"

                    .blnApprovedVisible = True
                    .strApproved = "TE"

                    .blnOTVisible = True
                    .strOT = "TE"

                    .dateVisible1 = True
                    .dateCaption1 = "All Dates"
                    .dateField1 = "TimeEntry.TEDate"
                    .dateVisible2 = False

                    .filterVisible1 = True
                    .filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                    .filterField1 = "TimeEntry.ProjectID"
                    .comboField1 = "ProjectID"
                    strSql = Me.fp_SetEmpCtrSQL("Project")
                    .rsSQL1 = strSql

                    .filterVisible2 = False
                    .filterCaption2 = "All " & gs_Client_CusLabels(0) & "s"
                    .filterField2 = "Project.ClientID"
                    .comboField2 = "ClientID"
                    ' The query returns the company and contact name columns next to ClientID, the
                    ' combo column.
                    strSql = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client ORDER BY ClientID; "
                    .rsSQL2 = strSql

                    .filterVisible3 = True
                    .filterCaption3 = "All " & gs_Employee_CusLabels(0) & "s"
                    .filterField3 = "TimeEntry.EmployeeID"
                    .comboField3 = "EmployeeID"
                    strSql = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee ORDER BY EmployeeID;"
                    .rsSQL3 = strSql
                ' The Activity Code Groups report filters on activity codes in slot 1 and on
                ' activity groups in slot 2.
                Case "company5"
                    .fs_ReportName = gs_ReportDir & "Activity\Activity Code Groups.rpt"
                    .blnClientsVisible = False
                    .blnProjectsVisible = False
                    .blnBillableVisible = False
                    .blnBilledVisible = False
                    .blnApprovedVisible = False
                    .blnOTVisible = False
                    .dateVisible1 = False
                    .dateVisible2 = False
                    .filterVisible1 = True
                    ' Uses the same "y" to "ies" rule as the activity code branch, with the same
                    ' need for a non-empty label.
                    If gs_ActivityCode_CusLabels(0).Substring(gs_ActivityCode_CusLabels(0).Length - 1, 1).ToUpper = "Y" Then
                        .filterCaption1 = "All " & gs_ActivityCode_CusLabels(0).Substring(0, gs_ActivityCode_CusLabels(0).Length - 1) & "ies"
                    Else
                        .filterCaption1 = "All " & gs_ActivityCode_CusLabels(0)
                    End If


                    .filterField1 = "Activity.ActivityID"
                    .comboField1 = "ActivityID"
                    strSql = Me.fp_SetEmpCtrSQL("Activity")
                    .rsSQL1 = strSql

                    .filterVisible2 = True
                    .filterCaption2 = "All AC Groups"
                    .filterField2 = "ActivityGroupDetail.AGID"
                    .comboField2 = "AGID"
                    ' AGDesc is aliased as Group_Name, so the list shows that column name next to
                    ' AGID, the combo column.
                    strSql = "SELECT AGID, AGDesc as Group_Name FROM ActivityGroup;"
                    .rsSQL2 = strSql

                    .filterVisible3 = False
            End Select

            fp_AssignParent(frmRptFilter)

            ' The form is shown only after every field above is set. fp_formActivate runs after
            ' Show, and BringToFront then puts the form on top of the main window.
            .Show()
            .fp_formActivate()
            .BringToFront()
        End With

    End Sub

#End Region

End Class
