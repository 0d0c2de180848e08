' Opens the report filter dialog pre-set for whichever company report the user picked from the
' main toolbar. mnuCompanyReports reads the clicked tool's key and, in a Select Case, points the
' shared frmRptFilter instance at a report file under gs_ReportDir. Each case also sets which
' option groups, date ranges and up to three lookup filters the dialog shows. For each visible
' filter it supplies a caption, the report field to match, the combo column to read and the SQL
' that fills the combo. The steps run in a fixed order: fp_SaveFilters, then fp_AssignParent, then
' the per-report settings, then fp_AssignParent again, then Show, BringToFront and
' fp_formActivate. The Profit and Loss key sets nothing on the dialog and instead forwards to
' mnuAP.
#Region "Imports"
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Data
Imports System.Math
Imports outlook = Microsoft.Office.Interop.Outlook
Imports word = Microsoft.Office.Interop.Word
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinGrid
Imports Microsoft.Win32
Imports BQClientWiz2013
Imports BQEmployeeWiz2013
Imports BQExpenseWiz2013
Imports BQEFSWiz2013
Imports BQSFSWiz2013
Imports BQUserManagment2013
Imports BQPhasedInv2013
Imports BQProjectWiz2013
Imports BQCompanyWiz2013
Imports BQCCProcess2013
Imports BQInvoicesToLedesExportWiz2013
Imports BQQBWizard2013
Imports BQPTSmartMatch2013
Imports BQMYOBSmartMatch2013
Imports BQQBSmartMatch2013
Imports System.Net.Mail
Imports BillingAgentWiz2013
Imports System.Security
Imports BQQBClient2013Net
Imports JRO
Imports DAO
Imports System.Collections.Generic
Imports CrystalDecisions.ReportSource
Imports Infragistics.Win


#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Custom Events"
    ''' <summary>
    ''' Toolbar ToolClick handler that dispatches on e.Tool.Key. A key that matches no case changes
    ''' no settings, but control still reaches the Show calls after End Select.
    ''' </summary>
    Public Sub mnuCompanyReports(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinToolbars.ToolClickEventArgs)
        Dim strName As String
        Dim strReportKey As String
        Dim lrow As DataRow
        Dim Ltable As DataTable
        ' Every report reuses this one dialog instance. fp_SaveFilters below clears its report
        ' settings first, so a flag that a case leaves out stays False.
        With frmRptFilter.DefInstance
            ' Runs before any case assigns settings, so the per-report values below are applied on
            ' top of whatever this call leaves behind.
            .fp_SaveFilters()
            Me.fp_AssignParent(frmRptFilter.DefInstance)
            strReportKey = e.Tool.Key
            Select Case strReportKey
                Case "mnuProfitandLoss"
                    ' The basis comes from the "AP"/"REPORT_BASIS" registry setting, which
                    ' defaults to "ACCRUAL" when nothing is stored. Any other stored value, for
                    ' example "CASH", selects mnuAP7 instead of mnuAP6.
                    If GetRegistrySettings.gf_GetSettings("AP", "REPORT_BASIS", "", "ACCRUAL") = "ACCRUAL" Then
                        strName = "mnuAP6"
                    Else
                        strName = "mnuAP7"
                    End If

                    ' Looks the chosen AP tool up by key in MainMenu.Tools, so the Profit and Loss
                    ' entry reuses the AP report setup rather than configuring the dialog here.
                    Dim lButton As Infragistics.Win.UltraWinToolbars.ToolBase = CType(MainMenu.Tools(strName), Infragistics.Win.UltraWinToolbars.ToolBase)
                    ' Builds a synthetic ToolClickEventArgs for the looked-up tool and calls mnuAP
                    ' directly. If the lookup yields Nothing, no AP report is started. Either way
                    ' this method continues on to the Show calls below.
                    If lButton Is Nothing = False Then mnuAP(Me.MainMenu, New Infragistics.Win.UltraWinToolbars.ToolClickEventArgs(lButton, Nothing))
                Case "mnuCoA"
                    ' Chart of Accounts takes no input, so every option group, date range and
                    ' lookup filter is hidden.
                    .fs_ReportName = gs_ReportDir & "Accounting\Chart of Accounts.rpt"
                    .blnClientsVisible = False
                    .blnProjectsVisible = False
                    .blnBillableVisible = False
                    .blnBilledVisible = False
                    .blnApprovedVisible = False
                    .blnOTVisible = False
                    .dateVisible1 = False
                    .dateVisible2 = False
                    .filterVisible1 = False
                    .filterVisible2 = False
                    .filterVisible3 = False
                Case "company1"
                    .fs_ReportName = gs_ReportDir & "Billing\Fee Schedule List.rpt"
                    .blnClientsVisible = False
                    .blnProjectsVisible = False
                    .blnBillableVisible = False
                    .blnBilledVisible = False
                    .blnApprovedVisible = False
                    .blnOTVisible = False
                    .dateVisible1 = False
                    .dateVisible2 = False
                    ' Each visible filter is described by four settings. filterCaption is the
                    ' "all" text, filterField is the report field the choice is matched against,
                    ' comboField is the column of the rsSQL result that supplies the value, and
                    ' rsSQL is the query that fills the combo. Here comboField1 "FSID" is a column
                    ' that the SELECT below returns.
                    .filterVisible1 = True
                    .filterCaption1 = "All Fee Schedules"
                    .filterField1 = "FeeScheduleDetail.FSID"
                    .comboField1 = "FSID"
                    .filterVisible2 = False
                    .filterVisible3 = False
                    ' Lists only fee schedules whose status is NULL or 'Active'. Inactive
                    ' schedules cannot be picked as a filter value.
                    strName = "SELECT FSID, FSName FROM FeeSchedule WHERE (status IS NULL OR status = 'Active') ORDER BY FSID;"
                    .rsSQL1 = strName
                Case "company2"
                    ' This line sets the report path through frmRptFilter.DefInstance explicitly.
                    ' The remaining settings in this case go through the With block.
                    frmRptFilter.DefInstance.fs_ReportName = gs_ReportDir & "Company\Expense Fee Schedule List.rpt"
                    .blnClientsVisible = False
                    .blnProjectsVisible = False
                    .blnBillableVisible = False
                    .blnBilledVisible = False
                    .blnApprovedVisible = False
                    .blnOTVisible = False
                    .dateVisible1 = False
                    .dateVisible2 = False
                    .filterVisible1 = True
                    .filterCaption1 = "All EFS"
                    .filterField1 = "FeeScheduleDetailExp.FSExpID"
                    .comboField1 = "FSExpID"
                    .filterVisible2 = False
                    .filterVisible3 = False
                    ' Mirrors the fee schedule case but reads the expense tables. The status rule
                    ' is the same, and FSExpID is both the comboField and a selected column.
                    strName = "SELECT FSExpID, FSName FROM FeeScheduleExp " & _
                             " WHERE (status IS NULL OR status = 'Active') ORDER BY FSExpID;"
                    .rsSQL1 = strName
                Case "company3" 'time entry report
                    frmRptFilter.DefInstance.fs_ReportName = gs_ReportDir & "Billing\Graph-Employee Billable Time.rpt"
                    .blnClientsVisible = False
                    .blnProjectsVisible = False
                    .blnBillableVisible = False
                    .blnBilledVisible = False
                    .blnApprovedVisible = False
                    .blnOTVisible = False
                    ' Turns on a single date range, filtered on TimeEntry.TEDate. The second date
                    ' range stays hidden.
                    .dateVisible1 = True
                    .dateCaption1 = "All Dates"
                    .dateField1 = "TimeEntry.TEDate"
                    .dateVisible2 = False
                    .filterVisible1 = True
                    ' The caption uses the user-defined label. If gs_Employee_CusLabels(0) is
                    ' "Staff", the caption reads "All Staffs".
                    .filterCaption1 = "All " & gs_Employee_CusLabels(0) & "s"
                    .filterField1 = "TimeEntry.EmployeeID"
                    .comboField1 = "EmployeeID"
                    strName = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee" & _
                             " ORDER BY EmployeeID;"
                    .rsSQL1 = strName
                    .filterVisible2 = True
                    .filterCaption2 = "All " & gs_Project_CusLabels(0) & "s"
                    .filterField2 = "TimeEntry.ProjectID"
                    .comboField2 = "ProjectID"
                    ' The project list SQL is built by fp_SetEmpCtrSQL("Project"). The same call
                    ' feeds the project filters of company8, company9 and company11.
                    strName = fp_SetEmpCtrSQL("Project")
                    .rsSQL2 = strName
                    .filterVisible3 = False

                ' Same report family as company3, but only the employee filter is offered, with no
                ' project filter.
                Case "company4"
                    frmRptFilter.DefInstance.fs_ReportName = gs_ReportDir & "Billing\Graph-Employee Non-Billable Time.rpt"
                    .blnClientsVisible = False
                    .blnProjectsVisible = False
                    .blnBillableVisible = False
                    .blnBilledVisible = False
                    .blnApprovedVisible = False
                    .blnOTVisible = False
                    .dateVisible1 = True
                    .dateVisible2 = False
                    .filterVisible1 = True
                    .filterVisible2 = False
                    .filterVisible3 = False
                    .dateCaption1 = "All Dates"
                    .dateField1 = "TimeEntry.TEDate"
                    .filterCaption1 = "All " & gs_Employee_CusLabels(0) & "s"
                    .filterField1 = "TimeEntry.EmployeeID"
                    .comboField1 = "EmployeeID"
                    strName = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee" & _
                             " ORDER BY EmployeeID;"
                    .rsSQL1 = strName

                Case "company6"
                    frmRptFilter.DefInstance.fs_ReportName = gs_ReportDir & "Company\Staff Performance Report(dd).rpt"
                    .blnClientsVisible = False
                    .blnProjectsVisible = True
                    .blnBillableVisible = False
                    ' Shows the billed option group and tags it "TE", matching the TimeEntry
                    ' fields used by the date and employee filters.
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
                    .filterCaption1 = "All " & gs_Employee_CusLabels(0) & "s"
                    .filterField1 = "TimeEntry.EmployeeID"
                    .comboField1 = "EmployeeID"
                    strName = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee" & _
                             " ORDER BY EmployeeID;"
                    .rsSQL1 = strName
                    ' The department column is aliased with the custom employee label. With a
                    ' label of "Staff", the column is [Staff Department], and comboField2 below
                    ' must produce the same text to find it.
                    strName = "SELECT DISTINCT EmpDepartment AS [" & gs_Employee_CusLabels(0) & " Department] FROM EMPLOYEE " & _
                                "WHERE EmpDepartment IS NOT NULL AND EmpDepartment <> '' ORDER BY EmpDepartment;"
                    .rsSQL2 = strName
                    .filterCaption2 = "All " & gs_Employee_CusLabels(0) & " Departments"
                    .filterField2 = "Employee.EmpDepartment"
                    ' Must stay in step with the alias in rsSQL2 above. Changing either one alone
                    ' leaves the combo without a matching column.
                    .comboField2 = gs_Employee_CusLabels(0) & " Department"

                ' Two menu keys share one setup, and only the report file differs. Because
                ' e.Tool.Key equals strReportKey, "company10" picks Payroll by Department and
                ' "company7" picks Payroll_Report.
                Case "company10", "company7"
                    If e.Tool.Key = "company10" Then
                        .fs_ReportName = gs_ReportDir & "Company\Payroll by Department.rpt"
                    Else
                        .fs_ReportName = gs_ReportDir & "Company\Payroll_Report.rpt"
                    End If
                    .blnClientsVisible = False
                    .blnProjectsVisible = False
                    ' Payroll shows both the billable and the billed option groups, each tagged
                    ' "TE".
                    .blnBillableVisible = True
                    .strBillable = "TE"
                    .blnBilledVisible = True
                    .strBilled = "TE"
                    .blnApprovedVisible = False
                    .blnOTVisible = False
                    .dateVisible1 = True
                    .dateCaption1 = "All Dates"
                    .dateField1 = "TimeEntry.TEDate"
                    .dateVisible2 = False
                    .filterVisible1 = True
                    .filterCaption1 = "All " & gs_Employee_CusLabels(0) & "s"
                    .filterField1 = "TimeEntry.EmployeeID"
                    .comboField1 = "EmployeeID"
                    strName = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee" & _
                             " ORDER BY EmployeeID;"
                    .rsSQL1 = strName
                    .filterVisible2 = False
                    .filterVisible3 = False

                Case "company8"
                    ' This report filters on Project.ProjectID, not the TimeEntry column used by
                    ' the staff reports.
                    .fs_ReportName = gs_ReportDir & "Billing\Work In Hand(dd).rpt"
                    .blnClientsVisible = False
                    .blnProjectsVisible = True
                    .blnBillableVisible = False
                    .blnBilledVisible = False
                    .blnApprovedVisible = False
                    .blnOTVisible = False
                    .dateVisible1 = False
                    .dateVisible2 = False
                    .filterVisible1 = True
                    .filterCaption1 = "All " & gs_Project_CusLabels(0) & "s"
                    .filterField1 = "Project.ProjectID"
                    .comboField1 = "ProjectID"
                    strName = fp_SetEmpCtrSQL("Project")
                    .rsSQL1 = strName
                    .filterVisible2 = False
                    .filterVisible3 = False

                Case "company9"
                    .fs_ReportName = gs_ReportDir & "Company\Staff Performance (by Project).rpt"
                    .blnClientsVisible = False
                    .blnProjectsVisible = True
                    .blnBillableVisible = False
                    .blnBilledVisible = True
                    .strBilled = "TE"
                    .blnApprovedVisible = False
                    .blnOTVisible = False
                    .dateVisible1 = True
                    .dateCaption1 = "All Dates"
                    .dateField1 = "TimeEntry.TEDate"
                    .dateVisible2 = False
                    .filterVisible1 = True
                    .filterCaption1 = "All " & gs_Employee_CusLabels(0) & "s"
                    .filterField1 = "TimeEntry.EmployeeID"
                    .comboField1 = "EmployeeID"
                    strName = "SELECT EmployeeID, EmpFName, EmpLname FROM Employee" & _
                             " ORDER BY EmployeeID;"
                    .rsSQL1 = strName
                    .filterVisible2 = True
                    .filterCaption2 = "All " & gs_Project_CusLabels(0) & "s"
                    .filterField2 = "TimeEntry.ProjectID"
                    .comboField2 = "ProjectID"
                    strName = fp_SetEmpCtrSQL("Project")
                    .rsSQL2 = strName
                    ' Uses all three filter slots: employee, project and department. The third
                    ' slot uses the same aliased department query and label pairing as company6.
                    .filterVisible3 = True
                    strName = "SELECT DISTINCT EmpDepartment AS [" & gs_Employee_CusLabels(0) & " Department] FROM EMPLOYEE " & _
                                "WHERE EmpDepartment IS NOT NULL AND EmpDepartment <> '' ORDER BY EmpDepartment;"
                    .rsSQL3 = strName
                    .filterCaption3 = "All " & gs_Employee_CusLabels(0) & " Departments"
                    .filterField3 = "Employee.EmpDepartment"
                    .comboField3 = gs_Employee_CusLabels(0) & " Department"


                Case "company11"
                    ' The target here is a Word template (.doc), not a Crystal .rpt file.
                    frmRptFilter.DefInstance.fs_ReportName = gs_ReportDir & "WordTemplate\FirstNotice.doc"
                    .blnClientsVisible = True
                    .blnProjectsVisible = True
                    .blnBillableVisible = False
                    .blnBilledVisible = False
                    .blnApprovedVisible = False
                    .blnOTVisible = False
                    ' Both date ranges stay hidden, yet their captions and fields are still
                    ' assigned below, so the dialog holds these values without showing the date
                    ' controls.
                    .dateVisible1 = False
                    .dateVisible2 = False
                    .filterVisible1 = True
                    .filterVisible2 = False
                    .filterVisible3 = False
                    .dateCaption1 = "All Invoice Dates"
                    .dateField1 = "TransactionTable.InvoiceDate"
                    .dateCaption2 = "All Transaction Dates"
                    .dateField2 = "TransactionTable.TransactionDate"
                    .filterCaption1 = "All " & gs_Client_CusLabels(0) & "s"
                    .filterField1 = "Client.ClientID"
                    .comboField1 = "ClientID"
                    strName = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client" & _
                             " ORDER BY ClientID;"
                    .rsSQL1 = strName
                    .filterCaption2 = "All " & gs_Project_CusLabels(0) & "s"
                    .filterField2 = "Project.ProjectID"
                    .comboField2 = "ProjectID"
                    strName = fp_SetEmpCtrSQL("Project")
                    .rsSQL2 = strName
                    ' Builds the aging choices in memory instead of querying the database. The
                    ' columns are added without a type, so they hold strings, and AgingValue is
                    ' stored as "0", "30" and so on.
                    Ltable = New DataTable
                    Ltable.Columns.Add("Aging")
                    Ltable.Columns.Add("AgingValue")
                    lrow = Ltable.NewRow
                    ' The row with value 0 stands for no aging limit.
                    lrow.Item(0) = "All Aging"
                    lrow.Item(1) = 0
                    Ltable.Rows.Add(lrow)
                    lrow = Ltable.NewRow
                    ' The values go up in 30-day steps from 30 to 150, giving six rows in total
                    ' with the "All Aging" row.
                    lrow.Item(0) = " > = 30 "
                    lrow.Item(1) = 30
                    Ltable.Rows.Add(lrow)
                    lrow = Ltable.NewRow
                    lrow.Item(0) = " > = 60 "
                    lrow.Item(1) = 60
                    Ltable.Rows.Add(lrow)
                    lrow = Ltable.NewRow
                    lrow.Item(0) = " > = 90 "
                    lrow.Item(1) = 90
                    Ltable.Rows.Add(lrow)
                    lrow = Ltable.NewRow
                    lrow.Item(0) = " > = 120 "
                    lrow.Item(1) = 120
                    Ltable.Rows.Add(lrow)
                    lrow = Ltable.NewRow
                    lrow.Item(0) = " > = 150 "
                    lrow.Item(1) = 150
                    Ltable.Rows.Add(lrow)
                    ' AgingValue is what the combo returns, while Aging is the text the user sees.
                    .cmbAgingDays.DataSource = Ltable
                    .cmbAgingDays.ValueMember = "AgingValue"
                    .cmbAgingDays.DisplayMember = "Aging"
                    ' Preselects the first row ("All Aging"). No other case in this method touches
                    ' cmbAgingDays or lblAgingDays.
                    .cmbAgingDays.SelectedRow = .cmbAgingDays.Rows(0)
                    .cmbAgingDays.Visible = True
                    .lblAgingDays.Visible = True

                Case "company12"
                    ' Dates filter on Payment.PayDate, while the client choice is matched against
                    ' TransactionTable.ClientID, not Client.ClientID.
                    frmRptFilter.DefInstance.fs_ReportName = gs_ReportDir & "Company\Retainer status by client.rpt"
                    .blnClientsVisible = True
                    .blnProjectsVisible = False
                    .blnBillableVisible = False
                    .blnBilledVisible = False
                    .blnApprovedVisible = False
                    .blnOTVisible = False
                    .dateVisible1 = True
                    .dateVisible2 = False
                    .filterVisible1 = True
                    .filterVisible2 = False
                    .filterVisible3 = False
                    .dateCaption1 = "All Dates"
                    .dateField1 = "Payment.PayDate"
                    .filterCaption1 = "All " & gs_Client_CusLabels(0) & "s"
                    .filterField1 = "TransactionTable.ClientID"
                    .comboField1 = "ClientID"
                    strName = "SELECT ClientID, ClientCompany, ClientFName, ClientLName FROM Client" & _
                             " ORDER BY ClientID;"
                    .rsSQL1 = strName
                Case "mnuBalanceSheetReport"
                    ' Reads the same registry basis as Profit and Loss. An "ACCRUAL" result (also
                    ' the default) picks the accrual detail report, and anything else picks the
                    ' cash one.
                    If GetRegistrySettings.gf_GetSettings("AP", "REPORT_BASIS", "", "ACCRUAL") = "ACCRUAL" Then
                        .fs_ReportName = gs_ReportDir & "Company\Balance Sheet Accrual - Detail.rpt"
                    Else
                        .fs_ReportName = gs_ReportDir & "Company\Balance Sheet Cash - Detail.rpt"
                    End If
                    .dateVisible1 = True
                    ' Unlike the other cases, the date field is the bare name "APASOF" rather than
                    ' a Table.Column reference.
                    .dateField1 = "APASOF"
                    .dateVisible2 = False
                    .dateCaption1 = "As Of"
                    ' Turns the first date range into a single as-of date. The From option is
                    ' relabelled and checked, and the range, all-dates, NOT and extra date
                    ' controls are hidden.
                    .Opt1FromDate.Text = "As of:"
                    .Opt1FromDate.Checked = True
                    .Panel2.Enabled = False
                    .cmbDate1.Visible = False
                    .cmbDate1b.Visible = False
                    .Opt1AllDate.Visible = False
                    .Label4.Visible = False
                    .chkNOT1.Visible = False
                    .cmbDateSC1.Visible = False
                    ' The as-of date starts at today's date each time the dialog opens for this
                    ' report.
                    .cmbDate1a.Value = Today
                    .filterVisible1 = True
                    .filterCaption1 = "All Accounts"
                    .filterField1 = "AccountList.AccountID"
                    .comboField1 = "Account ID"
                    ' Column aliases give the combo the headings "Account ID", "Name" and "Type".
                    ' comboField1 above must keep matching the "Account ID" alias.
                    strName = "SELECT AccountID AS [Account ID], AccountName AS [Name] " & _
                            ",AccountTypeName AS [Type] FROM AccountList " & _
                            "INNER JOIN AccountTypeList ON AccountList.AccountTypeID=AccountTypeList.AccountTypeID " & _
                             "ORDER BY " & gf_SetAccountOrderBy(False, False) & ";"
                    .rsSQL1 = strName
                    .filterVisible2 = False
                    .filterVisible3 = False

            End Select
            ' Called again after all settings are in place, this time with the My.Forms instance
            ' of frmRptFilter.
            Me.fp_AssignParent(My.Forms.frmRptFilter)
            ' Every path through the Select Case reaches these calls, including Profit and Loss
            ' and any unmatched key.
            .Show()
            .BringToFront()
            ' Runs after Show and BringToFront, once the dialog holds the settings chosen above.
            .fp_formActivate()
        End With
    End Sub
#End Region

End Class
